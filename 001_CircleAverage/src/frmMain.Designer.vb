<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以降のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnSaveImage = New System.Windows.Forms.Button
        Me.btnExecute = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnSavePattern = New System.Windows.Forms.Button
        Me.btnLoadPattern = New System.Windows.Forms.Button
        Me.btnDispPattern = New System.Windows.Forms.Button
        Me.btnSetPatternMask = New System.Windows.Forms.Button
        Me.btnSetPattern = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnGSearchExeRegion = New System.Windows.Forms.Button
        Me.chkWndTouch = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMiddleThreshold = New System.Windows.Forms.TextBox
        Me.txtThreshold = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCondition = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbPrecision = New System.Windows.Forms.ComboBox
        Me.cmbSearchMode = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnLoadImage = New System.Windows.Forms.Button
        Me.btnGrab = New System.Windows.Forms.Button
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.AxZenlanoFileAccess1 = New AxFVXCOMFILEACCESSLib.AxZenlanoFileAccess
        Me.AxZenlanoImage1 = New AxFVXCOMIMAGELib.AxZenlanoImage
        Me.AxZenlanoVideo1 = New AxFVXCOMVIDEOLib.AxZenlanoVideo
        Me.AxZenlanoROI1 = New AxFVXCOMROILib.AxZenlanoROI
        Me.AxZenlanoROI2 = New AxFVXCOMROILib.AxZenlanoROI
        Me.AxZenlanoROI3 = New AxFVXCOMROILib.AxZenlanoROI
        Me.AxZenlanoPerformanceCounter1 = New AxFVXCOMPERFORMANCECOUNTERLib.AxZenlanoPerformanceCounter
        Me.AxZenlanoCorrelation1 = New AxFVXCOMCORRELATIONLib.AxZenlanoCorrelation
        Me.AxZenlanoPattern1 = New AxFVXCOMPATTERNLib.AxZenlanoPattern
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnSetCircleByPoint = New System.Windows.Forms.Button
        Me.btnSetCircle = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtCheckToleranceLevel = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCheckCircleAnglePitch = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtCheckCircleRadius = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnDoSample = New System.Windows.Forms.Button
        Me.btnSetStandard = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.AxZenlanoFileAccess1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoVideo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoROI1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoROI2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoROI3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoPerformanceCounter1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoCorrelation1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoPattern1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveImage
        '
        Me.btnSaveImage.Location = New System.Drawing.Point(251, 333)
        Me.btnSaveImage.Name = "btnSaveImage"
        Me.btnSaveImage.Size = New System.Drawing.Size(110, 34)
        Me.btnSaveImage.TabIndex = 20
        Me.btnSaveImage.Text = "画像ファイル保存"
        Me.btnSaveImage.UseVisualStyleBackColor = True
        '
        'btnExecute
        '
        Me.btnExecute.Location = New System.Drawing.Point(367, 333)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(110, 34)
        Me.btnExecute.TabIndex = 19
        Me.btnExecute.Text = "実行"
        Me.btnExecute.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSavePattern)
        Me.GroupBox2.Controls.Add(Me.btnLoadPattern)
        Me.GroupBox2.Controls.Add(Me.btnDispPattern)
        Me.GroupBox2.Controls.Add(Me.btnSetPatternMask)
        Me.GroupBox2.Controls.Add(Me.btnSetPattern)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 227)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 140)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "パターン"
        '
        'btnSavePattern
        '
        Me.btnSavePattern.Location = New System.Drawing.Point(122, 97)
        Me.btnSavePattern.Name = "btnSavePattern"
        Me.btnSavePattern.Size = New System.Drawing.Size(101, 34)
        Me.btnSavePattern.TabIndex = 4
        Me.btnSavePattern.Text = "保存"
        Me.btnSavePattern.UseVisualStyleBackColor = True
        '
        'btnLoadPattern
        '
        Me.btnLoadPattern.Location = New System.Drawing.Point(122, 57)
        Me.btnLoadPattern.Name = "btnLoadPattern"
        Me.btnLoadPattern.Size = New System.Drawing.Size(101, 34)
        Me.btnLoadPattern.TabIndex = 3
        Me.btnLoadPattern.Text = "読込"
        Me.btnLoadPattern.UseVisualStyleBackColor = True
        '
        'btnDispPattern
        '
        Me.btnDispPattern.Location = New System.Drawing.Point(10, 97)
        Me.btnDispPattern.Name = "btnDispPattern"
        Me.btnDispPattern.Size = New System.Drawing.Size(101, 34)
        Me.btnDispPattern.TabIndex = 2
        Me.btnDispPattern.Text = "表示"
        Me.btnDispPattern.UseVisualStyleBackColor = True
        '
        'btnSetPatternMask
        '
        Me.btnSetPatternMask.Location = New System.Drawing.Point(10, 57)
        Me.btnSetPatternMask.Name = "btnSetPatternMask"
        Me.btnSetPatternMask.Size = New System.Drawing.Size(101, 34)
        Me.btnSetPatternMask.TabIndex = 1
        Me.btnSetPatternMask.Text = "マスク設定"
        Me.btnSetPatternMask.UseVisualStyleBackColor = True
        '
        'btnSetPattern
        '
        Me.btnSetPattern.Location = New System.Drawing.Point(10, 18)
        Me.btnSetPattern.Name = "btnSetPattern"
        Me.btnSetPattern.Size = New System.Drawing.Size(101, 34)
        Me.btnSetPattern.TabIndex = 0
        Me.btnSetPattern.Text = "登録"
        Me.btnSetPattern.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnGSearchExeRegion)
        Me.GroupBox1.Controls.Add(Me.chkWndTouch)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtMiddleThreshold)
        Me.GroupBox1.Controls.Add(Me.txtThreshold)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtCondition)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbPrecision)
        Me.GroupBox1.Controls.Add(Me.cmbSearchMode)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 209)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "グレイサーチ設定"
        '
        'btnGSearchExeRegion
        '
        Me.btnGSearchExeRegion.Location = New System.Drawing.Point(127, 172)
        Me.btnGSearchExeRegion.Name = "btnGSearchExeRegion"
        Me.btnGSearchExeRegion.Size = New System.Drawing.Size(100, 29)
        Me.btnGSearchExeRegion.TabIndex = 13
        Me.btnGSearchExeRegion.Text = "処理範囲設定"
        Me.btnGSearchExeRegion.UseVisualStyleBackColor = True
        '
        'chkWndTouch
        '
        Me.chkWndTouch.AutoSize = True
        Me.chkWndTouch.Location = New System.Drawing.Point(16, 154)
        Me.chkWndTouch.Name = "chkWndTouch"
        Me.chkWndTouch.Size = New System.Drawing.Size(96, 16)
        Me.chkWndTouch.TabIndex = 12
        Me.chkWndTouch.Text = "範囲接触許可"
        Me.chkWndTouch.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "途中判定スコア(10～99)"
        '
        'txtMiddleThreshold
        '
        Me.txtMiddleThreshold.Location = New System.Drawing.Point(175, 125)
        Me.txtMiddleThreshold.Name = "txtMiddleThreshold"
        Me.txtMiddleThreshold.Size = New System.Drawing.Size(52, 19)
        Me.txtMiddleThreshold.TabIndex = 8
        Me.txtMiddleThreshold.Text = "50"
        Me.txtMiddleThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtThreshold
        '
        Me.txtThreshold.Location = New System.Drawing.Point(175, 100)
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(52, 19)
        Me.txtThreshold.TabIndex = 7
        Me.txtThreshold.Text = "60"
        Me.txtThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(70, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "判定スコア(10～99)"
        '
        'txtCondition
        '
        Me.txtCondition.Location = New System.Drawing.Point(175, 75)
        Me.txtCondition.Name = "txtCondition"
        Me.txtCondition.Size = New System.Drawing.Size(52, 19)
        Me.txtCondition.TabIndex = 5
        Me.txtCondition.Text = "5"
        Me.txtCondition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(108, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "状態(1～9)"
        '
        'cmbPrecision
        '
        Me.cmbPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrecision.FormattingEnabled = True
        Me.cmbPrecision.Location = New System.Drawing.Point(114, 49)
        Me.cmbPrecision.Name = "cmbPrecision"
        Me.cmbPrecision.Size = New System.Drawing.Size(113, 20)
        Me.cmbPrecision.TabIndex = 3
        '
        'cmbSearchMode
        '
        Me.cmbSearchMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchMode.FormattingEnabled = True
        Me.cmbSearchMode.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbSearchMode.Location = New System.Drawing.Point(114, 21)
        Me.cmbSearchMode.Name = "cmbSearchMode"
        Me.cmbSearchMode.Size = New System.Drawing.Size(113, 20)
        Me.cmbSearchMode.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "サーチ精度"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(46, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "サーチモード"
        '
        'btnLoadImage
        '
        Me.btnLoadImage.Location = New System.Drawing.Point(367, 14)
        Me.btnLoadImage.Name = "btnLoadImage"
        Me.btnLoadImage.Size = New System.Drawing.Size(110, 34)
        Me.btnLoadImage.TabIndex = 16
        Me.btnLoadImage.Text = "画像ファイル読込"
        Me.btnLoadImage.UseVisualStyleBackColor = True
        '
        'btnGrab
        '
        Me.btnGrab.Location = New System.Drawing.Point(251, 14)
        Me.btnGrab.Name = "btnGrab"
        Me.btnGrab.Size = New System.Drawing.Size(110, 34)
        Me.btnGrab.TabIndex = 15
        Me.btnGrab.Text = "取込"
        Me.btnGrab.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtResult.Location = New System.Drawing.Point(13, 373)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ReadOnly = True
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtResult.Size = New System.Drawing.Size(464, 130)
        Me.txtResult.TabIndex = 21
        '
        'AxZenlanoFileAccess1
        '
        Me.AxZenlanoFileAccess1.Enabled = True
        Me.AxZenlanoFileAccess1.Location = New System.Drawing.Point(13, 480)
        Me.AxZenlanoFileAccess1.Name = "AxZenlanoFileAccess1"
        Me.AxZenlanoFileAccess1.OcxState = CType(resources.GetObject("AxZenlanoFileAccess1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoFileAccess1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoFileAccess1.TabIndex = 22
        '
        'AxZenlanoImage1
        '
        Me.AxZenlanoImage1.Enabled = True
        Me.AxZenlanoImage1.Location = New System.Drawing.Point(51, 480)
        Me.AxZenlanoImage1.Name = "AxZenlanoImage1"
        Me.AxZenlanoImage1.OcxState = CType(resources.GetObject("AxZenlanoImage1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoImage1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoImage1.TabIndex = 23
        '
        'AxZenlanoVideo1
        '
        Me.AxZenlanoVideo1.Enabled = True
        Me.AxZenlanoVideo1.Location = New System.Drawing.Point(89, 480)
        Me.AxZenlanoVideo1.Name = "AxZenlanoVideo1"
        Me.AxZenlanoVideo1.OcxState = CType(resources.GetObject("AxZenlanoVideo1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoVideo1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoVideo1.TabIndex = 24
        '
        'AxZenlanoROI1
        '
        Me.AxZenlanoROI1.Enabled = True
        Me.AxZenlanoROI1.Location = New System.Drawing.Point(165, 480)
        Me.AxZenlanoROI1.Name = "AxZenlanoROI1"
        Me.AxZenlanoROI1.OcxState = CType(resources.GetObject("AxZenlanoROI1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoROI1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoROI1.TabIndex = 25
        '
        'AxZenlanoROI2
        '
        Me.AxZenlanoROI2.Enabled = True
        Me.AxZenlanoROI2.Location = New System.Drawing.Point(203, 480)
        Me.AxZenlanoROI2.Name = "AxZenlanoROI2"
        Me.AxZenlanoROI2.OcxState = CType(resources.GetObject("AxZenlanoROI2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoROI2.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoROI2.TabIndex = 26
        '
        'AxZenlanoROI3
        '
        Me.AxZenlanoROI3.Enabled = True
        Me.AxZenlanoROI3.Location = New System.Drawing.Point(241, 480)
        Me.AxZenlanoROI3.Name = "AxZenlanoROI3"
        Me.AxZenlanoROI3.OcxState = CType(resources.GetObject("AxZenlanoROI3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoROI3.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoROI3.TabIndex = 27
        '
        'AxZenlanoPerformanceCounter1
        '
        Me.AxZenlanoPerformanceCounter1.Enabled = True
        Me.AxZenlanoPerformanceCounter1.Location = New System.Drawing.Point(127, 480)
        Me.AxZenlanoPerformanceCounter1.Name = "AxZenlanoPerformanceCounter1"
        Me.AxZenlanoPerformanceCounter1.OcxState = CType(resources.GetObject("AxZenlanoPerformanceCounter1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoPerformanceCounter1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoPerformanceCounter1.TabIndex = 28
        '
        'AxZenlanoCorrelation1
        '
        Me.AxZenlanoCorrelation1.Enabled = True
        Me.AxZenlanoCorrelation1.Location = New System.Drawing.Point(279, 480)
        Me.AxZenlanoCorrelation1.Name = "AxZenlanoCorrelation1"
        Me.AxZenlanoCorrelation1.OcxState = CType(resources.GetObject("AxZenlanoCorrelation1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoCorrelation1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoCorrelation1.TabIndex = 29
        '
        'AxZenlanoPattern1
        '
        Me.AxZenlanoPattern1.Enabled = True
        Me.AxZenlanoPattern1.Location = New System.Drawing.Point(317, 480)
        Me.AxZenlanoPattern1.Name = "AxZenlanoPattern1"
        Me.AxZenlanoPattern1.OcxState = CType(resources.GetObject("AxZenlanoPattern1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoPattern1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoPattern1.TabIndex = 30
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnSetCircleByPoint)
        Me.GroupBox3.Controls.Add(Me.btnSetCircle)
        Me.GroupBox3.Location = New System.Drawing.Point(251, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(226, 100)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "外周円設定"
        '
        'btnSetCircleByPoint
        '
        Me.btnSetCircleByPoint.Location = New System.Drawing.Point(6, 58)
        Me.btnSetCircleByPoint.Name = "btnSetCircleByPoint"
        Me.btnSetCircleByPoint.Size = New System.Drawing.Size(214, 34)
        Me.btnSetCircleByPoint.TabIndex = 1
        Me.btnSetCircleByPoint.Text = "円周上の点から求める"
        Me.btnSetCircleByPoint.UseVisualStyleBackColor = True
        '
        'btnSetCircle
        '
        Me.btnSetCircle.Location = New System.Drawing.Point(6, 18)
        Me.btnSetCircle.Name = "btnSetCircle"
        Me.btnSetCircle.Size = New System.Drawing.Size(214, 34)
        Me.btnSetCircle.TabIndex = 0
        Me.btnSetCircle.Text = "直接設定"
        Me.btnSetCircle.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtCheckToleranceLevel)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtCheckCircleAnglePitch)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txtCheckCircleRadius)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(251, 160)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(226, 127)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "平均濃度測定"
        '
        'txtCheckToleranceLevel
        '
        Me.txtCheckToleranceLevel.Location = New System.Drawing.Point(146, 93)
        Me.txtCheckToleranceLevel.Name = "txtCheckToleranceLevel"
        Me.txtCheckToleranceLevel.Size = New System.Drawing.Size(52, 19)
        Me.txtCheckToleranceLevel.TabIndex = 11
        Me.txtCheckToleranceLevel.Text = "20"
        Me.txtCheckToleranceLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 12)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "良否判定許容値（±）"
        '
        'txtCheckCircleAnglePitch
        '
        Me.txtCheckCircleAnglePitch.Location = New System.Drawing.Point(146, 60)
        Me.txtCheckCircleAnglePitch.Name = "txtCheckCircleAnglePitch"
        Me.txtCheckCircleAnglePitch.Size = New System.Drawing.Size(52, 19)
        Me.txtCheckCircleAnglePitch.TabIndex = 9
        Me.txtCheckCircleAnglePitch.Text = "20"
        Me.txtCheckCircleAnglePitch.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(50, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 12)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "検査角ピッチ（度）"
        '
        'txtCheckCircleRadius
        '
        Me.txtCheckCircleRadius.Location = New System.Drawing.Point(146, 29)
        Me.txtCheckCircleRadius.Name = "txtCheckCircleRadius"
        Me.txtCheckCircleRadius.Size = New System.Drawing.Size(52, 19)
        Me.txtCheckCircleRadius.TabIndex = 7
        Me.txtCheckCircleRadius.Text = "5"
        Me.txtCheckCircleRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(75, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "検査円半径"
        '
        'btnDoSample
        '
        Me.btnDoSample.Location = New System.Drawing.Point(251, 293)
        Me.btnDoSample.Name = "btnDoSample"
        Me.btnDoSample.Size = New System.Drawing.Size(110, 34)
        Me.btnDoSample.TabIndex = 33
        Me.btnDoSample.Text = "サンプル実行"
        Me.btnDoSample.UseVisualStyleBackColor = True
        '
        'btnSetStandard
        '
        Me.btnSetStandard.Location = New System.Drawing.Point(367, 293)
        Me.btnSetStandard.Name = "btnSetStandard"
        Me.btnSetStandard.Size = New System.Drawing.Size(110, 34)
        Me.btnSetStandard.TabIndex = 34
        Me.btnSetStandard.Text = "基準計測・登録"
        Me.btnSetStandard.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(489, 515)
        Me.Controls.Add(Me.btnSetStandard)
        Me.Controls.Add(Me.btnDoSample)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.AxZenlanoPattern1)
        Me.Controls.Add(Me.AxZenlanoCorrelation1)
        Me.Controls.Add(Me.AxZenlanoPerformanceCounter1)
        Me.Controls.Add(Me.AxZenlanoROI3)
        Me.Controls.Add(Me.AxZenlanoROI2)
        Me.Controls.Add(Me.AxZenlanoROI1)
        Me.Controls.Add(Me.AxZenlanoVideo1)
        Me.Controls.Add(Me.AxZenlanoImage1)
        Me.Controls.Add(Me.AxZenlanoFileAccess1)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.btnSaveImage)
        Me.Controls.Add(Me.btnExecute)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnLoadImage)
        Me.Controls.Add(Me.btnGrab)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FVXサンプル - 円周上付近の平均濃度検査"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.AxZenlanoFileAccess1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoVideo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoROI1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoROI2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoROI3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoPerformanceCounter1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoCorrelation1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoPattern1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSaveImage As System.Windows.Forms.Button
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSavePattern As System.Windows.Forms.Button
    Friend WithEvents btnLoadPattern As System.Windows.Forms.Button
    Friend WithEvents btnDispPattern As System.Windows.Forms.Button
    Friend WithEvents btnSetPatternMask As System.Windows.Forms.Button
    Friend WithEvents btnSetPattern As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGSearchExeRegion As System.Windows.Forms.Button
    Friend WithEvents chkWndTouch As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMiddleThreshold As System.Windows.Forms.TextBox
    Friend WithEvents txtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCondition As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbPrecision As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSearchMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnLoadImage As System.Windows.Forms.Button
    Friend WithEvents btnGrab As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AxZenlanoFileAccess1 As AxFVXCOMFILEACCESSLib.AxZenlanoFileAccess
    Friend WithEvents AxZenlanoImage1 As AxFVXCOMIMAGELib.AxZenlanoImage
    Friend WithEvents AxZenlanoVideo1 As AxFVXCOMVIDEOLib.AxZenlanoVideo
    Friend WithEvents AxZenlanoROI1 As AxFVXCOMROILib.AxZenlanoROI
    Friend WithEvents AxZenlanoROI2 As AxFVXCOMROILib.AxZenlanoROI
    Friend WithEvents AxZenlanoROI3 As AxFVXCOMROILib.AxZenlanoROI
    Friend WithEvents AxZenlanoPerformanceCounter1 As AxFVXCOMPERFORMANCECOUNTERLib.AxZenlanoPerformanceCounter
    Friend WithEvents AxZenlanoCorrelation1 As AxFVXCOMCORRELATIONLib.AxZenlanoCorrelation
    Friend WithEvents AxZenlanoPattern1 As AxFVXCOMPATTERNLib.AxZenlanoPattern
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetCircleByPoint As System.Windows.Forms.Button
    Friend WithEvents btnSetCircle As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCheckToleranceLevel As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCheckCircleAnglePitch As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCheckCircleRadius As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnDoSample As System.Windows.Forms.Button
    Friend WithEvents btnSetStandard As System.Windows.Forms.Button

End Class
