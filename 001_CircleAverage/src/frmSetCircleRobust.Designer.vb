<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetCircleRobust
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetCircleRobust))
        Me.AxZenlanoDisplayEx1 = New AxFVXCOMDISPLAYEXLib.AxZenlanoDisplayEx
        Me.AxZenlanoImage1 = New AxFVXCOMIMAGELib.AxZenlanoImage
        Me.AxZenlanoCalcData1 = New AxGarriRel.AxZenlanoCalcData
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnRobust = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRobustWeight = New System.Windows.Forms.TextBox
        CType(Me.AxZenlanoDisplayEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxZenlanoCalcData1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxZenlanoDisplayEx1
        '
        Me.AxZenlanoDisplayEx1.Enabled = True
        Me.AxZenlanoDisplayEx1.Location = New System.Drawing.Point(2, 2)
        Me.AxZenlanoDisplayEx1.Name = "AxZenlanoDisplayEx1"
        Me.AxZenlanoDisplayEx1.OcxState = CType(resources.GetObject("AxZenlanoDisplayEx1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoDisplayEx1.Size = New System.Drawing.Size(529, 497)
        Me.AxZenlanoDisplayEx1.TabIndex = 0
        '
        'AxZenlanoImage1
        '
        Me.AxZenlanoImage1.Enabled = True
        Me.AxZenlanoImage1.Location = New System.Drawing.Point(254, 531)
        Me.AxZenlanoImage1.Name = "AxZenlanoImage1"
        Me.AxZenlanoImage1.OcxState = CType(resources.GetObject("AxZenlanoImage1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoImage1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoImage1.TabIndex = 1
        '
        'AxZenlanoCalcData1
        '
        Me.AxZenlanoCalcData1.Enabled = True
        Me.AxZenlanoCalcData1.Location = New System.Drawing.Point(292, 531)
        Me.AxZenlanoCalcData1.Name = "AxZenlanoCalcData1"
        Me.AxZenlanoCalcData1.OcxState = CType(resources.GetObject("AxZenlanoCalcData1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxZenlanoCalcData1.Size = New System.Drawing.Size(32, 32)
        Me.AxZenlanoCalcData1.TabIndex = 2
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(0, 502)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 59)
        Me.lblMessage.TabIndex = 3
        Me.lblMessage.Text = "Label1"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(330, 531)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 33)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRobust
        '
        Me.btnRobust.Location = New System.Drawing.Point(430, 531)
        Me.btnRobust.Name = "btnRobust"
        Me.btnRobust.Size = New System.Drawing.Size(94, 33)
        Me.btnRobust.TabIndex = 5
        Me.btnRobust.Text = "実行"
        Me.btnRobust.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(361, 509)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "ロバスト推定 重み"
        '
        'txtRobustWeight
        '
        Me.txtRobustWeight.Location = New System.Drawing.Point(459, 506)
        Me.txtRobustWeight.Name = "txtRobustWeight"
        Me.txtRobustWeight.Size = New System.Drawing.Size(53, 19)
        Me.txtRobustWeight.TabIndex = 7
        Me.txtRobustWeight.Text = "10"
        Me.txtRobustWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmSetCircleRobust
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 570)
        Me.Controls.Add(Me.txtRobustWeight)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRobust)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.AxZenlanoCalcData1)
        Me.Controls.Add(Me.AxZenlanoImage1)
        Me.Controls.Add(Me.AxZenlanoDisplayEx1)
        Me.Name = "frmSetCircleRobust"
        Me.Text = "外周円指定"
        CType(Me.AxZenlanoDisplayEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxZenlanoCalcData1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AxZenlanoDisplayEx1 As AxFVXCOMDISPLAYEXLib.AxZenlanoDisplayEx
    Friend WithEvents AxZenlanoImage1 As AxFVXCOMIMAGELib.AxZenlanoImage
    Friend WithEvents AxZenlanoCalcData1 As AxGarriRel.AxZenlanoCalcData
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRobust As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRobustWeight As System.Windows.Forms.TextBox
End Class
