' Reads the items selected in the active Outlook explorer and fills this form from them. dataLoad
' counts the supported items and keeps a reference to the last one of each kind in shared fields,
' with itemType set by the last counted item. Only when exactly one item is counted does it fill
' the description, sender, date and, for a mail, the attachment grid. It then disables the
' attachment and text controls for several items or a single non-mail item, and fills the account
' combo box from a recordset. Option Compare Text makes every string = and <> in this file
' case-insensitive, including the item type-name test and the account number match.
Option Compare Text

Imports Microsoft.Office.Interop.Outlook
Imports System.Data.SqlClient
Imports System.IO
Imports System.Collections
Imports System.Drawing

Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

#Region "Data load"
    ''' <summary>
    ''' Runs in three stages that depend on each other in order: the selection scan sets
    ''' numSelectedMails, itemType and the per-kind item fields, and the form-filling stages read
    ''' them. If nothing supported is selected it warns the user and returns before the account list
    ''' is loaded.
    ''' </summary>
    Private Sub dataLoad()
        'Data is loading after checking if the mails is single.
        Dim errNum, accountIndex As Integer
        ' Loop counter reused three times: over the 1-based Outlook selection, over the 0-based
        ' attachment rows, and as the running row index while reading accounts.
        Dim itmLoop As Integer = 0
        ' Reset on every call so the count reflects only the current selection; the later branches
        ' on 0, 1 and more than 1 rely on it.
        numSelectedMails = 0
        Dim dateCheck As Date
        Dim row As Object()

        ' Any failure while reading Outlook is swallowed by the empty Catch below, so
        ' numSelectedMails keeps whatever count was reached before the failure and the later
        ' stages run with it.
        Try
            errNum = 1
            oai.oApp = DirectCast(oai.OutlookApp, Outlook.Application)
            With oai.oApp
                Dim oExplorer As Outlook.Explorer
                Dim oSel As Outlook.Selection
                oExplorer = .ActiveExplorer
                ' Selection is a 1-based Outlook collection, so the loop runs from 1 to Count.
                oSel = oExplorer.Selection
                If oSel.Count > 0 Then
                    For itmLoop = 1 To oSel.Count
                        ' Because of Option Compare Text this type-name match ignores case.
                        If TypeName(oSel.Item(itmLoop)).ToString = "DocumentItem" Then 'DocumentItem object wasn't accesible like all the other objects. therefore we received the type "DocumentItem" as text and treated this item sepratly
                            ' A document item is counted and given itemType 12 only when it has at
                            ' least one attachment; one without attachments neither counts nor
                            ' changes itemType.
                            MyItemDoc = oSel.Item(itmLoop)
                            If MyItemDoc.Attachments.Count <> 0 Then
                                numSelectedMails += 1
                                itemType = 12 ' define type
                            End If 'if there is no attachment than the mail will be associated only, without file name.
                        Else  'handle other types of items 
                            ' Wraps the selected object so its ObjectClass can be read without
                            ' knowing its concrete type; classes not listed below are skipped and
                            ' not counted.
                            MyItem = New OutlookItem(oSel.Item(itmLoop))
                            ' Each recognised class stores the item in its own field and sets a
                            ' fixed itemType code (mail 1, report 2, post 4, contact 5,
                            ' appointment 6, task 7, journal 8, distribution list 9, note 10,
                            ' meeting request 11). With three mails and one task selected,
                            ' numSelectedMails becomes 4 and itemType ends at whichever was
                            ' counted last.
                            If MyItem.ObjectClass = OlObjectClass.olMail Then
                                numSelectedMails += 1
                                oMI = oSel.Item(itmLoop)
                                itemType = 1     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olReport Then
                                numSelectedMails += 1
                                oRI = oSel.Item(itmLoop)
                                itemType = 2     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olPost Then
                                numSelectedMails += 1
                                myPI = oSel.Item(itmLoop)
                                itemType = 4     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olContact Then
                                numSelectedMails += 1
                                myCI = oSel.Item(itmLoop)
                                itemType = 5     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olAppointment Then
                                numSelectedMails += 1
                                myAI = oSel.Item(itmLoop)
                                itemType = 6     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olTask Then
                                numSelectedMails += 1
                                myTI = oSel.Item(itmLoop)
                                itemType = 7     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olJournal Then
                                numSelectedMails += 1
                                myJI = oSel.Item(itmLoop)
                                itemType = 8     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olDistributionList Then
                                numSelectedMails += 1
                                myDLI = oSel.Item(itmLoop)
                                itemType = 9     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olNote Then
                                numSelectedMails += 1
                                myNI = oSel.Item(itmLoop)
                                itemType = 10     ' define type
                            ElseIf MyItem.ObjectClass = OlObjectClass.olMeetingRequest Then
                                numSelectedMails += 1
                                myMI = oSel.Item(itmLoop)
                                itemType = 11     ' define type
                            End If
                        End If
                    Next
                End If
                ' Drops the selection and wrapper references once the needed items have been
                ' copied into the fields.
                oSel = Nothing
                MyItem = Nothing

            End With
        Catch ex As Exception
        End Try
        'End of outlook self handling
        errNum = 2
        ' Zero counted items shows a critical message box and stops. Exactly one enables Button5;
        ' for more than one, Button5's state is left unchanged.
        If numSelectedMails = 0 Then
            MsgBox("לא נבחר אימייל לשמירה!", MsgBoxStyle.Critical, "שמירת אימייל במשפטית")
            Exit Sub
        Else
            If numSelectedMails = 1 Then
                Button5.Enabled = True
            End If
        End If
        Try
            errNum = 3
            ' Fields and grid are filled only for a single item, because the per-kind fields hold
            ' just the last item of each kind and itemType cannot describe a mixed selection.
            If numSelectedMails = 1 Then
                ' Cut-off for a usable date. Any item date on or after the year-3000 cutoff (such
                ' as Outlook's far-future "no date" value) falls back to today's date.
                dateCheck = New Date(3000, 1, 1)
                Try
                    If itemType = 1 Then
                        Try
                            ' Row counter that later decides whether the attachment import
                            ' controls stay enabled; it stays 0 for a mail with no attachments.
                            numOfRowInGrid = 0
                            If oMI.Attachments.Count > 0 Then
                                Try
                                    ' Each column add sits in its own Try. If the column already
                                    ' belongs to the grid, as on a second call, Add throws and the
                                    ' header, name and width lines after it are skipped by the
                                    ' empty Catch.
                                    AttchDataGrid.Columns.Add(colchk)
                                    colchk.HeaderText = "בחר"
                                    colchk.Name = "chk"
                                    colchk.Width = 50
                                Catch ex As Exception
                                End Try
                                Try
                                    AttchDataGrid.Columns.Add(colatttxt)
                                    colatttxt.HeaderText = "שם קובץ מצורף"
                                    colatttxt.Name = "atttxtcol"
                                    colatttxt.Width = 200
                                Catch ex As Exception
                                End Try
                                ' The grid rows are 0-based but Outlook's Attachments collection
                                ' is 1-based, hence Item(itmLoop + 1). Each row starts with an
                                ' unchecked box and the attachment's file name.
                                For itmLoop = 0 To (oMI.Attachments.Count - 1)
                                    Try
                                        row = New Object() {False, oMI.Attachments.Item(itmLoop + 1).FileName}
                                        AttchDataGrid.Rows.Add(row)
                                        ' Set only after a row is added successfully, so it ends
                                        ' at one past the last attachment that was added. With
                                        ' three attachments where only the third fails it ends at
                                        ' 2; if all fail it stays 0.
                                        numOfRowInGrid = itmLoop + 1
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    coldoctypeb.HeaderText = "סוג מסמך"
                                    coldoctypeb.Name = "doc_type"
                                    coldoctypeb.MaxDropDownItems = 10

                                    Try
                                        ' RsType is read as an ADO-style recordset: only a
                                        ' non-empty one is walked from its first record, and it is
                                        ' rewound to the first record afterwards so code reading
                                        ' it later starts at the top.
                                        If RsType.EOF <> True Then
                                            RsType.MoveFirst()
                                            Do While RsType.EOF <> True
                                                ' Each type description is added to the combo
                                                ' column's own item list, after the header, name and
                                                ' drop-down size are set and before the column is
                                                ' added to the grid.
                                                coldoctypeb.Items.Add(RsType.Fields("Description").Value.ToString())
                                                RsType.MoveNext()
                                            Loop
                                            'Section end
                                            RsType.MoveFirst()
                                        End If
                                    Catch ex As Exception
                                        MsgBox(ex.Message & "  - DocTypecmb_GotFocus")
                                    End Try
                                    AttchDataGrid.Columns.Add(coldoctypeb)
                                Catch ex As Exception
                                End Try
                                Try
                                    colsubj.HeaderText = "נושא"
                                    colsubj.Name = "doc_subj"
                                    colsubj.MaxDropDownItems = 10
                                    Try
                                        If RsSubj.EOF <> True Then
                                            RsSubj.MoveFirst()
                                            Do While RsSubj.EOF <> True
                                                ' Each subject row becomes an ArrayRec5 built from
                                                ' its Description and TableCode. The column binds to
                                                ' arrSubject with v1 as the displayed text and v3 as
                                                ' the stored cell value, so a cell shows the
                                                ' description while holding the code.
                                                arrSubject.Add(New ArrayRec5(RsSubj.Fields("Description").Value.ToString(), "", RsSubj.Fields("TableCode").Value.ToString(), "", ""))
                                                RsSubj.MoveNext()
                                            Loop
                                            colsubj.DataSource = arrSubject
                                            colsubj.DisplayMember = "v1"
                                            colsubj.ValueMember = "v3"
                                            ' Rewinds RsSubj, as RsType is rewound, so later
                                            ' readers start from the first record.
                                            RsSubj.MoveFirst()
                                        End If
                                    Catch ex As Exception
                                        MsgBox(ex.Message & "  - Subjectcmb")
                                    End Try
                                    AttchDataGrid.Columns.Add(colsubj)
                                Catch ex As Exception
                                End Try
                                Try
                                    colsubsubj.HeaderText = "תת נושא"
                                    colsubsubj.Name = "doc_subsubj"
                                    colsubsubj.MaxDropDownItems = 10
                                    ' The sub-subject column gets only its header, name and
                                    ' drop-down size here; no items or data source are set for it
                                    ' in this method.
                                    AttchDataGrid.Columns.Add(colsubsubj)
                                Catch ex As Exception
                                End Try
                                Try
                                    colniman.HeaderText = "נמען"
                                    colniman.Name = "niman"
                                    colniman.Width = 100
                                    AttchDataGrid.Columns.Add(colniman)
                                Catch ex As Exception
                                    MsgBox(ex.Message & "loaddata  - niman")
                                End Try
                                Try
                                    coldescr.HeaderText = "תאור"
                                    coldescr.Name = "description"
                                    coldescr.Width = 300
                                    AttchDataGrid.Columns.Add(coldescr)
                                Catch ex As Exception
                                    MsgBox(ex.Message & "loaddata  - niman")
                                End Try
                            End If
                            ' Covers both a mail without attachments and one whose rows all failed
                            ' to add: with no rows there is nothing to import, select or check.
                            If numOfRowInGrid = 0 Then
                                ImportAttchBtn.Enabled = False
                                ImportBothBtn.Enabled = False
                                cbSelectAll.Enabled = False
                                cbSelectAll.Checked = False
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message & " DataLoad 1 ")
                        End Try
                        Try
                            ' Descrtxt is overwritten only by a subject that is not Nothing, not
                            ' DBNull and not empty; otherwise it keeps the text it already had.
                            ' The same three-step test is repeated for every item kind below.
                            If oMI.Subject IsNot Nothing Then
                                If Not IsDBNull(oMI.Subject) Then
                                    If oMI.Subject.ToString <> "" Then
                                        Descrtxt.Text = oMI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            ' Only mail items fill txttobox, from the sender name. Every other
                            ' kind leaves it unchanged and it is disabled further down.
                            If oMI.SenderName IsNot Nothing Then
                                If Not IsDBNull(oMI.SenderName) Then
                                    If oMI.SenderName.ToString <> "" Then
                                        txttobox.Text = oMI.SenderName.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try

                            ' Mail uses ReceivedTime while every other kind uses CreationTime.
                            ' With And both sides are evaluated, and a Date's ToString is never
                            ' empty, so the branch in practice rests on the comparison with
                            ' dateCheck. A mail received on any ordinary date shows that date as
                            ' dd/MM/yyyy; a far-future value shows today.
                            If oMI.ReceivedTime.ToString <> "" And oMI.ReceivedTime < dateCheck Then
                                Date_18msk.Text = Format(oMI.ReceivedTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If

                        Catch ex As Exception
                            MsgBox(ex.Message & " DataLoad 3 ")
                        End Try

                    ElseIf itemType = 2 Then
                        ' Report items fill only the description and date; a failure reading the
                        ' date shows a message instead of falling back to today.
                        Try
                            If oRI.Subject IsNot Nothing Then
                                If Not IsDBNull(oRI.Subject) Then
                                    If oRI.Subject.ToString <> "" Then
                                        Descrtxt.Text = oRI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If oRI.CreationTime.ToString <> "" And oRI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(oRI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message & " DataLoad 3 ")
                        End Try

                    ElseIf itemType = 12 Then
                        ' Document items, kept apart in MyItemDoc, are handled like reports:
                        ' subject to the description and creation date to the date box, with a
                        ' message if the date read fails.
                        Try
                            If MyItemDoc.Subject IsNot Nothing Then
                                If Not IsDBNull(MyItemDoc.Subject) Then
                                    If MyItemDoc.Subject.ToString <> "" Then
                                        Descrtxt.Text = MyItemDoc.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If MyItemDoc.CreationTime.ToString <> "" And MyItemDoc.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(MyItemDoc.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message & " DataLoad 5 ")
                        End Try

                    ElseIf itemType = 4 Then
                        ' For posts and every kind after them, a failure reading the date silently
                        ' puts today's date in the box instead of showing a message.
                        Try
                            If myPI.Subject IsNot Nothing Then
                                If Not IsDBNull(myPI.Subject) Then
                                    If myPI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myPI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myPI.CreationTime.ToString <> "" And myPI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myPI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 5 Then
                        Try
                            If myCI.Subject IsNot Nothing Then
                                If Not IsDBNull(myCI.Subject) Then
                                    If myCI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myCI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myCI.CreationTime.ToString <> "" And myCI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myCI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 6 Then
                        Try
                            If myAI.Subject IsNot Nothing Then
                                If Not IsDBNull(myAI.Subject) Then
                                    If myAI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myAI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myAI.CreationTime.ToString <> "" And myAI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myAI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 7 Then
                        Try
                            If myTI.Subject IsNot Nothing Then
                                If Not IsDBNull(myTI.Subject) Then
                                    If myTI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myTI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myTI.CreationTime.ToString <> "" And myTI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myTI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 8 Then
                        Try
                            If myJI.Subject IsNot Nothing Then
                                If Not IsDBNull(myJI.Subject) Then
                                    If myJI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myJI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myJI.CreationTime.ToString <> "" And myJI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myJI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 9 Then
                        Try
                            If myDLI.Subject IsNot Nothing Then
                                If Not IsDBNull(myDLI.Subject) Then
                                    If myDLI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myDLI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myDLI.CreationTime.ToString <> "" And myDLI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myDLI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 10 Then
                        Try
                            If myNI.Subject IsNot Nothing Then
                                If Not IsDBNull(myNI.Subject) Then
                                    If myNI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myNI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myNI.CreationTime.ToString <> "" And myNI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myNI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    ElseIf itemType = 11 Then
                        Try
                            If myMI.Subject IsNot Nothing Then
                                If Not IsDBNull(myMI.Subject) Then
                                    If myMI.Subject.ToString <> "" Then
                                        Descrtxt.Text = myMI.Subject.ToString
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If myMI.CreationTime.ToString <> "" And myMI.CreationTime < dateCheck Then
                                Date_18msk.Text = Format(myMI.CreationTime.Date, "dd/MM/yyyy")
                            Else
                                Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                            End If
                        Catch ex As Exception
                            Date_18msk.Text = Format(Now(), "dd/MM/yyyy")
                        End Try

                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & " DataLoad 8 ")
                End Try
            End If
            Try
                ' A selection of several items, or one item that is not a mail, cannot use the
                ' attachment grid, the description, the recipient or the file-name option, so all
                ' of these are disabled. For several items itemType only records the last counted
                ' kind, so the count is checked first.
                If numSelectedMails > 1 Or (numSelectedMails = 1 And itemType <> 1) Then
                    ImportAttchBtn.Enabled = False
                    ImportBothBtn.Enabled = False
                    cbSelectAll.Enabled = False
                    cbSelectAll.Checked = False
                    Descrtxt.Enabled = False
                    txttobox.Enabled = False
                    cbFileName.Enabled = False
                End If
            Catch ex As Exception
            End Try
            errNum = 11
            ' Runs after the enabled states above are final and before the account list is
            ' rebuilt; its result is kept in aBool.
            aBool = SetCheckMustFields(1)
            Try
                ' The data source is cleared before Items.Clear, because WinForms does not allow
                ' changing Items while a DataSource is bound. The list is then rebuilt into a
                ' fresh ArrayList.
                AccountCbm.DataSource = Nothing
                AccountCbm.Items.Clear()
                arrAccount = New ArrayList
                ' If this call fails, the message is shown and the loop below runs on whatever
                ' accountRs then holds; a failure there is caught by the handler at the end of
                ' that block.
                accountRs = oai.GetRecordsetToForm("", "AccountCmb", 1, "", "", False)

            Catch ex As Exception
                MsgBox(ex.Message & " DataLoad 9 ")
            End Try
            Try
                If accountRs.EOF <> True Then
                    accountRs.MoveFirst()
                    itmLoop = 0
                    Do While accountRs.EOF <> True
                        ' Each account is displayed by its Name_009 value and stored by its
                        ' Account_No value. With accounts read in the order A, B, C and
                        ' oai.currAccountNo equal to B's number, accountIndex becomes 1 and B is
                        ' selected.
                        arrAccount.Add(New ArrayRec5(accountRs.Fields("Name_009").Value.ToString(), "", accountRs.Fields("Account_No").Value.ToString(), "", ""))
                        If accountRs.Fields("Account_No").Value.ToString() = oai.currAccountNo Then
                            ' accountIndex starts at 0, so when no account matches oai.currAccountNo the
                            ' first account is selected. When several match, the last one wins.
                            accountIndex = itmLoop
                        End If
                        itmLoop = itmLoop + 1
                        accountRs.MoveNext()
                    Loop
                    ' The data source is bound first and the display and value members are set
                    ' next, so the selected index is applied to the finished list.
                    AccountCbm.DataSource = arrAccount
                    AccountCbm.DisplayMember = "v1"
                    AccountCbm.ValueMember = "v3"
                    ' Only reached when the recordset had rows. An empty recordset leaves the
                    ' combo box with no data source and no selection.
                    AccountCbm.SelectedIndex = accountIndex
                End If
                ' The recordset is closed and released whether or not it had rows, so it is not
                ' held open after the form is filled.
                accountRs.Close()
                accountRs = Nothing

            Catch ex As Exception
                MsgBox(ex.Message & " DataLoad 510 ")
            End Try

        Catch ex As SqlException
            ' This outer handler catches only SqlException. The inner blocks catch most other
            ' errors themselves, and anything they do not catch passes on to the caller.
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

End Class
