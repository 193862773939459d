''' <summary>
''' Shows the licence dialog with no licence file present: the dialog itself is left open, its
''' message box is read and closed, and the result must be No.
''' </summary>
Public Class LicenceTests
    <Fact>
    Public Sub LicenceCheckRefusesWithoutLicenceFile()
        Dim texts As New List(Of String)
        Dim result As DialogResult
        Using dlg As New frmLicence
            Answering(Sub() result = dlg.ShowDialog(), Leaving, Message(texts))
        End Using
        Assert.Equal(DialogResult.No, result)
        Assert.Contains("ライセンスファイルが見つかりません", texts.Single())
    End Sub
End Class
