Public Class StartupTests

    <Fact>
    Public Sub StartupWatchesSentItemsAndTheCommandOpensTheDialog()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Assert.True(office.Addin.sentItemsEvents.IsConnected)
                 Assert.Same(office.App, office.Addin.oApp)
                 Assert.Equal(GetType(ADXOlFrmJalreraMail), office.Addin.Panes.Single().FormType)
                 Dim opened As MelleDex.frmJalreraMail = Nothing
                 Using d As New Dialogs
                     d.OnOpen = Sub(f) If TypeOf f Is MelleDex.frmJalreraMail Then opened = DirectCast(f, MelleDex.frmJalreraMail)
                     office.Addin.Commands.Single(Function(c) c.Caption = "שמור במשפטית").PerformClick()
                 End Using
                 Assert.Same(office.Addin, opened.oai)
             End Sub)
    End Sub

End Class
