Option Compare Text
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Outlook
Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Files Outlook items through DocData.SaveFileInJalrera against the customer, file and account
    ''' chosen on the form. With exactly one mail open, ImportMailBtn and ImportAttchBtn decide
    ''' whether the mail, its ticked attachments, or both are filed, and a forward may be opened to
    ''' the case's lawyer-in-charge. Any other selection is filed item by item from the active
    ''' explorer, by Outlook class. Early exits put the cursor back and leave the form open. A
    ''' completed run ends with the success message and Me.Close.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Set before any DocData call below.
        DocData.oai = Me.oai
        ' Holds the cursor that was in effect before the click. Every Exit Sub in this handler,
        ' and the normal end, puts this value back. The wait cursor set just below is not undone
        ' anywhere else.
        Dim savedCursor As Cursor
        savedCursor = Cursor
        Cursor = Cursors.WaitCursor

        ' cnt walks grid rows and, plus one, the matching Outlook attachment. cnt2 walks a file
        ' name or subject backwards to find its extension. Both are shared by the two attachment
        ' loops and the document-item branch, and each loop starts them again in its own For
        ' statement, so no value carries from one loop to the next.
        Dim cnt As Integer
        Dim cnt2 As Integer
        ' These strings are reused across branches. In the combined branch the two query variables
        ' swap roles: strsql2 holds the lawyer query and strSQL the account query. The
        ' per-attachment values are cleared at the top of every grid row, so one attachment's
        ' fields cannot leak into the next row's filing.
        Dim strSQL, strsql2, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, TypeDoc, ToTextBox As String
        ' Only the combined mail-and-attachments branch uses myItem3. The mail-only branch
        ' declares its own myItem2 just before its forward.
        Dim myItem3 As Outlook.MailItem
        ' st collects the subject and HTML body of a forward, and msg the text of the notice
        ' passed to f_idkunmsg. Both are rebuilt from the start before each use, so earlier
        ' contents never reach a later forward or notice.
        Dim st, msg As String
        Try
            ' A failure here is shown but does not stop the filing.
            Me.oai.Setdcfn2()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Any exception while reading the check box is swallowed, and filing carries on with
        ' SecretDoc as it stood.
        Try
            ' Only sets the flag; an unchecked box leaves DocData.SecretDoc as it was.
            If cbIsSecretDoc.Checked Then
                DocData.SecretDoc = True
            End If
        Catch ex As Exception

        End Try
        Try
            ' Cleared on each click so a number from an earlier filing is not reused. It is set
            ' only when isEfunDocTik is on and a row is selected.
            DocData.EfunDocNo = ""
            ' The two tests are joined with And, so both are evaluated every time. SelectedValue
            ' is read only when both hold. If reading it throws, the empty string assigned just
            ' above stays in EfunDocNo.
            If oai.isEfunDocTik And ComboBox1.SelectedIndex <> -1 Then
                DocData.EfunDocNo = ComboBox1.SelectedValue.ToString()
            End If
        Catch ex As Exception

        End Try

        ' Single-mail path: exactly one selected item and itemType 1. Anything else, including a
        ' single non-mail item, goes to the selection loop below.
        If numSelectedMails = 1 And itemType = 1 Then
            ' DocData receives this mail and type code 1 before the branch on the import choices.
            ' All three branches, including the attachment-only one, therefore file against the
            ' same item and the same code.
            DocData.mailItemDD = Me.oMI
            DocData.itemType = 1
            ' The first true test wins. ImportMailBtn files the whole mail once with "msg".
            ' ImportAttchBtn files only ticked grid rows. The final Else files the mail and then
            ' the ticked rows. If both buttons were checked, only the mail branch would run.
            If ImportMailBtn.Checked Then
                Try
                    ' A fresh ClsFax per click keeps values from an earlier filing out of this
                    ' one. It must be created before DocData.setFX is given the object.
                    FaxProperties = New ClsFax ' ריק אותה
                Catch ex As Exception
                End Try
                ' Validation comes before FaxProperties reaches DocData and before any save or
                ' notice. A failed check therefore leaves nothing filed and nothing sent, and the
                ' form stays open for correction.
                If Not SetCheckMustFields(2) Then
                    ' The wait cursor is put back before every early exit; otherwise it would stay
                    ' on after a failed check.
                    Me.Cursor = savedCursor
                    Exit Sub
                End If

                ' setFX hands DocData the fresh ClsFax. The same instance is later read through
                ' getsimuchin and changed by setemployee and setdescription, so all of these calls
                ' must refer to this one object and not to a new one.
                DocData.setFX(FaxProperties)
                ' When TatFlag is off, tatcmb is not consulted even if it has a selection, and
                ' Filecmb always supplies the second argument.
                If oai.TatFlag Then
                    If tatcmb.SelectedIndex = -1 Then
                        ' When TatFlag is on and a tatcmb entry is chosen, its value replaces
                        ' Filecmb's as the second argument; the three calls differ only in that.
                        ' The notice and the lawyer lookup below still use Filecmb.
                        DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)

                    Else
                        DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)

                    End If
                Else
                    ' The third argument "msg" marks a whole-item filing, and the tenth argument,
                    ' 0, means no attachment index. The attachment loops pass the extension found
                    ' in the file name and the 1-based attachment index instead.
                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)

                End If
                ' The notice goes out only when IsSendMsg is on and a worker is chosen in
                ' cbMsgWorker. Because And evaluates both sides, the index check does not protect
                ' the IsSendMsg read. The worker, file and customer are each passed by
                ' SelectedValue.
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    msg = " התקבל מייל מ " & Me.txttobox.Text
                    ' Built after SaveFileInJalrera, so getsimuchin is read from FaxProperties as the
                    ' save left it.
                    msg = msg & " סימוכין " & FaxProperties.getsimuchin()
                    msg = msg & " תאור " & Me.Descrtxt.Text
                    ' f_idkunmsg receives the fixed 1, the text, the Filecmb value (never
                    ' tatcmb's, even when tatcmb chose the filing target), the customer value, the
                    ' worker value, the current time and two empty strings.
                    f_idkunmsg(1, msg, Me.Filecmb.SelectedValue.ToString, Me.Custcmb.SelectedValue.ToString, Me.cbMsgWorker.SelectedValue.ToString, Now, "", "")
                End If

                Try
                    ' Finds the case's lawyer-in-charge row (flag stored as -1), then that
                    ' lawyer's account with Status '1', to get an address for the forward. Single
                    ' quotes are doubled to keep each value inside its literal, so 12'A becomes
                    ' 12''A. Only the first row of each query is used. If nothing matches or the
                    ' address is empty, the employee in FaxProperties stays as the fresh ClsFax
                    ' left it.
                    strSQL = "SELECT * FROM tlb015 WHERE [file_no_011] = '" & Replace(Me.Filecmb.SelectedValue.ToString, "'", "''") & "' AND  [tax_year_001] = '0001' AND [system_no_001]= '" & Replace(Me.oai.currSys, "'", "''") & "' AND [LawyerInCharge]= -1"

                    ' The recordset is opened dynamic with optimistic locking on the add-in's
                    ' oleDbConn, but it is only read. No field is changed or updated through it.
                    Dim rs As New ADODB.Recordset
                    rs.Open(strSQL, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' EOF straight after Open means the case has no lawyer-in-charge row for this
                    ' system. The account query is then skipped, and the To address stays as it
                    ' was.
                    If Not rs.EOF Then
                        rs.MoveFirst()
                        If Not IsDBNull(rs.Fields("Account_No_001").Value.ToString) Then
                            If rs.Fields("Account_No_001").Value.ToString <> "" Then
                                ' The second query looks the account up in THA001_Av for the same
                                ' system, the same fixed tax year '0001' and Status '1'. Of the
                                ' four columns selected, only E_Mail is read.
                                strsql2 = "SELECT Account_No, Name_009, Curency, E_Mail FROM THA001_Av WHERE Tax_Year  = '0001'  And System_No = '" & Replace(Me.oai.currSys, "'", "''") & "' And Account_no = '" & Replace(rs.Fields("Account_No_001").Value.ToString, "'", "''") & "' AND ((Status)='1')"
                                Dim rsz As New ADODB.Recordset
                                rsz.Open(strsql2, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                If Not rsz.EOF Then
                                    rsz.MoveFirst()

                                    If Not IsDBNull(rsz.Fields("E_Mail").Value.ToString) Then

                                        If rsz.Fields("E_Mail").Value.ToString <> "" Then
                                            FaxProperties.setemployee(rsz.Fields("E_Mail").Value.ToString)

                                        End If
                                    End If

                                End If
                                rsz.Close()

                                rsz = Nothing

                            End If

                        End If

                    End If
                    rs.Close()

                    rs = Nothing
                Catch ex As Exception
                    MsgBox(4)
                End Try
                Dim myItem2 As Outlook.MailItem
                ' Forward creates a new mail item. Display(True) opens it modally, so this handler
                ' waits here until the user closes it. The Finally releases the COM reference
                ' whether or not an error was shown.
                myItem2 = Me.oMI.Forward()
                Try
                    ' The description is stored on FaxProperties only after SaveFileInJalrera has
                    ' already run in this branch. It is set here so that the object holds it
                    ' alongside the employee address for the forward.
                    FaxProperties.setdescription(Me.Descrtxt.Text)
                    st = ""
                    ' The forward subject repeats the notice text, except that it has no leading
                    ' space and no space between the first word and txttobox's text.
                    st = "התקבל מייל מ" & Me.txttobox.Text
                    st = st & " סימוכין " & FaxProperties.getsimuchin()
                    st = st & " תאור " & Me.Descrtxt.Text
                    myItem2.Subject = st
                    myItem2.To = FaxProperties.getemployee


                    ' Save commits the new subject and To line to the forwarded item before it is
                    ' shown, so they are in place whatever the user does in the window.
                    myItem2.Save()
                    myItem2.Display(True)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    ' Forward itself is outside this Try, so an error there leaves the handler
                    ' altogether. This Finally covers only errors after the item exists.
                    ' ReleaseComObject drops the handler's hold on the item once the modal window
                    ' has closed.
                    If Not IsNothing(myItem2) AndAlso Marshal.IsComObject(myItem2) Then
                        Marshal.ReleaseComObject(myItem2)
                    End If

                End Try
            ElseIf ImportAttchBtn.Checked Then
                Try
                    ' A failure to create the ClsFax is swallowed, and FaxProperties then keeps
                    ' whatever it held before.
                    FaxProperties = New ClsFax ' ריק אותה
                Catch ex As Exception
                End Try

                ' This branch validates only through CheckMustFieldsGrid. SetCheckMustFields is
                ' not called here, because each row value can fall back to the matching form
                ' field.
                If Not CheckMustFieldsGrid() Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If


                ' An exception on any attachment ends the loop with its message, later ticked
                ' attachments are skipped, and the form stays open.
                Try
                    ' Grid row cnt is paired with Attachments.Item(cnt + 1) because the grid is
                    ' 0-based and the Outlook collection is 1-based. The grid must therefore hold
                    ' one row per attachment, in collection order. With no attachments the range
                    ' is 0 To -1 and nothing runs.
                    For cnt = 0 To oMI.Attachments.Count - 1
                        ' Each row starts from empty values. TypeDoc is cleared only inside the
                        ' character scan, not here.
                        DocTypeDoc = ""
                        SubjectDoc = ""
                        TatSbjDoc = ""
                        DescriptionDoc = ""
                        ToTextBox = ""
                        ' Column 0 is the tick box. Unticked attachments are neither filed nor
                        ' announced.
                        If AttchDataGrid.Rows(cnt).Cells(0).Value = True Then
                            ' Scans the attachment name backwards to the last dot and takes what
                            ' follows as the extension. "report.final.pdf" has its last dot at
                            ' index 12, so Substring(13, 16 - 1 - 12) gives "pdf". A name with no
                            ' dot leaves TypeDoc empty.
                            For cnt2 = oMI.Attachments.Item(cnt + 1).FileName.Length - 1 To 0 Step -1
                                TypeDoc = ""
                                If oMI.Attachments.Item(cnt + 1).FileName.Substring(cnt2, 1) = "." Then
                                    TypeDoc = oMI.Attachments.Item(cnt + 1).FileName.Substring(cnt2 + 1, oMI.Attachments.Item(cnt + 1).FileName.Length - 1 - cnt2)
                                    Exit For
                                End If
                            Next
                            ' Value is compared with Nothing through VB's loose equality. Under
                            ' Option Compare Text an empty string equals Nothing, so a cell
                            ' holding "" also falls back to the form-wide doc type. The same holds
                            ' for every cell tested this way below.
                            If AttchDataGrid.Rows(cnt).Cells(2).Value <> Nothing Then
                                DocTypeDoc = AttchDataGrid.Rows(cnt).Cells(2).Value.ToString()
                            Else
                                DocTypeDoc = Me.DocTypecmb.Text
                            End If
                            ' FaxProperties is refilled for each row, so setFX receives that
                            ' attachment's doc type, description and sender together with the
                            ' form's customer, file and account text.
                            FaxProperties.setdoctype(DocTypeDoc.ToString)
                            If AttchDataGrid.Rows(cnt).Cells(3).Value <> Nothing Then
                                ' This column is read through FormattedValue, the text shown in
                                ' the cell, while the other columns use the raw Value.
                                SubjectDoc = AttchDataGrid.Rows(cnt).Cells(3).FormattedValue.ToString()
                            Else
                                SubjectDoc = Me.Subjectcmb.Text
                            End If


                            If AttchDataGrid.Rows(cnt).Cells(4).Value <> Nothing Then
                                TatSbjDoc = AttchDataGrid.Rows(cnt).Cells(4).Value.ToString()
                            Else
                                TatSbjDoc = Me.TatSbjcmb.Text
                            End If
                            ' Description priority: the row's own text first, then column 1 when
                            ' cbFileName is ticked, then the form's description.
                            If AttchDataGrid.Rows(cnt).Cells(6).Value <> Nothing Then
                                DescriptionDoc = AttchDataGrid.Rows(cnt).Cells(6).Value.ToString()
                            ElseIf cbFileName.Checked Then
                                ' Column 1 is read with Value.ToString, without the Nothing test
                                ' used for the other columns. This fallback therefore needs that
                                ' cell to hold a value.
                                DescriptionDoc = AttchDataGrid.Rows(cnt).Cells(1).Value.ToString()

                            Else
                                DescriptionDoc = Me.Descrtxt.Text
                            End If
                            FaxProperties.setdescription(DescriptionDoc.ToString)
                            If AttchDataGrid.Rows(cnt).Cells(5).Value <> Nothing Then
                                ToTextBox = AttchDataGrid.Rows(cnt).Cells(5).Value.ToString()
                            Else
                                ToTextBox = Me.txttobox.Text
                            End If
                            FaxProperties.setsender(ToTextBox.ToString)
                            ' The customer and file go in as display Text, while SaveFileInJalrera
                            ' below receives the SelectedValue of the same combos. FaxProperties
                            ' holds what the user sees, and the save receives the bound values.
                            FaxProperties.setcustname(Me.Custcmb.Text)
                            FaxProperties.setfilename(Me.Filecmb.Text)
                            FaxProperties.setkaldan(Me.AccountCbm.Text)


                            DocData.setFX(FaxProperties)
                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' The tenth argument is cnt + 1, the attachment's 1-based
                                    ' Outlook index. Whole-item filings pass 0 in that position.
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)


                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)
                            End If
                            ' One notice is sent per filed attachment, carrying that attachment's
                            ' own description DescriptionDoc.
                            If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                                ' The notice names the form's txttobox even when the row supplied
                                ' its own sender in column 5. Only the description comes from the
                                ' row.
                                msg = " התקבל מייל מ " & Me.txttobox.Text
                                msg = msg & " סימוכין " & FaxProperties.getsimuchin()
                                msg = msg & " תאור " & DescriptionDoc
                                f_idkunmsg(1, msg, Me.Filecmb.SelectedValue.ToString, Me.Custcmb.SelectedValue.ToString, Me.cbMsgWorker.SelectedValue.ToString, Now, "", "")
                            End If
                        End If
                    Next

                Catch ex As Exception
                    ' A failure here skips the lawyer lookup, CreateShowMessageUsingCreateItem,
                    ' the SAVEDMIS marking and the closing message. Attachments filed before the
                    ' failing row stay filed.
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try

                Try
                    ' This lookup runs after the loop. FaxProperties already holds the last ticked
                    ' row's values when setemployee adds the address.
                    Dim strSQ As String
                    Dim rs As ADODB.Recordset


                    ' Same lawyer lookup as in the mail branch; any failure here is ignored
                    ' without a message.
                    strSQ = "SELECT * FROM tlb015 WHERE [file_no_011] = '" & Replace(Me.Filecmb.SelectedValue.ToString, "'", "''") & "' AND  [tax_year_001] = '0001' AND [system_no_001]= '" & Replace(Me.oai.currSys, "'", "''") & "' AND [LawyerInCharge]= -1"

                    rs = New ADODB.Recordset
                    rs.Open(strSQ, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                    If Not rs.EOF Then

                        rs.MoveFirst()


                        If Not IsDBNull(rs.Fields("Account_No_001").Value.ToString) Then

                            If rs.Fields("Account_No_001").Value.ToString <> "" Then
                                strsql2 = "SELECT Account_No, Name_009, Curency, E_Mail FROM THA001_Av WHERE Tax_Year  = '0001'  And System_No = '" & Replace(Me.oai.currSys, "'", "''") & "' And Account_no = '" & Replace(rs.Fields("Account_No_001").Value.ToString, "'", "''") & "' AND ((Status)='1')"
                                Dim rs2 As New ADODB.Recordset
                                rs2.Open(strsql2, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                If Not rs2.EOF Then
                                    rs2.MoveFirst()

                                    If Not IsDBNull(rs2.Fields("E_Mail").Value.ToString) Then

                                        If rs2.Fields("E_Mail").Value.ToString <> "" Then
                                            ' In this branch the address is stored only after
                                            ' every row has been filed. It was not in
                                            ' FaxProperties at any of the per-row setFX calls.
                                            FaxProperties.setemployee(rs2.Fields("E_Mail").Value.ToString)

                                        End If
                                    End If

                                End If
                                rs2.Close()

                                rs2 = Nothing
                            End If

                        End If

                    End If
                    rs.Close()

                    rs = Nothing
                Catch ex As Exception

                End Try
                ' Called once the loop and the lookup are done, when FaxProperties holds the last
                ' filed row's values and any address found. It is reached even when no row was
                ' ticked.
                CreateShowMessageUsingCreateItem()
            Else

                ' With neither import option ticked, the mail itself is filed, a forward is
                ' opened, and then every ticked attachment is filed as well. Both checks must pass
                ' before anything is saved.
                Try
                    ' If creating the ClsFax throws, the error is swallowed, and setFX below
                    ' receives whatever FaxProperties held before.
                    FaxProperties = New ClsFax ' ריק אותה
                Catch ex As Exception

                End Try

                ' Here setFX comes before the checks, unlike the mail-only branch. Either way it
                ' receives the freshly created ClsFax.
                DocData.setFX(FaxProperties)

                If Not SetCheckMustFields(2) Then
                    Me.Cursor = savedCursor
                    Exit Sub

                End If

                ' The grid is checked second, so a grid failure also leaves the mail unfiled.
                ' Nothing is saved until both checks have passed.
                If Not CheckMustFieldsGrid() Then
                    Me.Cursor = savedCursor
                    Exit Sub

                End If
                ' The whole mail is filed first, with the form's fields and "msg", exactly as in
                ' the mail-only branch, before any attachment.
                If oai.TatFlag Then
                    If tatcmb.SelectedIndex = -1 Then
                        DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)
                    Else
                        DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)
                    End If
                Else
                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, Me.Descrtxt.Text, Me.txttobox.Text, Me.AccountCbm.Text, 0, Me.Date_18msk.Text)
                End If
                ' One notice is sent for the mail as a whole. The attachments filed later in this
                ' branch send none.
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    msg = " התקבל מייל מ " & Me.txttobox.Text
                    msg = msg & " סימוכין " & FaxProperties.getsimuchin()
                    msg = msg & " תאור " & Me.Descrtxt.Text
                    f_idkunmsg(1, msg, Me.Filecmb.SelectedValue.ToString, Me.Custcmb.SelectedValue.ToString, Me.cbMsgWorker.SelectedValue.ToString, Now, "", "")
                End If
                ' Same lawyer lookup, done before the forward so its To address can be set.
                Try
                    ' Only the SQL text matters here. The lawyer query sits in strsql2 and the
                    ' account query in strSQL, the reverse of the mail-only branch.
                    strsql2 = "SELECT * FROM tlb015 WHERE [file_no_011] = '" & Replace(Me.Filecmb.SelectedValue.ToString, "'", "''") & "' AND  [tax_year_001] = '0001' AND [system_no_001]= '" & Replace(Me.oai.currSys, "'", "''") & "' AND [LawyerInCharge]= -1"

                    Dim rs As New ADODB.Recordset
                    rs.Open(strsql2, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        rs.MoveFirst()
                        If Not IsDBNull(rs.Fields("Account_No_001").Value.ToString) Then
                            If rs.Fields("Account_No_001").Value.ToString <> "" Then
                                strSQL = "SELECT Account_No, Name_009, Curency, E_Mail FROM THA001_Av WHERE Tax_Year  = '0001'  And System_No = '" & Replace(Me.oai.currSys, "'", "''") & "' And Account_no = '" & Replace(rs.Fields("Account_No_001").Value.ToString, "'", "''") & "' AND ((Status)='1')"
                                Dim rsz As New ADODB.Recordset
                                rsz.Open(strSQL, Me.oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                If Not rsz.EOF Then
                                    rsz.MoveFirst()

                                    If Not IsDBNull(rsz.Fields("E_Mail").Value.ToString) Then

                                        If rsz.Fields("E_Mail").Value.ToString <> "" Then
                                            FaxProperties.setemployee(rsz.Fields("E_Mail").Value.ToString)

                                        End If
                                    End If

                                End If
                                rsz.Close()

                                rsz = Nothing

                            End If

                        End If

                    End If
                    rs.Close()

                    rs = Nothing
                Catch ex As Exception
                    MsgBox(4)
                End Try
                ' The forward is opened before the ticked attachments are filed, and Display(True)
                ' blocks. Attachment filing therefore waits until the user closes the forward.
                myItem3 = Me.oMI.Forward()
                Try
                    ' The description must be set before the body is built, because getdescription
                    ' is read into the HTML below.
                    FaxProperties.setdescription(Me.Descrtxt.Text)
                    st = ""
                    st = "התקבל מייל מ" & Me.txttobox.Text
                    st = st & " סימוכין " & FaxProperties.getsimuchin()
                    st = st & " תאור " & Me.Descrtxt.Text
                    myItem3.Subject = st

                    ' Apart from the description set above and any employee found by the lookup,
                    ' this branch fills none of the fields read here. The sender, customer, file,
                    ' doc type and getkaldan lines show whatever the ClsFax object holds after the
                    ' save.
                    st = "<p>התקבל מייל מ" & FaxProperties.getsender & "</p>"
                    st = st & "<p>תויק תחת לקוח " & FaxProperties.getcustname & "</p>"
                    st = st & "<p>בתיק " & FaxProperties.getfilename & "</p>"
                    st = st & "<p>סוג מסמך " & FaxProperties.getdoctype & "</p>"
                    st = st & "<p>תאור " & FaxProperties.getdescription & "</p>"
                    st = st & "<p>שם קלדן " & FaxProperties.getkaldan & "</p>"
                    ' The original HTMLBody is wrapped in one more paragraph and placed after the
                    ' filing details, so the forward shows the summary above the forwarded
                    ' content.
                    st = st & "<p>" & myItem3.HTMLBody & "</p>"
                    myItem3.HTMLBody = st
                    myItem3.To = FaxProperties.getemployee


                    myItem3.Save()
                    myItem3.Display(True)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    If Not IsNothing(myItem3) AndAlso Marshal.IsComObject(myItem3) Then
                        Marshal.ReleaseComObject(myItem3)
                    End If

                End Try

                ' Unlike the attachments-only loop, this one neither updates FaxProperties per
                ' attachment nor sends a notice per attachment.
                Try
                ' The grid-to-attachment pairing, the extension scan and the per-row fallbacks
                ' here match the attachments-only branch. The grid must therefore still list the
                ' attachments in collection order.
                For cnt = 0 To oMI.Attachments.Count - 1
                    DocTypeDoc = ""
                    SubjectDoc = ""
                    TatSbjDoc = ""
                    DescriptionDoc = ""
                    ToTextBox = ""
                    ' Unticked rows are skipped. A mail with no ticked rows ends this branch with
                    ' only the whole mail filed.
                    If AttchDataGrid.Rows(cnt).Cells(0).Value = True Then
                        For cnt2 = oMI.Attachments.Item(cnt + 1).FileName.Length - 1 To 0 Step -1
                            TypeDoc = ""
                            If oMI.Attachments.Item(cnt + 1).FileName.Substring(cnt2, 1) = "." Then
                                TypeDoc = oMI.Attachments.Item(cnt + 1).FileName.Substring(cnt2 + 1, oMI.Attachments.Item(cnt + 1).FileName.Length - 1 - cnt2)
                                Exit For
                            End If
                        Next

                        If AttchDataGrid.Rows(cnt).Cells(2).Value <> Nothing Then
                            DocTypeDoc = AttchDataGrid.Rows(cnt).Cells(2).Value.ToString()
                        Else
                            DocTypeDoc = Me.DocTypecmb.Text
                        End If
                        If AttchDataGrid.Rows(cnt).Cells(3).Value <> Nothing Then
                            SubjectDoc = AttchDataGrid.Rows(cnt).Cells(3).FormattedValue.ToString()
                        Else
                            SubjectDoc = Me.Subjectcmb.Text
                        End If
                        If AttchDataGrid.Rows(cnt).Cells(4).Value <> Nothing Then
                            TatSbjDoc = AttchDataGrid.Rows(cnt).Cells(4).Value.ToString()
                        Else
                            TatSbjDoc = Me.TatSbjcmb.Text
                        End If
                        If AttchDataGrid.Rows(cnt).Cells(6).Value <> Nothing Then
                            DescriptionDoc = AttchDataGrid.Rows(cnt).Cells(6).Value.ToString()
                        ElseIf cbFileName.Checked Then
                            DescriptionDoc = AttchDataGrid.Rows(cnt).Cells(1).Value.ToString()

                        Else
                            DescriptionDoc = Me.Descrtxt.Text
                        End If
                        If AttchDataGrid.Rows(cnt).Cells(5).Value <> Nothing Then
                            ToTextBox = AttchDataGrid.Rows(cnt).Cells(5).Value.ToString()
                        Else
                            ToTextBox = Me.txttobox.Text
                        End If
                        ' Each ticked attachment goes to the same target as the whole mail, chosen
                        ' the same way from TatFlag and tatcmb, and carries its 1-based index cnt
                        ' + 1.
                        If oai.TatFlag Then
                            If tatcmb.SelectedIndex = -1 Then
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)
                            End If
                        Else
                            DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, Me.AccountCbm.Text, cnt + 1, Me.Date_18msk.Text)
                        End If
                    End If
                Next
                Catch ex As Exception
                    ' An error here leaves the mail and earlier attachments filed and the forward
                    ' already shown. It skips the SAVEDMIS marking and the closing message.
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try

            End If
            ' Runs after whichever of the three branches filed the mail, so the filing used the
            ' subject as it was before the prefix.
            If oai.isSAVEDMIS Then
                ' Errors while marking the subject or saving the mail are swallowed. The success
                ' message is still shown.
                Try
                    If Not oMI.Subject Is Nothing Then
                        If Not IsDBNull(oMI.Subject) Then
                            If oMI.ToString <> "" Then

                                Me.Descrtxt.Text = oMI.Subject.ToString

                                ' The prefix is added with no check for an existing one, so filing
                                ' the same mail twice gives "SAVEDMIS - SAVEDMIS - ...". Descrtxt
                                ' receives the subject without the prefix.
                                oMI.Subject = "SAVEDMIS - " + oMI.Subject.ToString
                            End If

                        Else
                            ' A mail with no subject becomes "SAVEDMIS - " with the dash. The
                            ' other item types below use "SAVEDMIS" alone.
                            oMI.Subject = "SAVEDMIS - "

                        End If
                    Else
                        oMI.Subject = "SAVEDMIS - "

                    End If
                    ' Save writes the changed subject back to the Outlook store. It runs in all
                    ' three subject cases.
                    oMI.Save()
                Catch ex As Exception

                End Try
            End If
        Else
            ' Every selected item is filed with the form-wide fields, so validation here is called
            ' with 5 rather than the 2 used on the single-mail path.
            If Not SetCheckMustFields(5) Then
                Me.Cursor = savedCursor
                Exit Sub
            End If


            Try
                ' oApp is refreshed from OutlookApp before the selection is read. The loop
                ' therefore works on the explorer's current selection and not on the oMI the form
                ' was opened with.
                oai.oApp = oai.OutlookApp
                Dim olSelection As Outlook.Selection
                Dim numMark As Integer
                Dim numMarkCou As Integer
                Dim SubjectStr As String

                olSelection = oai.oApp.ActiveExplorer.Selection
                ' The count is taken once, and items are fetched from the same Selection object by
                ' index.
                numMark = olSelection.Count

                ' Selection is 1-based, so items run from 1 to Count. An empty selection files
                ' nothing.
                For numMarkCou = 1 To numMark

                    ' Document items are matched by TypeName before the OutlookItem wrapper is
                    ' built. They are handled apart from the ObjectClass chain below.
                    If TypeName(olSelection.Item(numMarkCou)).ToString = "DocumentItem" Then


                        Me.MyItemDoc = olSelection.Item(numMarkCou)
                        ' A document item without an attachment is skipped with a message, and the
                        ' loop moves on to the next selected item.
                        If Me.MyItemDoc.Attachments.Count = 0 Then
                            MsgBox("לא ניתן לשמור " + MyItemDoc.Subject.ToString + "! הקובץ לא בטוח")

                            ' Continue For moves on before DocData is touched, so a skipped
                            ' document leaves the previous item's slot and type in DocData.
                            Continue For
                        End If
                        DocData.documentItemDD = Me.MyItemDoc
                        ' Each branch sets one DocData item slot together with its itemType code
                        ' (1 mail, 2 report, 4 post, 5 contact, 6 appointment, 7 task, 8 journal,
                        ' 9 distribution list, 10 note, 11 meeting request, 12 document). Keep
                        ' each pair in step.
                        DocData.itemType = 12
                        ' SubjectStr, passed as the description, falls back to a fixed Hebrew word
                        ' when the subject is missing or empty. Every item type below has such a
                        ' fallback. Mail and post share one text, and appointment and distribution
                        ' list share another.
                        SubjectStr = ""
                        ToTextBox = ""

                        If Not Me.MyItemDoc.Subject Is Nothing Then
                            If Not IsDBNull(Me.MyItemDoc.Subject) Then
                                If Me.MyItemDoc.Subject.ToString <> "" Then
                                    SubjectStr = Me.MyItemDoc.Subject.ToString
                                Else
                                    SubjectStr = "קובץ"
                                End If
                            Else
                                SubjectStr = "קובץ"
                            End If
                        Else
                            SubjectStr = "קובץ"

                        End If

                        ' A document item has no sender, so the account text is passed in the
                        ' sender position as well as in its own.
                        ToTextBox = Me.AccountCbm.Text
                        ' The extension comes from the subject's last dot, as with attachment
                        ' names: "memo.docx" gives "docx".
                        For cnt2 = Me.MyItemDoc.Subject.ToString.Length - 1 To 0 Step -1
                            TypeDoc = ""


                            If Me.MyItemDoc.Subject.ToString.Substring(cnt2, 1) = "." Then
                                TypeDoc = Me.MyItemDoc.Subject.ToString.Substring(cnt2 + 1, Me.MyItemDoc.Subject.ToString.Length - 1 - cnt2)
                                Exit For
                            End If
                        Next
                        ' Only document items pass the extension found above as the third
                        ' argument. Every other item type in this loop passes "msg".
                        If oai.TatFlag Then
                            If tatcmb.SelectedIndex = -1 Then
                                ' Multi-item filings date each item from its own CreationTime
                                ' (ReceivedTime for mail), day first and four-digit year. The date
                                ' box used for a single mail is ignored here.
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))

                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, TypeDoc, Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                        Else
                            DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, TypeDoc, Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))

                        End If

                        ' Errors while marking are swallowed per item, so a failed subject change
                        ' does not stop the loop.
                        If oai.isSAVEDMIS Then
                            Try
                                If Not Me.MyItemDoc.Subject Is Nothing Then
                                    If Not IsDBNull(Me.MyItemDoc.Subject) Then
                                        If Me.MyItemDoc.Subject.ToString <> "" Then

                                            Me.Descrtxt.Text = Me.MyItemDoc.Subject.ToString

                                            ' A document subject "report.pdf" becomes "SAVEDMIS -
                                            ' report.pdf", and Descrtxt receives "report.pdf".
                                            Me.MyItemDoc.Subject = "SAVEDMIS - " + Me.MyItemDoc.Subject.ToString
                                        End If

                                    Else
                                        Me.MyItemDoc.Subject = "SAVEDMIS"

                                    End If
                                Else
                                    Me.MyItemDoc.Subject = "SAVEDMIS"

                                End If
                                Me.MyItemDoc.Save()
                            Catch ex As Exception

                            End Try
                        End If

                    Else
                        ' The wrapper is used only to read ObjectClass. A class not listed below
                        ' falls through and is not filed.
                        Me.MyItem = New OutlookItem(olSelection.Item(numMarkCou))
                        ' Each ElseIf compares ObjectClass with one OlObjectClass value. The
                        ' matching branch assigns the selected item to the typed field for that
                        ' class and hands it to DocData before filing.
                        If MyItem.ObjectClass = OlObjectClass.olMail Then
                            Me.oMI = olSelection.Item(numMarkCou)
                            DocData.mailItemDD = Me.oMI

                            DocData.itemType = 1
                            SubjectStr = ""
                            ToTextBox = ""
                            ' An empty or missing mail subject falls back to the mail text. The
                            ' mail itself is still filed with "msg" and dated by ReceivedTime.
                            If Not Me.oMI.Subject Is Nothing Then
                                If Not IsDBNull(Me.oMI.Subject) Then
                                    If Me.oMI.Subject.ToString <> "" Then
                                        SubjectStr = Me.oMI.Subject.ToString
                                    Else
                                        SubjectStr = "אי-מייל"
                                    End If
                                Else
                                    SubjectStr = "אי-מייל"
                                End If
                            Else
                                SubjectStr = "אי-מייל"

                            End If
                            ' The sender passed for a mail is its SenderName, falling back to
                            ' AccountCbm when missing or empty. All other item types always pass
                            ' AccountCbm.
                            If Not Me.oMI.SenderName Is Nothing Then
                                If Not IsDBNull(Me.oMI.SenderName) Then
                                    If Me.oMI.SenderName.ToString <> "" Then
                                        ToTextBox = Me.oMI.SenderName.ToString
                                    Else
                                        ToTextBox = Me.AccountCbm.Text
                                    End If
                                Else
                                    ToTextBox = Me.AccountCbm.Text
                                End If
                            Else
                                ToTextBox = Me.AccountCbm.Text

                            End If


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oMI.ReceivedTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oMI.ReceivedTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oMI.ReceivedTime.Date, "dd/MM/yyyy"))

                            End If
                            ' Mail items take the dashed "SAVEDMIS - " even when they have no
                            ' subject, unlike the other types in this loop.
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.oMI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.oMI.Subject) Then
                                            If Me.oMI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.oMI.Subject.ToString

                                                Me.oMI.Subject = "SAVEDMIS - " + Me.oMI.Subject.ToString
                                            End If

                                        Else
                                            Me.oMI.Subject = "SAVEDMIS - "

                                        End If
                                    Else
                                        Me.oMI.Subject = "SAVEDMIS - "

                                    End If
                                    Me.oMI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olReport Then
                            ' Reports get their own fallback text and are dated by CreationTime,
                            ' with the account text passed as sender.
                            Me.oRI = olSelection.Item(numMarkCou)
                            DocData.reportItemDD = Me.oRI
                            DocData.itemType = 2
                            SubjectStr = ""
                            ToTextBox = ""

                            If Not Me.oRI.Subject Is Nothing Then
                                If Not IsDBNull(Me.oRI.Subject) Then
                                    If Me.oRI.Subject.ToString <> "" Then
                                        SubjectStr = Me.oRI.Subject.ToString
                                    Else
                                        SubjectStr = "אישור מסירה"
                                    End If
                                Else
                                    SubjectStr = "אישור מסירה"
                                End If
                            Else
                                SubjectStr = "אישור מסירה"

                            End If

                            ToTextBox = Me.AccountCbm.Text
                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oRI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oRI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.oRI.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.oRI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.oRI.Subject) Then
                                            If Me.oRI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.oRI.Subject.ToString

                                                Me.oRI.Subject = "SAVEDMIS - " + Me.oRI.Subject.ToString
                                            End If

                                        Else
                                            Me.oRI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.oRI.Subject = "SAVEDMIS"

                                    End If
                                    Me.oRI.Save()
                                Catch ex As Exception

                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = OlObjectClass.olPost Then
                            ' Posts follow the same steps as reports but use the mail fallback
                            ' text, and they are dated by CreationTime.
                            Me.myPI = olSelection.Item(numMarkCou)
                            DocData.PostItemDD = Me.myPI
                            DocData.itemType = 4
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not Me.myPI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myPI.Subject) Then
                                    If Me.myPI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myPI.Subject.ToString
                                    Else
                                        SubjectStr = "אי-מייל"
                                    End If
                                Else
                                    SubjectStr = "אי-מייל"
                                End If
                            Else
                                SubjectStr = "אי-מייל"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myPI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myPI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myPI.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myPI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myPI.Subject) Then
                                            If Me.myPI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myPI.Subject.ToString

                                                Me.myPI.Subject = "SAVEDMIS - " + Me.myPI.Subject.ToString
                                            End If

                                        Else
                                            Me.myPI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myPI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myPI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olContact Then
                            ' Contacts use their own fallback text. Like every non-mail type here,
                            ' they pass the account text as sender.
                            Me.myCI = olSelection.Item(numMarkCou)
                            DocData.ContactItemDD = Me.myCI
                            DocData.itemType = 5
                            SubjectStr = ""
                            ToTextBox = ""

                            If Not Me.myCI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myCI.Subject) Then
                                    If Me.myCI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myCI.Subject.ToString
                                    Else
                                        SubjectStr = "איש קשר"
                                    End If
                                Else
                                    SubjectStr = "איש קשר"
                                End If
                            Else
                                SubjectStr = "איש קשר"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myCI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myCI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myCI.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myCI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myCI.Subject) Then
                                            If Me.myCI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myCI.Subject.ToString

                                                Me.myCI.Subject = "SAVEDMIS - " + Me.myCI.Subject.ToString
                                            End If

                                        Else
                                            Me.myCI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myCI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myCI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olAppointment Then
                            ' Appointments are dated by CreationTime, not by any scheduled time,
                            ' and they share their fallback text with distribution lists.
                            Me.myAI = olSelection.Item(numMarkCou)
                            DocData.AppointmentItemDD = Me.myAI
                            DocData.itemType = 6
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not Me.myAI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myAI.Subject) Then
                                    If Me.myAI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myAI.Subject.ToString
                                    Else
                                        SubjectStr = "אאוטלוק"
                                    End If
                                Else
                                    SubjectStr = "אאוטלוק"
                                End If
                            Else
                                SubjectStr = "אאוטלוק"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myAI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myAI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myAI.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myAI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myAI.Subject) Then
                                            If Me.myAI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myAI.Subject.ToString

                                                Me.myAI.Subject = "SAVEDMIS - " + Me.myAI.Subject.ToString
                                            End If

                                        Else
                                            Me.myAI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myAI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myAI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olTask Then
                            ' Tasks follow the same steps, dated by CreationTime, with their own
                            ' fallback text.
                            Me.myTI = olSelection.Item(numMarkCou)
                            DocData.TaskItemDD = Me.myTI

                            DocData.itemType = 7
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not Me.myTI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myTI.Subject) Then
                                    If Me.myTI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myTI.Subject.ToString
                                    Else
                                        SubjectStr = "מעקב"
                                    End If
                                Else
                                    SubjectStr = "מעקב"
                                End If
                            Else
                                SubjectStr = "מעקב"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myTI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myTI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myTI.CreationTime.Date, "dd/MM/yyyy"))

                            End If
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myTI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myTI.Subject) Then
                                            If Me.myTI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myTI.Subject.ToString

                                                Me.myTI.Subject = "SAVEDMIS - " + Me.myTI.Subject.ToString
                                            End If

                                        Else
                                            Me.myTI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myTI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myTI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olJournal Then
                            ' Journal entries follow the same steps, dated by CreationTime, with
                            ' their own fallback text.
                            Me.myJI = olSelection.Item(numMarkCou)
                            DocData.JournalItemDD = Me.myJI

                            DocData.itemType = 8
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not Me.myJI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myJI.Subject) Then
                                    If Me.myJI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myJI.Subject.ToString
                                    Else
                                        SubjectStr = "יומן"
                                    End If
                                Else
                                    SubjectStr = "יומן"
                                End If
                            Else
                                SubjectStr = "יומן"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myJI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myJI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myJI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myJI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myJI.Subject) Then
                                            If Me.myJI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myJI.Subject.ToString

                                                Me.myJI.Subject = "SAVEDMIS - " + Me.myJI.Subject.ToString
                                            End If

                                        Else
                                            Me.myJI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myJI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myJI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olDistributionList Then
                            ' Distribution lists reuse the appointment fallback text and are
                            ' marked "SAVEDMIS" without a dash when they have no subject.
                            Me.myDLI = olSelection.Item(numMarkCou)
                            DocData.DistListItemDD = Me.myDLI

                            DocData.itemType = 9
                            SubjectStr = ""
                            ToTextBox = ""

                            If Not Me.myDLI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myDLI.Subject) Then
                                    If Me.myDLI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myDLI.Subject.ToString
                                    Else
                                        SubjectStr = "אאוטלוק"
                                    End If
                                Else
                                    SubjectStr = "אאוטלוק"
                                End If
                            Else
                                SubjectStr = "אאוטלוק"

                            End If


                            ToTextBox = Me.AccountCbm.Text

                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myDLI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myDLI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myDLI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myDLI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myDLI.Subject) Then
                                            If Me.myDLI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myDLI.Subject.ToString

                                                Me.myDLI.Subject = "SAVEDMIS - " + Me.myDLI.Subject.ToString
                                            End If

                                        Else
                                            Me.myDLI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myDLI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myDLI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = OlObjectClass.olNote Then
                            ' Notes are filed, but unlike the other types their subject is not
                            ' marked.
                            Me.myNI = olSelection.Item(numMarkCou)
                            DocData.NoteItemDD = Me.myNI
                            DocData.itemType = 10
                            SubjectStr = ""
                            ToTextBox = ""

                            ' Apart from skipping the subject marking, a note is filed exactly
                            ' like the types above, with its own fallback text and its
                            ' CreationTime.
                            If Not Me.myNI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myNI.Subject) Then
                                    If Me.myNI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myNI.Subject.ToString
                                    Else
                                        SubjectStr = "פתק"
                                    End If
                                Else
                                    SubjectStr = "פתק"
                                End If
                            Else
                                SubjectStr = "פתק"

                            End If

                            ToTextBox = Me.AccountCbm.Text


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myNI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myNI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myNI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                        ElseIf MyItem.ObjectClass = OlObjectClass.olMeetingRequest Then
                            ' Meeting requests get their own fallback text and are dated by
                            ' CreationTime, not by the meeting's time.
                            Me.myMI = olSelection.Item(numMarkCou)
                            DocData.MeetingItemDD = Me.myMI
                            DocData.itemType = 11
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not Me.myMI.Subject Is Nothing Then
                                If Not IsDBNull(Me.myMI.Subject) Then
                                    If Me.myMI.Subject.ToString <> "" Then
                                        SubjectStr = Me.myMI.Subject.ToString
                                    Else
                                        SubjectStr = "זימון פגישה"
                                    End If
                                Else
                                    SubjectStr = "זימון פגישה"
                                End If
                            Else
                                SubjectStr = "זימון פגישה"

                            End If

                            ToTextBox = Me.AccountCbm.Text

                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myMI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.tatcmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myMI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Me.Custcmb.SelectedValue.ToString, Me.Filecmb.SelectedValue.ToString, "msg", Me.DocTypecmb.Text, Me.Subjectcmb.Text, Me.TatSbjcmb.Text, SubjectStr, ToTextBox, Me.AccountCbm.Text, 0, Format(Me.myMI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not Me.myMI.Subject Is Nothing Then
                                        If Not IsDBNull(Me.myMI.Subject) Then
                                            If Me.myMI.Subject.ToString <> "" Then

                                                Me.Descrtxt.Text = Me.myMI.Subject.ToString

                                                Me.myMI.Subject = "SAVEDMIS - " + Me.myMI.Subject.ToString
                                            End If

                                        Else
                                            Me.myMI.Subject = "SAVEDMIS"

                                        End If
                                    Else
                                        Me.myMI.Subject = "SAVEDMIS"

                                    End If
                                    Me.myMI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        End If


                    End If

                Next
                ' These references are cleared only when the loop finishes. An exception jumps
                ' past both lines.
                olSelection = Nothing
                MyItem = Nothing

            Catch ex As Exception
                ' An exception ends the whole selection loop, so items after the failing one are
                ' not filed.
                MsgBox(Err.Description)

            End Try
        End If
        ' The cursor is restored before the closing message. On every path that reaches here the
        ' message is shown and the form closes.
        Cursor = savedCursor
        Try
            ' The message is shown even when swallowed errors above kept some item from being
            ' filed or marked.
            MsgBox("פעולה הסתיימה בהצלחה", MsgBoxStyle.OkOnly, "משפטית")
            Me.Close()
        Catch ex As Exception
            ' If Close fails, its description is shown after a fixed label, and the form stays
            ' open.
            MsgBox("Botton1 - me.close " & Err.Description)
        End Try

    End Sub

End Class
