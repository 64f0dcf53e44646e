Imports System.IO

Public Class VideoTests

    ''' <summary>
    ''' The sample pictures sample1.bmp and sample2.bmp are read from the test's output directory,
    ''' so the build must copy them there.
    ''' </summary>
    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A settings file of the stand-in board whose camera sees the picture.</summary>
    Private Shared Function Settings(ByVal picture As String) As String
        ' A new GUID name for each call keeps the settings files of separate steps and tests
        ' apart.
        Dim ini = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".ini")
        ' The file holds a single line: "Picture=", then the picture path exactly as given, then a
        ' line feed.
        File.WriteAllText(ini, "Picture=" & picture & vbLf)
        Return ini
    End Function

    <Fact>
    Public Sub SelectVideoConfFileHandsOverTheBrowsedPathOrNoneWithoutCamera()
        Ui.Run(Sub()
            Dim ini = Settings(Path.Combine(Folder, "sample1.bmp"))
            Dim dialog As New CircleAverage.frmSelectVideoConfFile
            ' Clicked after the timer's tick, so that the timer answers the file dialog.
            Ui.Answer(Sub(f) f.BeginInvoke(Sub()
                                               Ui.Press("参照")(f)
                                               Ui.Press("OK")(f)
                                           End Sub), Ui.FileName(ini))
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal(ini, dialog.strVideoConfFilePath)
            Dim typed = Settings(Path.Combine(Folder, "sample2.bmp"))
            Ui.Answer(Sub(f) f.BeginInvoke(Sub()
                                               ' The path is typed before the browse button is
                                               ' pressed, and the assertions below expect this
                                               ' typed path to be the result.
                                               f.Controls("txtConfFile").Text = typed
                                               Ui.Press("参照")(f)
                                               Ui.Press("OK")(f)
                                           End Sub), Ui.Cancel())
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal(typed, dialog.strVideoConfFilePath)
            Ui.Answer(Sub(f)
                          CType(f.Controls("chkNotUseCamera"), CheckBox).Checked = True
                          Ui.Press("OK")(f)
                      End Sub)
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal("", dialog.strVideoConfFilePath)
            ' Or is a Boolean Or here, so the assertion fails if either the text box or the browse
            ' button is still enabled.
            Assert.False(dialog.Controls("txtConfFile").Enabled Or dialog.Controls("btnBrowse").Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub GrabShowsTheCamerasPictureUntilTheBoardIsClosed()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim picture = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".bmp")
            ' The sample is copied to a fresh file, so the test can overwrite that file later
            ' without changing the sample.
            File.Copy(Path.Combine(Folder, "sample1.bmp"), picture)
            ' What frmMain_Load does with the chosen settings file.
            main.AxZenlanoVideo1.VideoConfFile = Settings(picture)
            main.AxZenlanoVideo1.OpenDevice()
            main.AxZenlanoVideo1.ChangeImageSize(main.AxZenlanoImage1.GetOcx)
            main.AxZenlanoVideo1.GrabSync(main.AxZenlanoImage1.GetOcx)
            ' m_blnVideoOpened is private, so reflection sets it to mark the device as opened
            ' before the grab.
            main.GetType().GetField("m_blnVideoOpened", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, True)
            main.btnGrab.Enabled = True

            ' The picture is overwritten after the first grab, so 220 at (400, 100) can only come
            ' from a new grab.
            File.Copy(Path.Combine(Folder, "sample2.bmp"), picture, True)
            Ui.Click(main, "btnGrab_Click")
            Dim gray As Integer
            main.AxZenlanoImage1.GetPixel(New FVDATASLib.FvPoint With {.x = 400, .y = 100}, gray)
            Assert.Equal({220, 220}, {gray, CInt(Ui.Shown().GetPixel(400, 100).R)})    ' sample1 has 30 there

            ' Reflection calls the private closing handler directly, and the form object is still
            ' used for the next click.
            main.GetType().GetMethod("frmMain_FormClosed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main, New FormClosedEventArgs(CloseReason.UserClosing)})
            Ui.Answer(Ui.Press("OK"))
            Ui.Click(main, "btnGrab_Click")
            ' Exactly one message must be recorded, and the pattern accepts only a positive error
            ' code with no leading zero, for example ErrCode=12.
            Assert.Matches("^ビデオの取込に失敗しました｡ErrCode=[1-9]\d*$", Ui.Messages.Single())
               End Sub)
    End Sub

End Class
