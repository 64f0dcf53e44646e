''' <summary>
''' Runs the built-in sample through btnDoSample_Click, answering each stage's message box. It
''' checks the reported shift and flaw, or the message shown when a sample file is absent.
''' </summary>
Public Class SampleTests

    <Fact>
    Public Sub SampleRunReportsTheShiftAndTheFlaw()
        Ui.Run(Sub()
            Dim main = Ui.NewMain()
            Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
            Ui.Click(main, "btnDoSample_Click")
            Assert.Equal({"マスタ画像読み込み", "パタン読込み＆基準測定", "処理画像読み込み", "アライメント＆検査実行"}, Ui.Messages)
            ' sample2.bmp is sample1.bmp moved by (+6, -4), with one flaw on the circle
            Assert.Contains("ＮＧ数 : 1" & vbCrLf, main.txtResult.Text)
            Assert.Contains("サーチ座標 : ( 406.0 , 96.0 )" & vbCrLf & "ズレＸ : 6" & vbCrLf & "ズレＹ : -4", main.txtResult.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SampleRunStopsWithAMessageWhenASampleFileIsMissing()
        ' Moving sample2.bmp out of the program's folder makes the third stage fail; Finally puts
        ' the file back for other tests.
        Dim sample2 = IO.Path.Combine(CircleAverage.My.MyProject.Application.Info.DirectoryPath, "sample2.bmp")
        IO.File.Move(sample2, sample2 & ".away")
        Try
            Ui.Run(Sub()
                Dim main = Ui.NewMain()
                Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
                Ui.Click(main, "btnDoSample_Click")
                ' Two stages run, then the missing file's message ends the run.
                Assert.Equal({"マスタ画像読み込み", "パタン読込み＆基準測定", "sample2.bmpが読み込めませんでした"}, Ui.Messages)
                   End Sub)
        Finally
            IO.File.Move(sample2 & ".away", sample2)
        End Try
    End Sub

End Class
