''' <summary>The save dialog (frmJalreraMail), driven through its controls as a user does.</summary>
Public Class DialogTests

    <Fact>
    Public Sub OpensOnTheSelectedMail()
        OnUi(Sub()
                 Dim office As New TestOffice
                 ' SelectMail sets up a selected mail from a subject, sender name and attachment
                 ' file names.
                 office.SelectMail("חוזה", "עו""ד כהן", "a.pdf", "b.txt")
                 Dim d As Dialogs = Nothing
                 ' d starts as Nothing and is read after Open, so Open must fill it in as well as
                 ' return the form.
                 Dim f = Open(office, d)
                 ' The description is taken from the subject and the recipient box from the sender
                 ' name; the date box gets the mail's date.
                 Assert.Equal("חוזה", Find(Of TextBox)(f, "Descrtxt").Text)
                 Assert.Equal("עו""ד כהן", Find(Of TextBox)(f, "txttobox").Text)
                 Assert.Equal("03/11/2026", Find(Of TextBox)(f, "Date_18msk").Text)
                 Dim grid = Find(Of DataGridView)(f, "AttchDataGrid")
                 ' Each attachment gets a grid row, with its file name in column 1 in selection
                 ' order.
                 Assert.Equal({"a.pdf", "b.txt"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
                 ' The doc_type column offers the current system's document types; both sides are
                 ' sorted because the item order is not checked.
                 Assert.Equal({"מכתב", "חוזה"}.OrderBy(Function(x) x), DirectCast(grid.Columns("doc_type"), DataGridViewComboBoxColumn).Items.Cast(Of String)().OrderBy(Function(x) x))
                 ' The dialog opens on worker W101 and system "01".
                 Assert.Equal("W101", Find(Of ComboBox)(f, "AccountCbm").SelectedValue)
                 Assert.Equal("01", Find(Of ComboBox)(f, "cbSystem").SelectedValue)
                 ' For a single mail with attachments the type label is red and the attachments
                 ' option is enabled.
                 Assert.Equal(Drawing.Color.Red, Find(Of Label)(f, "lbltype").ForeColor)
                 Assert.True(Find(Of RadioButton)(f, "ImportAttchBtn").Enabled)
                 Assert.Empty(d.Seen)
             End Sub)
    End Sub

    <Fact>
    Public Sub WarnsWhenNothingIsSelectedAndLocksAttachmentsForOtherSelections()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim d As Dialogs = Nothing
                 Open(office, d)
                 ' Opening with no selection shows a single message that no mail was selected for
                 ' saving.
                 Assert.Equal({"לא נבחר אימייל לשמירה!"}, d.Seen)
                 office.SelectMail("one", "x", "a.pdf")
                 ' Adding a task to a selected mail makes the selection mixed. The attachments
                 ' option and the description box are then disabled.
                 office.App.ActiveExplorer().Selection.Add(New Outlook.TaskItem With {.Subject = "task"})
                 Dim f = Open(office, d)
                 Assert.False(Find(Of RadioButton)(f, "ImportAttchBtn").Enabled)
                 Assert.False(Find(Of TextBox)(f, "Descrtxt").Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAnotherSystemOrDataFileReloadsItsLists()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim other As New TestOffice
                 ' The second database lacks system "01", so it offers "02" alone.
                 other.Exec("DELETE FROM Systems WHERE System_No='01'")
                 ' DataFiles fills cbSysFile with both database paths.
                 office.Addin.DataFiles = {office.DbPath, other.DbPath}
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' Choosing a system in cbSystem sets currSys and reloads the worker list, which
                 ' now holds only W103.
                 Find(Of ComboBox)(f, "cbSystem").SelectedValue = "02"
                 Assert.Equal("02", office.Addin.currSys)
                 Assert.Equal("W103", Values(Find(Of ComboBox)(f, "AccountCbm")))
                 ' Choosing the other data file sets AccDataPath and reloads the system list from
                 ' that database.
                 Find(Of ComboBox)(f, "cbSysFile").SelectedItem = other.DbPath
                 Assert.Equal(other.DbPath, office.Addin.AccDataPath)
                 Assert.Equal("02", Values(Find(Of ComboBox)(f, "cbSystem")))
             End Sub)
    End Sub

    <Fact>
    Public Sub FindsCustomersAndTheirFiles()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' A name search finds customer 100 and also picks its first open file, 100-1.
                 Enter(Find(Of ComboBox)(f, "Custcmb"), "ישראל")
                 Assert.Equal("100", Values(Find(Of ComboBox)(f, "Custcmb")))
                 Assert.Equal("100-1", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
                 ' The first file, chosen with the customer, brings its linked folders.
                 Assert.Equal("A1", Values(Find(Of ComboBox)(f, "ComboBox1")))
                 ' With closed files, and by number.
                 Find(Of CheckBox)(f, "incCloseFile").Checked = True
                 ' With closed files included, clicking lblCust switches the customer search to
                 ' numbers. "3" then finds customer 300 and its closed file 300-1.
                 Raise(Find(Of Label)(f, "lblCust"), "OnClick", EventArgs.Empty)
                 Enter(Find(Of ComboBox)(f, "Custcmb"), "3")
                 Assert.Equal("300", Values(Find(Of ComboBox)(f, "Custcmb")))
                 Assert.Equal("300-1", Values(Find(Of ComboBox)(f, "Filecmb")))
             End Sub)
    End Sub

    <Fact>
    Public Sub AFileFoundOverAllCustomersFillsItsCustomer()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' A file searched by text over all customers is picked and sets its own customer,
                 ' 200.
                 Enter(Find(Of ComboBox)(f, "Filecmb"), "רישום")
                 Assert.Equal("200-1", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
                 Assert.Equal("200", Find(Of ComboBox)(f, "Custcmb").SelectedValue)
             End Sub)
    End Sub

    <Fact>
    Public Sub ListsAndSearchesSubFiles()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' ChooseFile picks file 100-1, judging by the sub-file and folder results here,
                 ' and the sub-file list then holds 100-1-1.
                 ChooseFile(f)
                 Dim tat = Find(Of ComboBox)(f, "tatcmb")
                 Assert.Equal("100-1-1", Values(tat))
                 ' Text entered in tatcmb searches the sub-files and selects the one found.
                 Enter(tat, "ערעור")
                 Assert.Equal("100-1-1", tat.SelectedValue)
             End Sub)
    End Sub

    <Fact>
    Public Sub FindsFilesByCivilPolicyOrClaimNumber()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' Label1 cycles the search kind of FileBimshTB. The first click gives the policy
                 ' number kind, the second the claim kind and the third the civil number kind.
                 Dim kind = Find(Of Label)(f, "Label1")
                 Raise(kind, "OnClick", EventArgs.Empty)
                 Assert.Equal("מס פוליסה", kind.Text)
                 Enter(Find(Of TextBox)(f, "FileBimshTB"), "P-8")
                 ' The policy search finds 200-1 and fills in its customer, 200.
                 Assert.Equal("200-1", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
                 Assert.Equal("200", Find(Of ComboBox)(f, "Custcmb").SelectedValue)
                 Raise(kind, "OnClick", EventArgs.Empty)
                 Enter(Find(Of TextBox)(f, "FileBimshTB"), "CL-9")
                 Assert.Equal("100-1", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
                 ' The file label orders the files found by name or by number.
                 Raise(kind, "OnClick", EventArgs.Empty)
                 Find(Of CheckBox)(f, "incCloseFile").Checked = True
                 ' With closed files, "-01" matches both 100-1 and 100-2; in the first order 100-2
                 ' comes first.
                 Enter(Find(Of TextBox)(f, "FileBimshTB"), "-01")
                 Assert.Equal("100-2", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
                 ' Clicking lblFile changes the order, so the same search now picks 100-1.
                 Raise(Find(Of Label)(f, "lblFile"), "OnClick", EventArgs.Empty)
                 Enter(Find(Of TextBox)(f, "FileBimshTB"), "-01")
                 Assert.Equal("100-1", Find(Of ComboBox)(f, "Filecmb").SelectedValue)
             End Sub)
    End Sub

    <Fact>
    Public Sub ListsDocumentTypesSubjectsAndSubSubjects()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s", "a.pdf", "b.txt")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 Dim types = Find(Of ComboBox)(f, "DocTypecmb")
                 ' Focus fills the type list. Index 1 is chosen and then focus comes again, so the
                 ' refill must keep the chosen type.
                 Raise(types, "OnGotFocus", EventArgs.Empty)
                 types.SelectedIndex = 1
                 Raise(types, "OnGotFocus", EventArgs.Empty)
                 Assert.Equal("חוזה,מכתב", Values(types))
                 Assert.Equal("מכתב", types.Text)
                 ' The first subject is chosen as the list is filled, and brings its sub-subjects.
                 Dim subjects = Find(Of ComboBox)(f, "Subjectcmb")
                 ' Focus fills the subjects and selects the first one, which fills TatSbjcmb with
                 ' its two sub-subjects.
                 Raise(subjects, "OnGotFocus", EventArgs.Empty)
                 Assert.Equal("דיון מוקדם,הוכחות", Values(Find(Of ComboBox)(f, "TatSbjcmb")))
                 ' Per attachment row: a subject fills that row's sub-subjects alone.
                 Dim grid = Find(Of DataGridView)(f, "AttchDataGrid")
                 For Each r As DataGridViewRow In grid.Rows
                     ' Column 3 of each row is its subject cell; picking the first subject fills
                     ' only that row's column 4 with two sub-subjects.
                     grid.CurrentCell = r.Cells(3)
                     grid.BeginEdit(True)
                     Pick(DirectCast(grid.EditingControl, ComboBox), 0)
                     grid.EndEdit()
                 Next
                 Assert.All(grid.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.Equal(2, DirectCast(r.Cells(4), DataGridViewComboBoxCell).Items.Count))
                 ' Another system brings its own types and subjects.
                 Find(Of ComboBox)(f, "cbSystem").SelectedValue = "02"
                 Raise(types, "OnGotFocus", EventArgs.Empty)
                 Assert.Equal("חוות דעת", Values(types))
                 Raise(subjects, "OnGotFocus", EventArgs.Empty)
                 Assert.Equal("S3", Values(subjects))
             End Sub)
    End Sub

    <Fact>
    Public Sub AFileBringsItsLinkedFoldersAndItsResponsibleLawyer()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ChooseFile(f)
                 ' Choosing a file brings its linked folder A1 and sets the responsible worker
                 ' W102.
                 Assert.Equal("A1", Values(Find(Of ComboBox)(f, "ComboBox1")))
                 Assert.Equal("W102", Find(Of ComboBox)(f, "cbMsgWorker").SelectedValue)
             End Sub)
    End Sub

    <Fact>
    Public Sub RefusesSecretDocumentsSelectsAllClearsAndCloses()
        OnUi(Sub()
                 Dim office As New TestOffice
                 office.SelectMail("m", "s", "a.pdf", "b.txt")
                 Dim d As Dialogs = Nothing
                 Dim f = Open(office, d)
                 ' Checking the secret box is undone at once and a no-permission message is shown.
                 Find(Of CheckBox)(f, "cbIsSecretDoc").Checked = True
                 Assert.False(Find(Of CheckBox)(f, "cbIsSecretDoc").Checked)
                 Assert.Equal({"אין לך הרשאה למסמכים סודיים"}, d.Seen)
                 ' Select-all sets the check cell, column 0, of every attachment row.
                 Find(Of CheckBox)(f, "cbSelectAll").Checked = True
                 Assert.All(Find(Of DataGridView)(f, "AttchDataGrid").Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.Equal(True, r.Cells(0).Value))
                 Enter(Find(Of ComboBox)(f, "Custcmb"), "ישראל")
                 ' Button3 clears the customer list; Button2 closes the form and disposes it.
                 Click(f, "Button3")
                 Assert.Equal(0, Find(Of ComboBox)(f, "Custcmb").Items.Count)
                 Click(f, "Button2")
                 Assert.True(f.IsDisposed)
             End Sub)
    End Sub

End Class
