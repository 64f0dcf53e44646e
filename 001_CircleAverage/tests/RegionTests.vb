''' <summary>
''' Tests the dialogs that set the search region and the outer circle. A filled dialog replaces the
''' form's field, while Cancel or an emptied field leaves it as it was. Region reads the rectangle
''' back by reflection.
''' </summary>
Public Class RegionTests

    Private Shared Function Region(ByVal main As CircleAverage.frmMain) As Double()
        Dim r = CType(Ui.Field(main, "m_GSearchExeRegion"), FVDATASLib.FvRectangle)
        Return {r.xs, r.ys, r.xe, r.ye}
    End Function

    <Fact>
    Public Sub SearchRegionTakesTheDialogsRectangleUnlessCancelledOrEmpty()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Ui.Answer(Ui.Fill("txtXs", "10", "txtYs", "20", "txtXe", "300", "txtYe", "250"))
            Ui.Click(main, "btnGSearchExeRegion_Click")
            Assert.Equal({10.0, 20, 300, 250}, Region(main))
            Ui.Answer(Ui.Cancel())
            Ui.Click(main, "btnGSearchExeRegion_Click")
            Ui.Answer(Ui.Fill("txtXs", "50", "txtXe", ""))
            Ui.Click(main, "btnGSearchExeRegion_Click")
            Assert.Equal({10.0, 20, 300, 250}, Region(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchRegionOrdersSwappedCorners()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Ui.Answer(Ui.Fill("txtXs", "300", "txtYs", "250", "txtXe", "10", "txtYe", "20"))
            Ui.Click(main, "btnGSearchExeRegion_Click")
            ' Corners given lower-right first come back with the smaller coordinates first.
            Assert.Equal({10.0, 20, 300, 250}, Region(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub CircleSetInTheDialogBecomesTheOuterCircleDrawnInBlue()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            ' Only X and radius are filled; y comes out as 200, the value NewMain gave the circle.
            Ui.Answer(Ui.Fill("txtCircleX", "256", "txtRadius", "80"))
            Ui.Click(main, "btnSetCircle_Click")
            Dim c = CType(Ui.Field(main, "m_OuterCircle"), FVDATASLib.FvCircle)
            Assert.Equal({256.0, 200, 80}, {c.x, c.y, c.radius})
            ' (256, 120) is the top of the circle, at 200 - 80, and must be drawn in blue on the
            ' display.
            Assert.Equal(Color.Blue.ToArgb(), Ui.Shown().GetPixel(256, 120).ToArgb())
            Ui.Answer(Ui.Cancel())
            Ui.Click(main, "btnSetCircle_Click")
            Assert.Equal({256.0, 200, 80}, {c.x, c.y, c.radius})
               End Sub)
    End Sub

End Class
