''' <summary>The pane in the compose window, and the sent mail filed with its choices.</summary>
Public Class PaneTests

    ''' <summary>Opens the pane as a new compose window does; Send closes it and puts the mail into Sent Items.</summary>
    Private Shared Function OpenPane(ByVal office As TestOffice) As Form
        ' Single requires exactly one pane; CreateForm builds its form for this add-in.
        Dim pane As Form = office.Addin.Panes.Single().CreateForm(office.Addin)
        pane.Show()
        Return pane
    End Function

    ''' <summary>
    ''' The pane is closed before the mail is added to the default Sent Items folder. Filing happens
    ''' only once the mail is added there, since the row is checked only after Send.
    ''' </summary>
    Private Shared Sub Send(ByVal office As TestOffice, ByVal pane As Form, ByVal mail As Outlook.MailItem)
        pane.Close()
        office.App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Add(mail)
    End Sub

    <Fact>
    Public Sub TheSentMailIsFiledWithThePanesChoices()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim pane = OpenPane(office)
                 Using d As New Dialogs(pane)
                     ' The first file, chosen with the customer, brings its linked folders.
                     Enter(Find(Of ComboBox)(pane, "Custcmb"), "ישראל")
                     Assert.Equal("A1", Values(Find(Of ComboBox)(pane, "ComboBox1")))
                     ' The file label orders files found by civil number by name.
                     Find(Of CheckBox)(pane, "incCloseFile").Checked = True
                     Enter(Find(Of TextBox)(pane, "FileBimshTB"), "-01")
                     Assert.Equal("100-2", Find(Of ComboBox)(pane, "Filecmb").SelectedValue)
                     Find(Of CheckBox)(pane, "incCloseFile").Checked = False
                     Click(pane, "Button2")
                     ChooseFile(pane)
                     Dim types = Find(Of ComboBox)(pane, "DocTypecmb")
                     Raise(types, "OnGotFocus", EventArgs.Empty)
                     Assert.Equal("חוזה,מכתב", Values(types))
                     Find(Of TextBox)(pane, "Descrtxt").Text = "מכתב ללקוח"
                     Find(Of TextBox)(pane, "txttobox").Text = "ישראל"
                     Pick(Find(Of ComboBox)(pane, "ComboBox1"), 0)
                     ' Button1 stores the pane's choices; the mail is sent and filed afterwards by
                     ' Send.
                     Click(pane, "Button1")
                     Dim mail As New Outlook.MailItem With {.Subject = "עדכון", .SenderName = "דנה"}
                     Send(office, pane, mail)
                     ' The sent mail gets the "SentJalrera - " prefix and is saved. Dialogs saw
                     ' "Sent Items" and then the success message.
                     Assert.Equal("SentJalrera - עדכון", mail.Subject)
                     Assert.True(mail.Saved)
                     Assert.Equal({"Sent Items", "פעולה הסתיימה בהצלחה"}, d.Seen)
                 End Using
                 Dim row = office.Rows("SELECT * FROM TLB035_Word_doc").Single()
                 Assert.Equal("100-1", row("File_No"))
                 Assert.Equal("מכתב ללקוח", row("Doc_Description"))
                 Assert.Equal("ישראל", row("ToWhom"))
                 Assert.Equal("A1", row("Fileifun"))
                 Assert.Equal({"100/1/0000101.msg"}, office.FiledFiles().Select(Function(f) f.Replace("\", "/")))
                 ' isSendAndSave is back to False once the mail is filed.
                 Assert.False(office.Addin.isSendAndSave)
             End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyRequiredFieldRecordsNothing()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim pane = OpenPane(office)
                 Using d As New Dialogs(pane)
                     ' Button1 with no file chosen shows only the "no file chosen" message. The
                     ' mail sent later keeps its subject and no row is written.
                     Click(pane, "Button1")
                     Assert.Equal({"לא נבחר תיק"}, d.Seen)
                     Dim mail As New Outlook.MailItem With {.Subject = "עדכון"}
                     Send(office, pane, mail)
                     Assert.Equal("עדכון", mail.Subject)
                 End Using
                 Assert.False(office.Addin.isSendAndSave)
                 Assert.Empty(office.Rows("SELECT * FROM TLB035_Word_doc"))
             End Sub)
    End Sub

End Class
