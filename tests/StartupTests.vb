''' <summary>
''' Checks the add-in's startup once it is loaded into the test Outlook. It checks that the add-in
''' holds that application and that its single pane uses ADXOlFrmJalreraMail, and that clicking the
''' command found by its caption opens a frmJalreraMail whose oai is the add-in. It then checks that
''' adding a mail to the Sent Mail folder brings up exactly one window, recorded as "Sent Items".
''' All of it runs through OnUi, so forms get an STA thread.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartupWatchesSentItemsAndTheCommandOpensTheDialog()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Assert.Same(office.App, office.Addin.oApp)
                 Assert.Equal(GetType(ADXOlFrmJalreraMail), office.Addin.Panes.Single().FormType)
                 Dim opened As MelleDex.frmJalreraMail = Nothing
                 Using d As New Dialogs
                     d.OnOpen = Sub(f) If TypeOf f Is MelleDex.frmJalreraMail Then opened = DirectCast(f, MelleDex.frmJalreraMail)
                     office.Addin.Commands.Single(Function(c) c.Caption = "שמור במשפטית").PerformClick()
                 End Using
                 Assert.Same(office.Addin, opened.oai)
                 ' Sent Items is watched: a mail that lands there reaches OutlookItemsEventsClass1.
                 Using d As New Dialogs
                     office.App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Add(New Outlook.MailItem)
                     Assert.Equal({"Sent Items"}, d.Seen)
                 End Using
             End Sub)
    End Sub

End Class
