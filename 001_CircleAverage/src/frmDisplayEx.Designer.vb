<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayEx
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
        Me.AxZenlanoDisplayEx1 = New AxFVXCOMDISPLAYEXLib.AxZenlanoDisplayEx
        CType(Me.AxZenlanoDisplayEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxZenlanoDisplayEx1
        '
        Me.AxZenlanoDisplayEx1.Enabled = True
        Me.AxZenlanoDisplayEx1.Location = New System.Drawing.Point(0, 0)
        Me.AxZenlanoDisplayEx1.Name = "AxZenlanoDisplayEx1"
        Me.AxZenlanoDisplayEx1.Size = New System.Drawing.Size(512, 480)
        Me.AxZenlanoDisplayEx1.TabIndex = 0
        '
        'frmDisplayEx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(512, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.AxZenlanoDisplayEx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmDisplayEx"
        Me.Text = "画像表示"
        CType(Me.AxZenlanoDisplayEx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxZenlanoDisplayEx1 As AxFVXCOMDISPLAYEXLib.AxZenlanoDisplayEx
End Class
