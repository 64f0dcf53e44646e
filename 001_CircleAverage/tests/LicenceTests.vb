''' <summary>
''' Shows the licence dialog modally and presses its exit button. It expects a result other than
''' Yes, from a dialog holding exactly one button.
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub LicenceCheckRefusesAndOffersOnlyTheWayOut()
        Ui.Run(Sub()
            Dim dialog As New CircleAverage.frmLicence
            Ui.Answer(Ui.Press("終了"))
            Assert.NotEqual(DialogResult.Yes, dialog.ShowDialog())
            Assert.Single(dialog.Controls.OfType(Of Button)())
               End Sub)
    End Sub

End Class
