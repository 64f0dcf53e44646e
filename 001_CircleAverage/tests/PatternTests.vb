Imports System.IO
Imports CircleAverage
Imports FVDATASLib

''' <summary>
''' Tests frmMain's pattern setting, masking, display, saving, standard measurement and inspection
''' against known geometry: in sample1.bmp the pattern's point is (400, 100), and in sample2.bmp it
''' is found at (406, 96). Open answers a handler's file dialog with a file from the test folder,
''' and Found runs the private DoSearch and returns the point it reports. ImageFile writes an
''' altered copy of sample1.bmp. Reference builds a form that has loaded sample1.bmp and sample.pat
''' and measured the standard around a radius-93 circle centred at (192, 300); CheckPoint retraces
''' that circle.
''' </summary>
Public Class PatternTests

    Private Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    ' Calls the handler, its file dialog answered with the file.
    Private Shared Sub Open(main As frmMain, handler As String, file As String, ParamArray more() As Action(Of Form))
        ' The file dialog is answered first, then any further dialogs in the order they open.
        Ui.Answer({Ui.FileName(Path.Combine(Dir, file))}.Concat(more).ToArray())
        Ui.Click(main, handler)
    End Sub

    Private Shared Function Invoke(main As frmMain, name As String, ParamArray args() As Object) As Object
        Return main.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, args)
    End Function

    ' Where DoSearch finds the pattern; (0, 0) when nowhere.
    Private Shared Function Found(main As frmMain) As Double()
        Dim result As New FvSearchResult
        ' DoSearch must return 0 here; the mask test shows it returns -1 when the pattern does not
        ' match.
        Assert.Equal(0, Invoke(main, "DoSearch", result))
        Return {result.x, result.y}
    End Function

    ' A copy of sample1.bmp, pixel (x, y) of gray g made gray(x, y, g).
    Private Shared Function ImageFile(gray As Func(Of Integer, Integer, Byte, Integer)) As String
        Dim bytes = File.ReadAllBytes(Path.Combine(Dir, "sample1.bmp")), at = BitConverter.ToInt32(bytes, 10)
        ' 512 is a multiple of 4, so rows have no padding. Byte i of the bottom-up data is pixel
        ' (i Mod 512, 479 - i \ 512): for example, i = 0 is (0, 479) and i = 512 * 479 is (0, 0).
        ' CByte fails if gray returns a value outside 0 to 255.
        For i = 0 To 512 * 480 - 1
            bytes(at + i) = CByte(gray(i Mod 512, 479 - i \ 512, bytes(at + i)))
        Next
        Dim name = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".bmp")
        File.WriteAllBytes(name, bytes)
        Return name
    End Function

    ' The reference measured on sample1.bmp with sample.pat.
    Private Shared Function Reference() As frmMain
        Dim main = Ui.NewMain()
        Open(main, "btnLoadImage_Click", "sample1.bmp")
        Open(main, "btnLoadPattern_Click", "sample.pat")
        Dim circle = CType(Ui.Field(main, "m_OuterCircle"), FvCircle)
        circle.x = 192 : circle.y = 300 : circle.radius = 93
        Ui.Answer()
        Ui.Click(main, "btnSetStandard_Click")
        Return main
    End Function

    ' Check point k, at pitch 20 degrees, of a circle of radius 93.
    Private Shared Function CheckPoint(x As Double, y As Double, k As Integer) As Point
        ' k * π / 9 is k * 20 degrees. For the centre (192, 300), k = 0 gives (285, 300) and k = 9
        ' gives (99, 300).
        Return New Point(CInt(x + 93 * Math.Cos(k * Math.PI / 9)), CInt(y + 93 * Math.Sin(k * Math.PI / 9)))
    End Function

    Private Shared Function Red(c As Color) As Boolean
        ' Converting R to Integer first lets the difference go negative. Pure red gives 255; blue
        ' or any gray gives 0 or less.
        Return CInt(c.R) - c.G > 100
    End Function

    <Fact>
    Public Sub SetPatternIsFoundAtItsReferencePointOrTheRectangleCentre()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Open(main, "btnLoadImage_Click", "sample1.bmp")
            Dim mark = {"txtXs", "433", "txtYs", "133", "txtXe", "366", "txtYe", "66"}
            Ui.Answer(Ui.Fill(mark), Ui.Press("OK"))
            Ui.Click(main, "btnSetPattern_Click")
            Assert.StartsWith("パターン基準点が指定されませんでした。", Ui.Messages.Single())
            ' With no reference point, the pattern is found at its rectangle's centre: ((366 +
            ' 433) / 2, (66 + 133) / 2) = (399.5, 99.5).
            Assert.Equal({399.5, 99.5}, Found(main))
            Ui.Answer(Ui.Fill(mark.Concat({"txtPointX", "380", "txtPointY", "90"}).ToArray()))
            Ui.Click(main, "btnSetPattern_Click")
            Assert.Empty(Ui.Messages)
            Assert.Equal({380.0, 90.0}, Found(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub PatternMaskLeavesAFlawOutOfTheSearch()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Open(main, "btnLoadImage_Click", "sample1.bmp")
            Ui.Answer(Ui.Fill("txtXs", "366", "txtYs", "66", "txtXe", "433", "txtYe", "133", "txtPointX", "400", "txtPointY", "100"))
            Ui.Click(main, "btnSetPattern_Click")
            ' the left half of the mark inverted
            Open(main, "btnLoadImage_Click", ImageFile(Function(x, y, g) If(x >= 366 AndAlso x < 400 AndAlso y >= 66 AndAlso y <= 133, 255 - g, g)))
            Assert.Equal(-1, Invoke(main, "DoSearch", New FvSearchResult))
            ' The mask is in pattern coordinates. Columns 0 to 33 are x 366 to 399, exactly the
            ' inverted half, and rows 0 to 67 cover the whole height.
            Ui.Answer(Ui.Fill("txtXs", "0", "txtYs", "0", "txtXe", "33", "txtYe", "67"))
            Ui.Click(main, "btnSetPatternMask_Click")
            Assert.Equal({400.0, 100.0}, Found(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub DispPatternOpensAWindowShowingIt()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim count = Application.OpenForms.Count
            Ui.Click(main, "btnDispPattern_Click")
            Assert.Equal(count, Application.OpenForms.Count)
            Open(main, "btnLoadPattern_Click", "sample.pat")
            Ui.Click(main, "btnDispPattern_Click")
            Assert.Equal(count + 1, Application.OpenForms.Count)
            Dim window = Application.OpenForms(count)
            Dim picture = CType(window.Controls.OfType(Of PictureBox)().Single().Image, Bitmap)
            ' The pattern is 68 pixels wide (x 366 to 433), so this gives the window's integer
            ' zoom factor.
            Dim zoom = picture.Width \ 68
            Using sample As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(Dir, "sample1.bmp"))))
                For Each p In {New Point(2, 2), New Point(20, 20)}
                    ' Pattern pixel p must equal sample1 at (366, 66) + p, the pattern's top-left
                    ' corner.
                    Assert.Equal(sample.GetPixel(366 + p.X, 66 + p.Y).R, picture.GetPixel(p.X * zoom, p.Y * zoom).R)
                Next
            End Using
            window.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedPatternLoadsBackAndIsFoundTheSame()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim saved = Path.Combine(Ui.TempDir, Guid.NewGuid().ToString() & ".pat")
            ' Saving before any pattern exists fails with a message.
            Open(main, "btnSavePattern_Click", saved, Ui.Press("OK"))
            Assert.Equal({"パターン保存失敗"}, Ui.Messages)
            Open(main, "btnLoadPattern_Click", "sample.pat")
            Open(main, "btnSavePattern_Click", saved)
            main = Ui.NewMain()
            Open(main, "btnLoadImage_Click", "sample2.bmp")
            Open(main, "btnLoadPattern_Click", saved)
            Assert.Equal({406.0, 96.0}, Found(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub SetStandardDrawsEachCheckCircleWithItsDensityAndKeepsTheFoundPoint()
        Ui.Run(Sub()
            Dim main = Reference()
            Dim found = CType(Ui.Field(main, "m_StandardPoint"), FvPoint)
            Assert.Equal({400.0, 100.0}, {found.x, found.y})
            Dim densities = CType(Ui.Field(main, "m_intStandardDensity"), Integer())
            Dim shot = Ui.Shown()
            ' k = 18 is 360 degrees, back on k = 0's point. Each stored density must equal
            ' CalcAverage at its point.
            For k = 0 To 18
                Dim p = CheckPoint(192, 300, k)
                Assert.Equal(Invoke(main, "CalcAverage", p.X, p.Y), densities(k))
                ' Five pixels above the point is the top of a check circle of radius 5, which must
                ' be drawn in blue.
                Assert.Equal(Color.Blue.ToArgb(), shot.GetPixel(p.X, p.Y - 5).ToArgb())
                ' Counts red pixels in the 30 by 15 block to the lower right of the point (x
                ' offset i Mod 30, y offset i \ 30). More than 5 show the density written in red.
                Assert.True(Enumerable.Range(0, 450).Count(Function(i) Red(shot.GetPixel(p.X + i Mod 30, p.Y + i \ 30))) > 5)
            Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ExecuteReportsTheShiftAndMarksTheFlawWithARedCross()
        Ui.Run(Sub()
            Dim main = Reference()
            Open(main, "btnLoadImage_Click", "sample2.bmp")
            Ui.Click(main, "btnExecute_Click")
            Assert.Matches("^処理時間 : \d+\.\d\dms\r\nＮＧ数 : 1\r\n\r\nサーチ座標 : \( 406\.0 , 96\.0 \)\r\nズレＸ : 6\r\nズレＹ : -4\r\n$", main.txtResult.Text)
            Dim shot = Ui.Shown()
            ' The check circle follows the found shift of (6, -4), to (198, 296). Only point 7, at
            ' 140 degrees, carries a red cross.
            For k = 0 To 17
                Dim p = CheckPoint(198, 296, k)
                Assert.Equal(k = 7, Red(shot.GetPixel(p.X - 3, p.Y - 3)) AndAlso Red(shot.GetPixel(p.X + 3, p.Y - 3)))
            Next
               End Sub)
    End Sub

    <Fact>
    Public Sub EachFieldOutOfRangeBringsItsMessageAndMeasuresNothing()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            ' Each group of four holds a field, a value below its range, a value above it, and the
            ' expected message.
            Dim cases = {"txtCondition", "0", "10", "状態は 1～9 の間で設定してください",
                         "txtThreshold", "9", "100", "判定スコアは 10～99 の間で入力してください",
                         "txtMiddleThreshold", "9", "100", "途中判定スコアは 10～99 の間で入力してください",
                         "txtCheckCircleRadius", "-1", "51", "検査円半径は 0～50 の間で入力してください",
                         "txtCheckCircleAnglePitch", "0", "181", "検査円ピッチは 1～180 の間で入力してください",
                         "txtCheckToleranceLevel", "-1", "256", "良否判定許容差は 0～255 の間で入力してください"}
            Dim fields = Enumerable.Range(0, 6).Select(Function(i) CType(main.Controls.Find(cases(4 * i), True).Single(), TextBox)).ToArray()
            For i = 0 To 5
                Dim valid = fields(i).Text
                For Each bad In {cases(4 * i + 1), cases(4 * i + 2), "a"}
                    fields(i).Text = bad
                    ' Marks the result box, so any measurement that ran would overwrite the mark.
                    main.txtResult.Text = "kept"
                    Ui.Answer(Ui.Press("OK"))
                    Ui.Click(main, "btnSetStandard_Click")
                    Assert.Equal({cases(4 * i + 3)}, Ui.Messages)
                    Assert.Equal("kept", main.txtResult.Text)
                Next
                ' Restored, so that the next field is the only bad one.
                fields(i).Text = valid
            Next
            ' Every field at its lowest valid value, then every field at its highest.
            For Each bounds In {({1, 10, 10, 0, 1, 0}), ({9, 99, 99, 50, 180, 255})}
                For i = 0 To 5
                    fields(i).Text = bounds(i).ToString()
                Next
                Ui.Answer()
                Assert.Equal(0, Invoke(main, "ApplyChanges"))
                Assert.Empty(Ui.Messages)
                Dim c = main.AxZenlanoCorrelation1
                Assert.Equal(bounds, {c.Condition, c.ScoreThresh, c.ScoreThresh2}.Concat(
                             {"CircleRadius", "CirclePitch", "ToleranceLevel"}.Select(Function(n) CInt(Ui.Field(main, "m_intCheck" & n)))))
            Next
               End Sub)
    End Sub

    <Fact>
    Public Sub DensityOnTheToleranceBoundPassesAndOneBeyondFails()
        Ui.Run(Sub()
            Dim main = Reference()
            Dim densities = CType(Ui.Field(main, "m_intStandardDensity"), Integer())
            ' Entries 1 and 2 differ from the image by exactly 20, the tolerance bound, and pass.
            ' Entries 3 and 4 differ by 21 and fail, giving 2 NG.
            densities(1) += 20 : densities(2) -= 20 : densities(3) += 21 : densities(4) -= 21
            Ui.Click(main, "btnExecute_Click")
            Assert.Contains("ＮＧ数 : 2" & vbCrLf, main.txtResult.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckCircleIsClippedAtTheImageEdge()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            ' Gray changes along both axes, so a wrong window or clip changes the average.
            Dim gray As Func(Of Integer, Integer, Byte, Integer) = Function(x, y, g) (7 * x + 13 * y) Mod 256
            Open(main, "btnLoadImage_Click", ImageFile(gray))
            Invoke(main, "ApplyChanges")
            For Each p In {New Point(0, 0), New Point(511, 479), New Point(-3, 240), New Point(514, 100), New Point(-10, -10)}
                Dim sum = 0, count = 0
                ' The expected average takes the pixels within distance 5 (squared distance at
                ' most 25) that lie inside the image. At (-10, -10) the loop ranges are empty, so
                ' 0 is expected.
                For y = Math.Max(0, p.Y - 5) To Math.Min(479, p.Y + 5)
                    For x = Math.Max(0, p.X - 5) To Math.Min(511, p.X + 5)
                        If (x - p.X) ^ 2 + (y - p.Y) ^ 2 <= 25 Then sum += gray(x, y, 0) : count += 1
                    Next
                Next
                ' CInt rounds the mean to the nearest integer, with halves going to even.
                Assert.Equal(If(count = 0, 0, CInt(sum / count)), Invoke(main, "CalcAverage", p.X, p.Y))
            Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchWithNoPatternWarnsAndOneFindingNothingDoesNot()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Ui.Answer(Ui.Press("OK"))
            Ui.Click(main, "btnExecute_Click")
            Assert.Equal({"パタンが存在していません。"}, Ui.Messages)
            main = Reference()
            Dim region = CType(Ui.Field(main, "m_GSearchExeRegion"), FvRectangle)
            ' A search region that leaves out the pattern's point (400, 100).
            region.xs = 0 : region.ys = 0 : region.xe = 300 : region.ye = 150
            Ui.Answer()
            Ui.Click(main, "btnSetStandard_Click")
            Assert.Empty(Ui.Messages)
            Dim kept = CType(Ui.Field(main, "m_StandardPoint"), FvPoint)
            ' Measuring without a match keeps the earlier standard point and shows no message.
            Assert.Equal({400.0, 100}, {kept.x, kept.y})
               End Sub)
    End Sub

End Class
