''' <summary>
''' Licence gate: when the capture library reports a video licence, loading sets the result to Yes,
''' which closes a modally shown dialog at once; without a licence the dialog stays up.
''' </summary>
Public Class frmLicence

    '******************************************************************************
    '*  機能     : フォームロード
    '*  返り値   : なし
    '*  機能説明 : キャプチャライブラリのビデオライセンスを確認する。
    '*             ライセンスがあれば Yes で閉じ、無ければ終了のみを提示する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub frmLicence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If FVXCOMVIDEOLib.VideoLicence.IsLicensed() Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        End If

    End Sub

End Class
