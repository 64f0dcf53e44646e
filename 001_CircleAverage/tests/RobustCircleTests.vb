''' <summary>
''' Tests that frmSetCircleRobust fits a circle to points clicked on its display and, once the user
''' accepts the result, hands it to frmMain's outer circle. SetCircleByPoint opens the dialog from
''' frmMain; its first answer runs the given steps inside the dialog, and the remaining answers go
''' to the message boxes those steps raise. ClickAt feeds the dialog mouse presses, and OnCircle
''' gives points on a radius-80 circle centred at (256, 240).
''' </summary>
Public Class RobustCircleTests

    ''' <summary>A point on the circle (256, 240) of radius 80, at that angle in degrees.</summary>
    Private Shared Function OnCircle(ByVal degrees As Integer) As Point
        ' 0 degrees gives (336, 240) and 90 degrees gives (256, 320).
        Return New Point(CInt(256 + 80 * Math.Cos(degrees * Math.PI / 180)), CInt(240 + 80 * Math.Sin(degrees * Math.PI / 180)))
    End Function

    ''' <summary>Presses the mouse on the dialog's display at each point, as a user does.</summary>
    Private Shared Sub ClickAt(ByVal dialog As CircleAverage.frmSetCircleRobust, ByVal ParamArray points() As Point)
        ' Control's protected OnMouseDown raises MouseDown, so the display's handlers run as they
        ' would for a real press.
        Dim press = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each p In points
            press.Invoke(dialog.AxZenlanoDisplayEx1, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
    End Sub

    ''' <summary>Opens the dialog from frmMain and, once it is up, does what steps does with it.</summary>
    Private Shared Sub SetCircleByPoint(ByVal main As CircleAverage.frmMain, ByVal steps As Action(Of CircleAverage.frmSetCircleRobust), ByVal ParamArray answers() As Action(Of Form))
        ' Dropping the default instance makes the handler open a fresh dialog, with no points left
        ' from an earlier test.
        CircleAverage.My.MyProject.Forms.frmSetCircleRobust = Nothing
        ' Run after the timer's tick, so that the timer answers the message boxes that follow.
        Ui.Answer({CType(Sub(f) f.BeginInvoke(Sub() steps(CType(f, CircleAverage.frmSetCircleRobust))), Action(Of Form))}.Concat(answers).ToArray())
        Ui.Click(main, "btnSetCircleByPoint_Click")
    End Sub

    <Fact>
    Public Sub CircleFittedToClickedPointsIgnoresAFarPointAndGoesToMain()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim cross As Color
            SetCircleByPoint(main, Sub(dialog)
                                       ' Five points on the circle, plus one at (400, 420), about
                                       ' 230 from the centre, which the fit must ignore.
                                       ClickAt(dialog, OnCircle(0), OnCircle(60), OnCircle(120), OnCircle(180), OnCircle(240), New Point(400, 420))
                                       Dim shown As New Bitmap(529, 497)
                                       dialog.AxZenlanoDisplayEx1.DrawToBitmap(shown, New Rectangle(0, 0, 529, 497))
                                       cross = shown.GetPixel(400, 420)
                                       Ui.Press("実行")(dialog)
                                   End Sub, Ui.Press("Yes"))
            Assert.Equal(Color.Blue.ToArgb(), cross.ToArgb())
            Assert.Equal({"この結果で良いですか？"}, Ui.Messages)
            Dim c = CType(Ui.Field(main, "m_OuterCircle"), FVDATASLib.FvCircle)
            ' Once rounded, the fit is the circle the five points lie on.
            Assert.Equal({256, 240, 80}, {c.x, c.y, c.radius}.Select(Function(v) CInt(v)))
            ' (256, 320) is the bottom of the fitted circle on the main display.
            Assert.Equal(Color.Blue.ToArgb(), Ui.Shown().GetPixel(256, 320).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub TooFewPointsBadWeightRejectedOrFailedFitKeepTheOuterCircle()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Dim counts As New List(Of Integer)
            SetCircleByPoint(main, Sub(dialog)
                                       ClickAt(dialog, OnCircle(0), OnCircle(90))
                                       Ui.Press("実行")(dialog)
                                       ClickAt(dialog, OnCircle(180), OnCircle(270))    ' still taken
                                       dialog.txtRobustWeight.Text = "x"
                                       Ui.Press("実行")(dialog)
                                       ' With a valid weight and four points the fit runs;
                                       ' answering No rejects it and clears the points.
                                       dialog.txtRobustWeight.Text = "2.5"
                                       Ui.Press("実行")(dialog)
                                       counts.Add(CInt(Ui.Field(dialog, "m_intPointNum")))
                                       ' Three points on one line lie on no circle, so the fit
                                       ' fails and the points are cleared.
                                       ClickAt(dialog, New Point(100, 100), New Point(150, 150), New Point(200, 200))
                                       Ui.Press("実行")(dialog)
                                       counts.Add(CInt(Ui.Field(dialog, "m_intPointNum")))
                                       Ui.Press("キャンセル")(dialog)
                                   End Sub, Ui.Press("OK"), Ui.Press("OK"), Ui.Press("No"), Ui.Press("OK"))
            Assert.Equal({"指定点が少なすぎます。", "重みの値が不正です", "この結果で良いですか？", "ロバスト推定に失敗しました。" & vbCrLf & "座標データをクリアします。"}, Ui.Messages)
            Assert.Equal({0, 0}, counts)
            Dim c = CType(Ui.Field(main, "m_OuterCircle"), FVDATASLib.FvCircle)
            ' Cancelling leaves the circle that NewMain set.
            Assert.Equal({200.0, 200, 100}, {c.x, c.y, c.radius})
               End Sub)
    End Sub

End Class
