Imports System.IO

''' <summary>
''' Tests loading, showing and saving 8-bit gray BMP images on frmMain. Each test first queues, with
''' Ui.Answer, the answers for the dialogs a handler will open, then calls that handler with
''' Ui.Click on Ui's form thread. Expected gray values come from FileGray, which reads the BMP bytes
''' itself, so the checks do not rest on the program's own loader.
''' </summary>
Public Class ImageTests

    Private Shared ReadOnly Sample1 As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample1.bmp")

    ''' <summary>The gray value of pixel (x, y) as the BMP file holds it.</summary>
    Private Shared Function FileGray(ByVal file As String, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim bytes = IO.File.ReadAllBytes(file)
        ' In a BMP file, offset 18 holds the width and offset 22 the height in pixels; offset 10
        ' holds the start of the pixel data.
        Dim width = BitConverter.ToInt32(bytes, 18), height = BitConverter.ToInt32(bytes, 22)
        ' Rows are stored bottom-up, one byte a pixel, and each is padded to a multiple of 4
        ' bytes. In the 512 by 480 sample, (284, 300) is in stored row 479 - 300 = 179, at byte
        ' 179 * 512 + 284 of the data. A width of 513 would give a stride of 516.
        Return bytes(BitConverter.ToInt32(bytes, 10) + (height - 1 - y) * ((width + 3) And Not 3) + x)
    End Function

    Private Shared Function CalcAverage(ByVal main As CircleAverage.frmMain, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Calls the form's private instance CalcAverage(x, y). Invoke returns the result boxed,
        ' hence the CInt.
        Return CInt(main.GetType().GetMethod("CalcAverage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {x, y}))
    End Function

    <Fact>
    Public Sub LoadImageShowsItAndMeasuresItsGrayValues()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Ui.Answer(Ui.FileName(Sample1))
            Ui.Click(main, "btnLoadImage_Click")
            Assert.Equal(512, main.AxZenlanoImage1.ImageWidth)
            Assert.Equal(8, main.AxZenlanoImage1.BitPerPixel)
            ' The form's average at (284, 300) is expected to equal the single file pixel there.
            Assert.Equal(FileGray(Sample1, 284, 300), CalcAverage(main, 284, 300))
            ' Ui.Shown renders the display; its red channel at (400, 100) must match the file at
            ' the same coordinates.
            Assert.Equal(FileGray(Sample1, 400, 100), CInt(Ui.Shown().GetPixel(400, 100).R))
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveImageWritesWhatLoadsBack()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim saved = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".bmp")
            Ui.Answer(Ui.FileName(Sample1))
            Ui.Click(main, "btnLoadImage_Click")
            Ui.Answer(Ui.FileName(saved))
            Ui.Click(main, "btnSaveImage_Click")
            ' (0, 0) and (511, 479) are the first and last pixels of the 512 by 480 image, so the
            ' saved file must keep both the row order and the layout.
            For Each p In {New Point(0, 0), New Point(284, 300), New Point(511, 479)}
                Assert.Equal(FileGray(Sample1, p.X, p.Y), FileGray(saved, p.X, p.Y))
            Next
               End Sub)
    End Sub

    <Fact>
    Public Sub LoadImageRejectsColourAndNonBmpFiles()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim colour = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".bmp")
            Using b As New Bitmap(40, 30, Imaging.PixelFormat.Format24bppRgb)
                b.Save(colour, Imaging.ImageFormat.Bmp)
            End Using
            Ui.Answer(Ui.FileName(colour), Ui.Press("OK"))
            Ui.Click(main, "btnLoadImage_Click")
            Assert.Equal({"8bitグレイの画像ではありません"}, Ui.Messages)
            ' A rejected file leaves the image control as it was: 512 by 480, 8 bits, mono.
            Assert.Equal({512, 480, 8}, {main.AxZenlanoImage1.ImageWidth, main.AxZenlanoImage1.ImageHeight, main.AxZenlanoImage1.BitPerPixel})
            Assert.Equal(FVXCOMIMAGELib.FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO, main.AxZenlanoImage1.ImageType)

            Dim text = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".bmp")
            ' Text under a .bmp name, so it passes the file dialog but fails when read.
            IO.File.WriteAllText(text, "not a bitmap")
            Ui.Answer(Ui.FileName(text), Ui.Press("OK"))
            Ui.Click(main, "btnLoadImage_Click")
            Assert.Matches("^読込みに失敗しました。\(ErrCode=[1-9]\d*\)$", Ui.Messages.Single())
            Assert.Equal(512, main.AxZenlanoImage1.ImageWidth)
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelledFileDialogsReadAndWriteNothing()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim pat = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".pat")
            Dim bmp = Path.ChangeExtension(pat, ".bmp")
            ' Answers the handler's dialog with Cancel and requires that no message box follows.
            Dim cancel = Sub(handler As String)
                             Ui.Answer(Ui.Cancel())
                             Ui.Click(main, handler)
                             Assert.Empty(Ui.Messages)
                         End Sub
            ' Each dialog is cancelled after the last file chosen in it was of the other kind.
            Ui.Answer(Ui.FileName(Sample1))
            Ui.Click(main, "btnLoadImage_Click")
            Ui.Answer(Ui.FileName(bmp))
            Ui.Click(main, "btnSaveImage_Click")
            ' Kept so the test can show that the cancelled pattern dialogs below leave the saved
            ' image untouched.
            Dim saved = File.ReadAllBytes(bmp)
            cancel("btnLoadPattern_Click")
            cancel("btnSavePattern_Click")
            Assert.Equal(saved, File.ReadAllBytes(bmp))
            Ui.Answer(Ui.FileName(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.pat")))
            Ui.Click(main, "btnLoadPattern_Click")
            Ui.Answer(Ui.FileName(pat))
            Ui.Click(main, "btnSavePattern_Click")
            saved = File.ReadAllBytes(pat)
            ' The dialogs last chose pattern files, so now the image dialogs are the ones
            ' cancelled.
            cancel("btnLoadImage_Click")
            cancel("btnSaveImage_Click")
            Assert.Equal(saved, File.ReadAllBytes(pat))
               End Sub)
    End Sub

End Class
