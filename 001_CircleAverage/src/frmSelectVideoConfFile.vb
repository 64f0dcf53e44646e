' Lets the user choose a video settings .ini file, or opt out of camera input, and leaves the
' choice in the public strVideoConfFilePath field for the caller to read after OK. Browsing fills
' the text box, OK copies that text into the field, and the no-camera checkbox makes OK store an
' empty string.
Option Explicit On 

Public Class frmSelectVideoConfFile

    'ビデオ設定ファイルパス
    Public strVideoConfFilePath As String


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Browsing starts in a fixed folder and is filtered to .ini files.
        OpenFileDialog1.InitialDirectory = "C:\FAST_ZENLANO\Video_IniFiles"
        OpenFileDialog1.Filter = "ini file(*.ini)|*.ini"
        OpenFileDialog1.DefaultExt = "*.INI"

        ' A cancel leaves the box as it is.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        'ダイアログでビデオ設定ファイルを選択した時
        If OpenFileDialog1.FileName.Length > 0 Then
            'テキストボックスに表示
            txtConfFile.Text = OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' An empty string marks camera input as off for whoever reads strVideoConfFilePath.
        If chkNotUseCamera.Checked = True Then
            'カメラ入力を行わない時
            strVideoConfFilePath = ""
        Else
            '指定したパスの値を格納
            strVideoConfFilePath = txtConfFile.Text
        End If

    End Sub

    Private Sub chkNotUseCamera_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotUseCamera.CheckedChanged

        ' While camera input is off, the path controls are disabled because btnOK ignores the text
        ' box then.
        If chkNotUseCamera.Checked = True Then
            'カメラ入力を行わない時
            txtConfFile.Enabled = False
            btnBrowse.Enabled = False
        Else
            'カメラ入力を行う時
            txtConfFile.Enabled = True
            btnBrowse.Enabled = True
        End If

    End Sub
End Class
