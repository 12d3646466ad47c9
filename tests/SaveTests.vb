''' <summary>Filing from the save dialog: Save, Save and forward, Save and sign, Save and reply.</summary>
Public Class SaveTests

    Private Shared Function Docs(ByVal office As TestOffice) As List(Of Dictionary(Of String, Object))
        ' Ordered by Doc_No, which is the order the items were filed in.
        Return office.Rows("SELECT * FROM TLB035_Word_doc ORDER BY Doc_No")
    End Function

    Private Shared Function Filed(ByVal office As TestOffice) As String
        ' Backslashes become slashes, so the expected paths are written with "/".
        Return String.Join(",", office.FiledFiles().Select(Function(f) f.Replace("\", "/")))
    End Function

    <Fact>
    Public Sub SavesTheMailMarksItAndRemindsTheResponsibleLawyer()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim mail = office.SelectMail("חוזה", "כהן", "a.pdf")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 ' ImportMailBtn files the mail alone, although it has an attachment.
                 Find(Of RadioButton)(f, "ImportMailBtn").Checked = True
                 Click(f, "Button1")
                 Assert.Equal({"פעולה הסתיימה בהצלחה"}, d.Seen)
                 Assert.Equal("100/1/0000101.msg", Filed(office))
                 Assert.Equal("חוזה", Docs(office).Single()("Doc_Description"))
                 ' The filed mail gets the "SAVEDMIS - " prefix and is saved.
                 Assert.Equal("SAVEDMIS - חוזה", mail.Subject)
                 Assert.True(mail.Saved)
                 Dim reminder = office.Rows("SELECT * FROM TLB019_Tizcoret").Single()
                 ' The reminder goes to the file's responsible worker W102 from the current worker
                 ' W101, and its remarks carry the reference.
                 Assert.Equal("W102", reminder("L_Account_No_001"))
                 Assert.Equal("W101", reminder("C_Account_No_001"))
                 Assert.Equal("100-1", reminder("file19"))
                 Assert.Contains("100\1\101", CStr(reminder("Remarks")))
             End Sub)
    End Sub

    <Fact>
    Public Sub SavesTheCheckedAttachmentsAloneOrWithTheMail()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("חוזה", "כהן", "report.final.pdf", "b.txt", "c.doc")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 ' ImportAttchBtn files only the checked rows, in row order, as 101 and 102. Row
                 ' 1's own description in column 6 replaces its file name.
                 Find(Of RadioButton)(f, "ImportAttchBtn").Checked = True
                 Dim grid = Find(Of DataGridView)(f, "AttchDataGrid")
                 grid.Rows(0).Cells(0).Value = True
                 grid.Rows(1).Cells(0).Value = True
                 grid.Rows(1).Cells(6).Value = "מכתב נלווה"
                 Click(f, "Button1")
                 ' The extension is taken after the last dot, so "report.final.pdf" is filed as
                 ' pdf.
                 Assert.Equal("100/1/0000101.pdf,100/1/0000102.txt", Filed(office))
                 Assert.Equal({"report.final.pdf", "מכתב נלווה"}, Docs(office).Select(Function(r) CStr(r("Doc_Description"))))
                 ' Neither option chosen: the mail and its checked attachments.
                 f = Open(office, d)
                 ChooseFile(f)
                 Find(Of DataGridView)(f, "AttchDataGrid").Rows(2).Cells(0).Value = True
                 Click(f, "Button1")
                 ' With neither option chosen, the mail is filed as 103 and the checked c.doc as
                 ' 104, after the first two rows.
                 Assert.Equal({"pdf", "txt", "msg", "doc"}, Docs(office).Select(Function(r) CStr(r("extantion"))))
             End Sub)
    End Sub

    <Fact>
    Public Sub SavesSeveralItemsOfEveryKind()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("דיון", "בית משפט")
                 Dim task As New Outlook.TaskItem With {.Subject = "להגיש תצהיר"}
                 Dim doc As New Outlook.DocumentItem With {.Subject = "scan.v2.pdf"}
                 ' The document item's single attachment, three bytes long, is what gets filed for
                 ' it.
                 CType(doc.Attachments, List(Of Outlook.Attachment)).Add(New Outlook.Attachment With {.FileName = "scan.v2.pdf", .Data = {1, 2, 3}})
                 Dim note As New Outlook.NoteItem With {.Subject = "פתק"}
                 office.App.ActiveExplorer().Selection.AddRange({task, doc, note})
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 Click(f, "Button1")
                 ' The selection is filed from its last item to its first.
                 Assert.Equal({"msg", "pdf", "msg", "msg"}, Docs(office).Select(Function(r) CStr(r("extantion"))))
                 Assert.Equal(3, IO.File.ReadAllBytes(IO.Path.Combine(office.Folder, "filed", "100", "1", "0000102.pdf")).Length)
                 Assert.Equal("SAVEDMIS - להגיש תצהיר", task.Subject)
                 Assert.Equal("SAVEDMIS - scan.v2.pdf", doc.Subject)
                 ' The note keeps its subject, while the task and document get the "SAVEDMIS - "
                 ' prefix.
                 Assert.Equal("פתק", note.Subject)
             End Sub)
    End Sub

    <Fact>
    Public Sub RequiredFieldsStopTheSaveWithTheLastMissingOne()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("חוזה", "כהן", "a.pdf", "b.pdf")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 Find(Of RadioButton)(f, "ImportMailBtn").Checked = True
                 Click(f, "Button1")
                 ' With no file chosen, the save stops with only the "no file chosen" message.
                 Assert.Equal({"לא נבחר תיק"}, d.Seen)
                 ChooseFile(f)
                 Find(Of TextBox)(f, "Descrtxt").Text = ""
                 Click(f, "Button1")
                 Assert.Equal("לא נבחר תאור", d.Seen.Last())
                 ' A required sub-subject is not met by the subject alone.
                 office.Exec("UPDATE DCFN SET MustSubsubject='True'")
                 Find(Of TextBox)(f, "Descrtxt").Text = "תיאור"
                 Dim subjects = Find(Of ComboBox)(f, "Subjectcmb")
                 Raise(subjects, "OnGotFocus", EventArgs.Empty)
                 Pick(subjects, 0)
                 Click(f, "Button1")
                 Assert.Equal("לא נבחר תתנושא", d.Seen.Last())
                 office.Exec("UPDATE DCFN SET MustSubsubject='False'")
                 Find(Of TextBox)(f, "Descrtxt").Text = ""
                 ' Attachments: a row's own description will do, but some row must be checked.
                 Find(Of RadioButton)(f, "ImportAttchBtn").Checked = True
                 ' cbFileName is unchecked and no row is checked, so the save stops with a "no
                 ' file to import" message.
                 Find(Of CheckBox)(f, "cbFileName").Checked = False
                 Click(f, "Button1")
                 Assert.Equal("לא נבחר קובץ ליבוא", d.Seen.Last())
                 Dim grid = Find(Of DataGridView)(f, "AttchDataGrid")
                 grid.Rows(0).Cells(0).Value = True
                 grid.Rows(0).Cells(6).Value = "נספח"
                 grid.Rows(1).Cells(0).Value = True
                 Click(f, "Button1")
                 ' Row 1 is checked but has no description, so the whole save stops and nothing is
                 ' filed, not even row 0.
                 Assert.Equal("לא נבחר תאור", d.Seen.Last())
                 Assert.Empty(Docs(office))
                 grid.Rows(1).Cells(0).Value = False
                 Click(f, "Button1")
                 ' With only row 0 checked, its own description lets it be filed.
                 Assert.Equal("נספח", Docs(office).Single()("Doc_Description"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndForwardSendsTheMailOnToTheResponsibleLawyer()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("חוזה", "כהן")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 Dim shown As String = ""
                 ' OnOpen records the text of the first control of any window that opens, here the
                 ' forward window.
                 d.OnOpen = Sub(w) shown = w.Controls(0).Text
                 ChooseFile(f)
                 Find(Of RadioButton)(f, "ImportMailBtn").Checked = True
                 Click(f, "Button4")
                 Assert.Single(Docs(office))
                 ' The first message names the sender and the reference 100\1\101, and the forward
                 ' goes to the responsible lawyer's mail address.
                 Assert.StartsWith("התקבל מייל מכהן סימוכין 100\1\101", d.Seen.First())
                 Assert.Contains("To: moshe@x", shown)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndSignFilesASignedCopyOfEachPdf()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("חוזה", "כהן", "contract.pdf", "b.txt")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 Find(Of RadioButton)(f, "ImportAttchBtn").Checked = True
                 Find(Of CheckBox)(f, "cbSelectAll").Checked = True
                 Click(f, "BtnSaveandSign")
                 ' Each pdf is followed by its signed copy, so contract.pdf is 101, its .sgn copy
                 ' 102 and b.txt 103.
                 Assert.Equal("100/1/0000101.pdf,100/1/0000102.sgn,100/1/0000103.txt", Filed(office))
                 Dim signed As New Xml.XmlDocument
                 signed.Load(IO.Path.Combine(office.Folder, "filed", "100", "1", "0000102.sgn"))
                 ' The .sgn file is XML holding the pdf content in base64 in DocumentContent,
                 ' together with a non-empty SignatureValue.
                 Assert.Equal("content of contract.pdf", Text.Encoding.UTF8.GetString(Convert.FromBase64String(signed.SelectSingleNode("//DocumentContent").InnerText)))
                 Assert.NotEmpty(signed.SelectSingleNode("//*[local-name()='SignatureValue']").InnerText)
                 ' The signed copy's description is the pdf name with " - חתום" added.
                 Assert.Equal("contract.pdf - חתום", Docs(office)(1)("Doc_Description"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndReplyOpensAReplyToAll()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim mail = office.SelectMail("חוזה", "כהן")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 Find(Of RadioButton)(f, "ImportMailBtn").Checked = True
                 ' Button5 files the mail once and opens a reply whose subject starts with "RE: ";
                 ' the mail gets the "SAVEDMIS - " prefix as with Save.
                 Click(f, "Button5")
                 Assert.Single(Docs(office))
                 Assert.Equal({"RE: חוזה"}, d.Seen)
                 Assert.Equal("SAVEDMIS - חוזה", mail.Subject)
             End Sub)
    End Sub

End Class
