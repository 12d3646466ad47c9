Option Compare Text
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices.Marshal

Partial Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Files the chosen Outlook items into the case system, then shows a message and closes the
    ''' form. A single selected mail is filed as the whole mail (ImportMailBtn), as its checked
    ''' attachments only (ImportAttchBtn), or as both (neither checked). Any other selection is
    ''' filed item by item from the active explorer's selection.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' DocData gets the form's oai first, before any other DocData property is set or any
        ' DocData method is called in this handler.
        DocData.oai = oai
        ' Holds the cursor that was in effect when the click began. Each exit below, early or
        ' normal, assigns it back to Me.Cursor, so this variable must not be reassigned on the
        ' way.
        Dim savedCursor As Cursor
        ' The cursor is saved here, and every early Exit Sub below puts it back before leaving. A
        ' new early exit must do the same, or the wait cursor stays on the form.
        savedCursor = Me.Cursor
        ' From here until one of the restores, the form shows the wait cursor. That includes the
        ' time spent in SetCheckMustFields and while any message box raised below is open.
        Me.Cursor = Cursors.WaitCursor
        ' i and j are shared by every loop in this handler. On the single-mail paths i is a
        ' 0-based grid row. On the selection path it is a 1-based selection index counted
        ' downward. j always scans a name from its last character back to its first.
        Dim i As Integer, j As Integer
        ' TypeDoc carries the extension passed as the third argument of SaveFileInJalrera.
        ' Whole-item calls pass the literal "msg" in its place, except DocumentItems, which also
        ' take TypeDoc.
        Dim TypeDoc As String
        ' DocTypeDoc through ToTextBox hold the resolved values for one attachment row. Each comes
        ' from its grid column when that cell holds a value, and otherwise from the matching
        ' form-level control.
        Dim DocTypeDoc As String
        Dim SubjectDoc As String
        Dim TatSbjDoc As String
        Dim DescriptionDoc As String
        Dim ToTextBox As String

        ' SubjectStr has two uses. On the single-mail paths it is the notification text passed to
        ' f_idkunmsg. On the selection path it is the item's subject, passed to SaveFileInJalrera
        ' as the description argument.
        Dim SubjectStr As String

        Try
            ' This handler only ever sets SecretDoc to True and never clears it. Any exception
            ' while reading the check box is swallowed.
            If cbIsSecretDoc.Checked Then
                DocData.SecretDoc = True
            End If
        Catch ex As Exception

        End Try


        Try
            ' EfunDocNo is cleared before the check so a value from an earlier click cannot carry
            ' over when nothing is selected.
            DocData.EfunDocNo = ""
            ' VB "And" does not short-circuit, so both sides are always evaluated. If
            ' SelectedValue is Nothing, ToString throws, and the empty Catch leaves EfunDocNo as
            ' "".
            If oai.isEfunDocTik And ComboBox1.SelectedIndex <> -1 Then
                ' The text form of ComboBox1's selected value is what DocData stores. With
                ' isEfunDocTik off, or with no entry selected, EfunDocNo keeps the "" assigned
                ' just above.
                DocData.EfunDocNo = ComboBox1.SelectedValue.ToString
            End If

        Catch ex As Exception

        End Try

        Try
            ' A failure here is shown to the user, but filing still goes on.
            oai.Setdcfn2()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Single-mail path. itemType 1 is the code this handler uses for a MailItem everywhere it
        ' sets DocData.itemType.
        If numSelectedMails = 1 And itemType = 1 Then   '''in case of selected item is E-Mail item of outlook

            ' The mail and its type code are set once for the whole single-mail branch. Every
            ' SaveFileInJalrera call below runs after these two assignments, whether it files the
            ' whole mail or one attachment, and passes only an index to say which part of oMI is
            ' meant.
            DocData.mailItemDD = oMI
            DocData.itemType = 1
            '''save details
            If ImportMailBtn.Checked = True Then
                Dim retMustFields As Boolean
                ' The argument 2 is used on both single-mail paths, and 5 on the selection path. A
                ' False result stops the click before anything is filed.
                retMustFields = SetCheckMustFields(2)
                ' On a False result the combos are never read, nothing is filed and no
                ' notification is written. The cursor is restored and the form stays open so the
                ' user can correct the fields.
                If retMustFields = False Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If
                ' The same two-part test appears before and after the filing call. FaxProperties
                ' is therefore replaced and handed to DocData whenever a notification will follow.
                ' Both sides of the VB And are always evaluated.
                If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                    Try
                        ' The notification object is created only when a staff member is chosen.
                        ' If the constructor throws, setFX gets whatever FaxProperties already
                        ' holds.
                        FaxProperties = New ClsFax()
                    Catch ex As Exception
                    End Try
                    ' setFX runs before SaveFileInJalrera. The notification text built after
                    ' filing reads getsimuchin from this same FaxProperties reference.
                    DocData.setFX(FaxProperties)

                End If

                ' When TatFlag is on and tatcmb has a selection, the tatcmb value is passed in
                ' place of the Filecmb value. Otherwise the Filecmb value is used. Index 0 files
                ' the whole item with type "msg".
                If oai.TatFlag = True Then
                    ' SelectedIndex -1 means no tatcmb entry is chosen, so even with TatFlag on,
                    ' the Filecmb value is the target.
                    If tatcmb.SelectedIndex = -1 Then
                        ' Arguments in order: Custcmb value, target value, type, DocTypecmb text,
                        ' Subjectcmb text, TatSbjcmb text, description, sender text, AccountCbm
                        ' text, item index, date text. No Try in this handler surrounds this call,
                        ' so an exception from it, or from a SelectedValue that is Nothing, is not
                        ' caught here.
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    Else
                        ' Only the second argument changes: the tatcmb value replaces the Filecmb
                        ' value, and the customer stays the Custcmb value.
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    End If
                Else
                    ' With TatFlag off, tatcmb is ignored whatever it shows, and every filing on
                    ' this path goes to the Filecmb value.
                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)

                End If

                If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                    ' This is guarded by the same condition as the FaxProperties creation above,
                    ' so getsimuchin is only reached when that block ran.
                    SubjectStr = " התקבל מייל מ " & txttobox.Text
                    SubjectStr = SubjectStr & " סימוכין " & FaxProperties.getsimuchin()
                    ' On the whole-mail path the notification describes the mail with the form's
                    ' Descrtxt text, the same description that was just filed.
                    SubjectStr = SubjectStr & " תאור " & Descrtxt.Text
                    ' The notification always names the Filecmb value, even when the filing call
                    ' above used tatcmb instead.
                    f_idkunmsg(1, SubjectStr, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now, "", "")
                End If

            ElseIf ImportAttchBtn.Checked = True Then
                ' The attachments-only path checks only the grid. SetCheckMustFields is not called
                ' here.
                If CheckMustFieldsGrid() = False Then
                    ' A failed grid check ends the click before the loop starts, so no attachment
                    ' is filed and no FaxProperties is created.
                    Me.Cursor = savedCursor
                    Exit Sub
                End If
                ' This is the same gate as on the whole-mail path. Here the single FaxProperties
                ' created serves every notification sent from inside the loop, one per filed
                ' attachment.
                If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                    Try
                        FaxProperties = New ClsFax()
                    Catch ex As Exception
                    End Try
                    DocData.setFX(FaxProperties)

                End If

                ' A single Try wraps the whole loop. One failing attachment stops all later ones
                ' with its error, attachments already filed stay filed, and the form stays open.
                Try ''save all the attachments
                    ' Grid row i matches Attachments.Item(i + 1), because the Outlook collection
                    ' is 1-based. The grid must therefore hold one row per attachment, in the same
                    ' order.
                    For i = 0 To oMI.Attachments.Count - 1
                        ' These values are reset for every row so no value from the previous row
                        ' leaks in. TypeDoc is not reset here; it is reset inside the extension
                        ' loop.
                        DocTypeDoc = "" : SubjectDoc = "" : TatSbjDoc = "" : DescriptionDoc = ""
                        ToTextBox = ""
                        ' The check-box column decides whether the row is filed. A cell that was
                        ' never ticked holds Nothing, which compares as False in this test, so
                        ' both unchecked and untouched rows are skipped.
                        If AttchDataGrid.Rows(i).Cells(0).Value = True Then
                            ' Scans the file name from its end to find the last "." and takes what
                            ' follows it. "report.final.pdf" gives "pdf", "notes" gives "", and
                            ' "file." gives "". For a zero-length name the loop body never runs,
                            ' so TypeDoc keeps its earlier value.
                            For j = oMI.Attachments.Item(i + 1).FileName.Length - 1 To 0 Step -1
                                ' Each step of the backward scan resets the value. Only the step
                                ' that finds a dot sets a real extension, and Exit For then keeps
                                ' it.
                                TypeDoc = ""
                                If oMI.Attachments.Item(i + 1).FileName.Substring(j, 1) = "." Then
                                    ' For "a.pdf" the length is 5 and the dot is at j = 1. The
                                    ' substring therefore starts at 2 with length 5 - 1 - 1 = 3,
                                    ' giving "pdf".
                                    TypeDoc = oMI.Attachments.Item(i + 1).FileName.Substring(j + 1, (oMI.Attachments.Item(i + 1).FileName.Length - 1) - j)
                                    Exit For
                                End If
                            Next

                            ' Each grid cell overrides the matching form-level field only when it
                            ' holds a value. Under VB comparison rules an empty-string cell also
                            ' equals Nothing, so it falls back to the form field too.
                            If AttchDataGrid.Rows(i).Cells(2).Value <> Nothing Then
                                ' The stored cell value is converted with ToString, so a
                                ' non-string value in this column is filed as its text form.
                                DocTypeDoc = AttchDataGrid.Rows(i).Cells(2).Value.ToString
                            Else
                                ' The combo's Text is passed, not its SelectedValue, so whatever
                                ' text the combo shows becomes the fallback document type.
                                DocTypeDoc = DocTypecmb.Text
                            End If
                            If AttchDataGrid.Rows(i).Cells(3).Value <> Nothing Then
                                ' The subject column uses the displayed text (FormattedValue); the
                                ' other columns use the stored Value.
                                SubjectDoc = AttchDataGrid.Rows(i).Cells(3).FormattedValue.ToString
                            Else
                                SubjectDoc = Subjectcmb.Text
                            End If
                            If AttchDataGrid.Rows(i).Cells(4).Value <> Nothing Then
                                TatSbjDoc = AttchDataGrid.Rows(i).Cells(4).Value.ToString
                            Else
                                TatSbjDoc = TatSbjcmb.Text
                            End If
                            If AttchDataGrid.Rows(i).Cells(6).Value <> Nothing Then
                                DescriptionDoc = AttchDataGrid.Rows(i).Cells(6).Value.ToString
                            Else
                                ' With cbFileName checked, a row that has no description of its
                                ' own is described by column 1 of the grid instead of Descrtxt.
                                If cbFileName.Checked = True Then
                                    ' Column 1 must hold a value when this branch runs. If it is
                                    ' Nothing, ToString fails and the loop's Catch shows the error
                                    ' and stops at this row.
                                    DescriptionDoc = AttchDataGrid.Rows(i).Cells(1).Value.ToString
                                Else

                                    DescriptionDoc = Descrtxt.Text
                                End If

                            End If

                            ' Column 5 overrides the sender text for this attachment only. It
                            ' feeds the filing call, while the notification below still uses
                            ' txttobox.
                            If AttchDataGrid.Rows(i).Cells(5).Value <> Nothing Then
                                ToTextBox = AttchDataGrid.Rows(i).Cells(5).Value.ToString
                            Else
                                ToTextBox = txttobox.Text
                            End If
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' i + 1 passes the 1-based Outlook attachment index, and 0 is
                                    ' kept for filing the whole item. The date is always the
                                    ' form's Date_18msk text.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                                End If

                            Else
                                ' Without TatFlag every checked attachment goes to the Filecmb
                                ' value, like the whole mail.
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                            End If

                            ' One notification is sent per filed attachment. It uses the
                            ' form-level sender text, but the description resolved for that row.
                            If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                                SubjectStr = " התקבל מייל מ " & txttobox.Text
                                SubjectStr = SubjectStr & " סימוכין " & FaxProperties.getsimuchin()
                                SubjectStr = SubjectStr & " תאור " & DescriptionDoc
                                ' Each call writes its own reminder row, so three checked
                                ' attachments give three rows for the chosen worker. f_idkunmsg
                                ' stamps each row with its own current date and time.
                                f_idkunmsg(1, SubjectStr, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now, "", "")
                            End If


                        End If


                    Next
                Catch ex As Exception
                    ' This is reached on the first failure in any row. Later attachments are
                    ' skipped, the SAVEDMIS marking and the success message below are not reached,
                    ' and the form stays open with the cursor restored.
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try

            Else

                ' Reached when neither radio button is checked: the mail and its checked
                ' attachments are filed together, so both the form fields and the grid must pass.
                Dim retMustFields As Boolean
                ' Both validations run with the same argument 2 as the whole-mail path, and both
                ' must pass before the ClsFax creation or any filing.
                retMustFields = SetCheckMustFields(2)
                If retMustFields = False Then

                    Me.Cursor = savedCursor
                    Exit Sub
                End If
                ' The grid is checked only after the form fields pass. A failure here still files
                ' nothing, because neither the mail nor any attachment has been saved yet.
                If CheckMustFieldsGrid() = False Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If

                ' Only one notification is sent on this path, for the mail itself. The attachment
                ' loop below sends none.
                If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                    ' The FaxProperties created here serves only the one notification below. The
                    ' attachment loop on this path reads nothing from it.
                    Try
                        FaxProperties = New ClsFax()

                    Catch ex As Exception
                    End Try
                    DocData.setFX(FaxProperties)

                End If

                ' The whole mail is filed before any attachment. A failure in the attachment loop
                ' below therefore leaves the mail already filed.
                If oai.TatFlag = True Then
                    If tatcmb.SelectedIndex = -1 Then
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)

                    Else
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    End If

                Else
                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)

                End If

                ' The notification is written before the attachment loop starts, so it is sent
                ' even if an attachment later fails.
                If oai.IsSendMsg = True And cbMsgWorker.SelectedIndex <> -1 Then
                    SubjectStr = " התקבל מייל מ " & txttobox.Text
                    SubjectStr = SubjectStr & " סימוכין " & FaxProperties.getsimuchin()
                    SubjectStr = SubjectStr & " תאור " & Descrtxt.Text
                    f_idkunmsg(1, SubjectStr, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now, "", "")
                End If

                ''save all the attachments
                Try
                ' Rows pair with attachments and cells fall back to form fields as on the
                ' attachments-only path, but nothing inside this loop writes a notification.
                For i = 0 To oMI.Attachments.Count - 1
                    DocTypeDoc = "" : SubjectDoc = "" : TatSbjDoc = "" : DescriptionDoc = ""
                    ToTextBox = ""
                    ' An unchecked row is skipped here too. With no rows checked, this path files
                    ' only the mail.
                    If AttchDataGrid.Rows(i).Cells(0).Value = True Then
                        ' This is the same backward scan for the last dot in the attachment's file
                        ' name, giving the type passed to SaveFileInJalrera.
                        For j = oMI.Attachments.Item(i + 1).FileName.Length - 1 To 0 Step -1
                            TypeDoc = ""
                            If oMI.Attachments.Item(i + 1).FileName.Substring(j, 1) = "." Then
                                TypeDoc = oMI.Attachments.Item(i + 1).FileName.Substring(j + 1, (oMI.Attachments.Item(i + 1).FileName.Length - 1) - j)
                                Exit For
                            End If
                        Next

                        If AttchDataGrid.Rows(i).Cells(2).Value <> Nothing Then
                            DocTypeDoc = AttchDataGrid.Rows(i).Cells(2).Value.ToString
                        Else
                            DocTypeDoc = DocTypecmb.Text
                        End If
                        If AttchDataGrid.Rows(i).Cells(3).Value <> Nothing Then
                            SubjectDoc = AttchDataGrid.Rows(i).Cells(3).FormattedValue.ToString
                        Else
                            SubjectDoc = Subjectcmb.Text
                        End If
                        If AttchDataGrid.Rows(i).Cells(4).Value <> Nothing Then
                            TatSbjDoc = AttchDataGrid.Rows(i).Cells(4).Value.ToString
                        Else
                            TatSbjDoc = TatSbjcmb.Text
                        End If
                        If AttchDataGrid.Rows(i).Cells(6).Value <> Nothing Then
                            DescriptionDoc = AttchDataGrid.Rows(i).Cells(6).Value.ToString
                        Else
                            If cbFileName.Checked = True Then
                                ' The same cbFileName rule applies: an attachment row with no
                                ' description of its own takes grid column 1 instead of Descrtxt.
                                DescriptionDoc = AttchDataGrid.Rows(i).Cells(1).Value.ToString
                            Else

                                DescriptionDoc = Descrtxt.Text
                            End If
                        End If

                        If AttchDataGrid.Rows(i).Cells(5).Value <> Nothing Then
                            ToTextBox = AttchDataGrid.Rows(i).Cells(5).Value.ToString
                        Else
                            ToTextBox = txttobox.Text
                        End If
                        ' The target rule is tested again for every row. Nothing in the loop
                        ' changes tatcmb, so all attachments go to the same target as the mail.
                        If oai.TatFlag = True Then
                            If tatcmb.SelectedIndex = -1 Then
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                            End If
                        Else
                            DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                        End If

                    End If


                Next
                Catch ex As Exception
                    ' As on the attachments-only path, a failing row ends the click with its
                    ' message. The mail filed above and the earlier rows stay filed, and no
                    ' marking follows.
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try
            End If
            ' Marking happens only after every filing call of this click. The prefix is added
            ' again on every click, so filing the same mail twice gives "SAVEDMIS - SAVEDMIS -
            ' <subject>".
            If oai.isSAVEDMIS Then
                Try
                    ' The subject is tested for Nothing and then for DBNull before any ToString
                    ' call is made on it.
                    If Not oMI.Subject Is Nothing Then
                        If Not IsDBNull(oMI.Subject) Then
                            If oMI.ToString <> "" Then
                                ' Descrtxt is overwritten with the original subject before the
                                ' prefix is added.
                                Descrtxt.Text = oMI.Subject.ToString
                                ' For the subject "Invoice 12", the mail becomes "SAVEDMIS -
                                ' Invoice 12" and Descrtxt shows "Invoice 12".
                                oMI.Subject = "SAVEDMIS - " + oMI.Subject.ToString
                            Else
                                oMI.Subject = "SAVEDMIS - "
                            End If
                        Else

                            ' A missing subject is replaced by the bare prefix, with its separator
                            ' kept.
                            oMI.Subject = "SAVEDMIS - "
                        End If

                    Else
                        oMI.Subject = "SAVEDMIS - "
                    End If
                    ' Save() is what persists the changed subject on the item. Any failure in
                    ' marking is swallowed.
                    oMI.Save()
                Catch ex As Exception
                End Try
            End If

        Else  ''in case of selected item is another thing

            ' Reached whenever the single-mail test fails, that is, when numSelectedMails is not 1
            ' or itemType is not 1.
            Dim retMustFields As Boolean
            ' The multi-item path validates with argument 5 and never checks the grid.
            retMustFields = SetCheckMustFields(5)
            ' A failure here stops before the explorer selection is read, so no item is filed or
            ' marked.
            If retMustFields = False Then
                Me.Cursor = savedCursor
                Exit Sub
            End If

            ' One Try covers the whole loop. The inner Trys around each marking step are the only
            ' places where an error still lets the loop go on to the next item.
            Try
                ' The selection is read again from the active explorer here, not taken from
                ' numSelectedMails.
                oai.oApp = oai.OutlookApp
                ' The selection is taken at the moment of the click. Items selected in the
                ' explorer after the form opened are the ones filed.
                Dim olSelection As Outlook.Selection = oai.oApp.ActiveExplorer().Selection
                ' Items are walked from Count down to 1 (1-based), so they are filed in reverse
                ' selection order. Descrtxt ends up holding the subject of the first selected item
                ' that was marked.
                For i = olSelection.Count To 1 Step -1
                    ' DocumentItems (files kept in a folder) are recognised by type name before
                    ' the OutlookItem wrapper is used. They take their extension from the subject,
                    ' not from "msg".
                    If TypeName(olSelection.Item(i)).ToString = "DocumentItem" Then
                        ' The type-name test above is case-insensitive because of Option Compare
                        ' Text. MyItemDoc is a form field, so it keeps the last DocumentItem after
                        ' the loop ends.
                        MyItemDoc = CType(olSelection.Item(i), Outlook.DocumentItem)
                        ' A DocumentItem with no attachment is refused with a message, and the
                        ' loop moves on to the next item.
                        If MyItemDoc.Attachments.Count = 0 Then
                            ' The message includes the item's subject. A DocumentItem with no
                            ' subject would fail on ToString here, and the outer Catch would then
                            ' end the whole loop.
                            MsgBox("לא ניתן לשמור " + MyItemDoc.Subject.ToString + "! הקובץ לא בטוח")
                        Else
                            ' The document item is handed to DocData before its type code. Both
                            ' must be in place before the SaveFileInJalrera call below.
                            DocData.documentItemDD = MyItemDoc
                            ' DocData holds one current item plus its type code, so both must be
                            ' set before each SaveFileInJalrera call. The codes used in this handler
                            ' are 1 mail, 2 report, 4 post, 5 contact, 6 appointment, 7 task, 8
                            ' journal, 9 distribution list, 10 note, 11 meeting, 12 document.
                            DocData.itemType = 12
                            ' SubjectStr and ToTextBox are cleared for each item, so a value from
                            ' the previous item cannot carry over.
                            SubjectStr = ""
                            ToTextBox = ""
                            If Not MyItemDoc.Subject Is Nothing Then
                                If Not IsDBNull(MyItemDoc.Subject) Then
                                    If MyItemDoc.Subject.ToString <> "" Then
                                        ' When it has text, the subject itself becomes the filed
                                        ' description.
                                        SubjectStr = MyItemDoc.Subject.ToString
                                    Else
                                        ' A fixed Hebrew fallback replaces an empty subject. Every
                                        ' branch of this check assigns a non-empty value, so the
                                        ' description passed for a DocumentItem is never blank.
                                        SubjectStr = "קובץ"
                                    End If
                                Else
                                    SubjectStr = "קובץ"
                                End If
                            Else
                                SubjectStr = "קובץ"
                            End If
                            ' Items other than mail have no sender, so the account text stands in.
                            ToTextBox = AccountCbm.Text
                            ' Same last-dot rule as for attachment names, applied to the subject:
                            ' "contract.docx" gives "docx".
                            For j = MyItemDoc.Subject.ToString.Length - 1 To 0 Step -1
                                ' For a subject with no dot, TypeDoc ends as "" and the
                                ' DocumentItem is filed with an empty type.
                                TypeDoc = ""
                                If MyItemDoc.Subject.ToString.Substring(j, 1) = "." Then
                                    TypeDoc = MyItemDoc.Subject.ToString.Substring(j + 1, (MyItemDoc.Subject.ToString.Length - 1) - j)
                                    Exit For
                                End If
                            Next
                            ' The target choice matches the single-mail paths, but the description
                            ' is SubjectStr instead of Descrtxt and the index is always 0.
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' On this path the date is the item's creation date, not
                                    ' Date_18msk. Format with "dd/MM/yyyy" turns 5 March 2024 into
                                    ' "05/03/2024", but in .NET "/" is replaced by the current
                                    ' culture's date separator.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))
                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(MyItemDoc.CreationTime.Date, "dd/MM/yyyy"))
                            End If

                            ' Marking here happens right after this one item is filed, inside the
                            ' loop. On the single-mail path it waits until all filing for the
                            ' click is done.
                            If oai.isSAVEDMIS Then
                                Try
                                    If Not MyItemDoc.Subject Is Nothing Then
                                        If Not IsDBNull(MyItemDoc.Subject) Then
                                            If MyItemDoc.Subject.ToString <> "" Then
                                                ' Descrtxt is only written here, never read back on
                                                ' this path. The filing calls take SubjectStr, so
                                                ' this overwrite does not change the next item's
                                                ' description.
                                                Descrtxt.Text = MyItemDoc.Subject.ToString
                                                ' A non-null empty subject is left unchanged here,
                                                ' unlike the single-mail path. A null subject
                                                ' becomes "SAVEDMIS" without the " - ".
                                                MyItemDoc.Subject = "SAVEDMIS - " + MyItemDoc.Subject.ToString
                                            End If

                                        Else
                                            MyItemDoc.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        MyItemDoc.Subject = "SAVEDMIS"
                                    End If
                                    ' Save runs on every marking branch, including when a non-null
                                    ' empty subject was left unchanged.
                                    MyItemDoc.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Else
                        ' The OutlookItem wrapper gives one ObjectClass check for every item
                        ' class. Classes not listed below fall through without filing and without
                        ' a message.
                        MyItem = New OutlookItem(olSelection.Item(i))
                        ' The wrapper's ObjectClass picks the branch. Each branch assigns the
                        ' selected item to its own typed form field before setting DocData and its
                        ' type code.
                        If MyItem.ObjectClass = Outlook.OlObjectClass.olMail Then
                            ' This replaces the form's oMI field, so after the loop it refers to
                            ' the last mail processed.
                            oMI = olSelection.Item(i)
                            ' Like the DocumentItem branch, mail sets both the DocData item and
                            ' its type code for every item, because DocData holds only one current
                            ' item at a time.
                            DocData.mailItemDD = oMI
                            DocData.itemType = 1
                            ' Both strings are cleared for each mail before the subject and sender
                            ' checks refill them.
                            SubjectStr = "" : ToTextBox = ""

                            If Not oMI.Subject Is Nothing Then
                                If Not IsDBNull(oMI.Subject) Then

                                    ' Under Option Compare Text this comparison is textual, but
                                    ' for an empty check that makes no difference.
                                    If oMI.Subject.ToString <> "" Then
                                        SubjectStr = oMI.Subject.ToString
                                    Else
                                        ' This is the fallback text for a mail whose subject is
                                        ' empty, and the same text is used when the subject is
                                        ' DBNull or Nothing.
                                        SubjectStr = "אי-מייל"
                                    End If
                                Else
                                    SubjectStr = "אי-מייל"
                                End If
                            Else
                                SubjectStr = "אי-מייל"
                            End If

                            ' The sender name is used when present, and otherwise the account
                            ' text. The date below is the received time rather than the creation
                            ' time.
                            If Not oMI.SenderName Is Nothing Then
                                If Not IsDBNull(oMI.SenderName) Then
                                    If oMI.SenderName.ToString <> "" Then
                                        ' When the mail has a sender name, it replaces the account
                                        ' text as the sender argument.
                                        ToTextBox = oMI.SenderName.ToString
                                    Else
                                        ToTextBox = AccountCbm.Text
                                    End If

                                Else
                                    ToTextBox = AccountCbm.Text
                                End If
                            Else
                                ToTextBox = AccountCbm.Text
                            End If

                            ' Mail is the only class here dated by ReceivedTime. Every other class
                            ' in this loop uses CreationTime.
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' Index 0 and the type "msg" file the whole mail, as on the
                                    ' single-mail path, but the date comes from the mail itself
                                    ' rather than from Date_18msk.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oMI.ReceivedTime.Date, "dd/MM/yyyy"))
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oMI.ReceivedTime.Date, "dd/MM/yyyy"))
                                End If

                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oMI.ReceivedTime.Date, "dd/MM/yyyy"))

                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not oMI.Subject Is Nothing Then
                                        If Not IsDBNull(oMI.Subject) Then
                                            If oMI.Subject.ToString <> "" Then
                                                Descrtxt.Text = oMI.Subject.ToString
                                                ' Descrtxt receives the subject before the prefix is
                                                ' added. Save below then stores the new subject on
                                                ' the mail.
                                                oMI.Subject = "SAVEDMIS - " + oMI.Subject.ToString
                                            End If

                                        Else
                                            ' For mail, a null subject becomes "SAVEDMIS - ",
                                            ' keeping the separator; the other item classes use
                                            ' "SAVEDMIS".
                                            oMI.Subject = "SAVEDMIS - "
                                        End If
                                    Else
                                        oMI.Subject = "SAVEDMIS - "
                                    End If
                                    oMI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olReport Then
                            ' oRI is a form field. The implicit conversion from the selection item
                            ' holds because the ObjectClass test matched olReport.
                            oRI = olSelection.Item(i)
                            DocData.reportItemDD = oRI
                            DocData.itemType = 2
                            SubjectStr = "" : ToTextBox = ""

                            If Not oRI.Subject Is Nothing Then
                                If Not IsDBNull(oRI.Subject) Then
                                    If oRI.Subject.ToString <> "" Then
                                        SubjectStr = oRI.Subject.ToString
                                    Else
                                        ' Report items fall back to their own fixed Hebrew text
                                        ' when the subject is empty or missing.
                                        SubjectStr = "אישור מסירה"
                                    End If
                                Else
                                    SubjectStr = "אישור מסירה"
                                End If
                            Else
                                SubjectStr = "אישור מסירה"
                            End If
                            ' Reports have no sender here either, so the account text is passed in
                            ' both the sender and account positions.
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' The report is dated by its creation date, formatted the same
                                    ' way as the other non-mail items.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oRI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oRI.CreationTime.Date, "dd/MM/yyyy"))
                                End If

                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(oRI.CreationTime.Date, "dd/MM/yyyy"))

                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not oRI.Subject Is Nothing Then
                                        If Not IsDBNull(oRI.Subject) Then
                                            If oRI.Subject.ToString <> "" Then
                                                Descrtxt.Text = oRI.Subject.ToString
                                                oRI.Subject = "SAVEDMIS - " + oRI.Subject.ToString
                                            End If

                                        Else
                                            oRI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        oRI.Subject = "SAVEDMIS"
                                    End If
                                    ' A failure in Save or in setting the subject is swallowed,
                                    ' and the loop goes on to the next selected item.
                                    oRI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olPost Then
                            ' Posts get type code 4. Code 3 is not assigned anywhere in this
                            ' handler.
                            myPI = olSelection.Item(i)
                            DocData.PostItemDD = myPI
                            DocData.itemType = 4
                            SubjectStr = "" : ToTextBox = ""

                            If Not myPI.Subject Is Nothing Then
                                If Not IsDBNull(myPI.Subject) Then
                                    If myPI.Subject.ToString <> "" Then
                                        SubjectStr = myPI.Subject.ToString
                                    Else
                                        ' Posts reuse the same fallback text as mail when the
                                        ' subject is empty or missing.
                                        SubjectStr = "אי-מייל"
                                    End If
                                Else
                                    SubjectStr = "אי-מייל"
                                End If
                            Else
                                SubjectStr = "אי-מייל"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myPI.CreationTime.Date, "dd/MM/yyyy"))
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myPI.CreationTime.Date, "dd/MM/yyyy"))
                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myPI.CreationTime.Date, "dd/MM/yyyy"))
                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myPI.Subject Is Nothing Then
                                        If Not IsDBNull(myPI.Subject) Then
                                            If myPI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myPI.Subject.ToString
                                                myPI.Subject = "SAVEDMIS - " + myPI.Subject.ToString
                                            End If

                                        Else
                                            myPI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myPI.Subject = "SAVEDMIS"
                                    End If
                                    myPI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olContact Then
                            ' Contacts get type code 5. Like the other non-mail classes, they use
                            ' the AccountCbm text as the sender.
                            myCI = olSelection.Item(i)
                            DocData.ContactItemDD = myCI
                            DocData.itemType = 5
                            SubjectStr = "" : ToTextBox = ""

                            If Not myCI.Subject Is Nothing Then
                                If Not IsDBNull(myCI.Subject) Then
                                    If myCI.Subject.ToString <> "" Then
                                        SubjectStr = myCI.Subject.ToString
                                    Else
                                        SubjectStr = "איש קשר"
                                    End If
                                Else
                                    SubjectStr = "איש קשר"
                                End If
                            Else
                                SubjectStr = "איש קשר"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myCI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myCI.CreationTime.Date, "dd/MM/yyyy"))
                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myCI.CreationTime.Date, "dd/MM/yyyy"))
                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myCI.Subject Is Nothing Then
                                        If Not IsDBNull(myCI.Subject) Then
                                            If myCI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myCI.Subject.ToString
                                                myCI.Subject = "SAVEDMIS - " + myCI.Subject.ToString
                                            End If

                                        Else
                                            myCI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myCI.Subject = "SAVEDMIS"
                                    End If
                                    myCI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olAppointment Then
                            ' Appointments get type code 6 and are filed as a whole item with the
                            ' type "msg", like every class except DocumentItem.
                            myAI = olSelection.Item(i)
                            DocData.AppointmentItemDD = myAI
                            DocData.itemType = 6
                            SubjectStr = "" : ToTextBox = ""

                            If Not myAI.Subject Is Nothing Then
                                If Not IsDBNull(myAI.Subject) Then
                                    If myAI.Subject.ToString <> "" Then
                                        SubjectStr = myAI.Subject.ToString
                                    Else
                                        ' Appointments and distribution lists share this fallback
                                        ' text.
                                        SubjectStr = "אאוטלוק"
                                    End If
                                Else
                                    SubjectStr = "אאוטלוק"
                                End If
                            Else
                                SubjectStr = "אאוטלוק"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myAI.CreationTime.Date, "dd/MM/yyyy"))
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myAI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myAI.CreationTime.Date, "dd/MM/yyyy"))

                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myAI.Subject Is Nothing Then
                                        If Not IsDBNull(myAI.Subject) Then
                                            If myAI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myAI.Subject.ToString
                                                myAI.Subject = "SAVEDMIS - " + myAI.Subject.ToString
                                            End If

                                        Else
                                            myAI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myAI.Subject = "SAVEDMIS"
                                    End If
                                    myAI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olTask Then
                            ' Tasks get type code 7. The date passed is the task's creation date.
                            myTI = olSelection.Item(i)
                            DocData.TaskItemDD = myTI
                            DocData.itemType = 7
                            SubjectStr = "" : ToTextBox = ""

                            If Not myTI.Subject Is Nothing Then
                                If Not IsDBNull(myTI.Subject) Then
                                    If myTI.Subject.ToString <> "" Then
                                        SubjectStr = myTI.Subject.ToString
                                    Else
                                        SubjectStr = "מעקב"
                                    End If
                                Else
                                    SubjectStr = "מעקב"
                                End If
                            Else
                                SubjectStr = "מעקב"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myTI.CreationTime.Date, "dd/MM/yyyy"))
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myTI.CreationTime.Date, "dd/MM/yyyy"))
                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myTI.CreationTime.Date, "dd/MM/yyyy"))
                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myTI.Subject Is Nothing Then
                                        If Not IsDBNull(myTI.Subject) Then
                                            If myTI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myTI.Subject.ToString
                                                myTI.Subject = "SAVEDMIS - " + myTI.Subject.ToString
                                            End If

                                        Else
                                            myTI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myTI.Subject = "SAVEDMIS"
                                    End If
                                    myTI.Save()
                                Catch ex As Exception

                                End Try
                            End If
                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olJournal Then

                            ' Journal items get type code 8 and follow the same subject fallback,
                            ' filing and marking pattern as the other classes.
                            myJI = olSelection.Item(i)
                            DocData.JournalItemDD = myJI
                            DocData.itemType = 8
                            SubjectStr = "" : ToTextBox = ""
                            If Not myJI.Subject Is Nothing Then
                                If Not IsDBNull(myJI.Subject) Then
                                    If myJI.Subject.ToString <> "" Then
                                        SubjectStr = myJI.Subject.ToString
                                    Else
                                        SubjectStr = "יומן"
                                    End If
                                Else
                                    SubjectStr = "יומן"
                                End If
                            Else
                                SubjectStr = "יומן"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myJI.CreationTime.Date, "dd/MM/yyyy"))
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myJI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myJI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myJI.Subject Is Nothing Then
                                        If Not IsDBNull(myJI.Subject) Then
                                            If myJI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myJI.Subject.ToString
                                                myJI.Subject = "SAVEDMIS - " + myJI.Subject.ToString
                                            End If

                                        Else
                                            myJI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myJI.Subject = "SAVEDMIS"
                                    End If
                                    myJI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olDistributionList Then
                            ' Distribution lists get type code 9. Their subject is read through
                            ' the same Nothing and DBNull checks.
                            myDLI = olSelection.Item(i)
                            DocData.DistListItemDD = myDLI
                            DocData.itemType = 9
                            SubjectStr = "" : ToTextBox = ""

                            If Not myDLI.Subject Is Nothing Then
                                If Not IsDBNull(myDLI.Subject) Then
                                    If myDLI.Subject.ToString <> "" Then
                                        SubjectStr = myDLI.Subject.ToString
                                    Else
                                        SubjectStr = "אאוטלוק"
                                    End If
                                Else
                                    SubjectStr = "אאוטלוק"
                                End If
                            Else
                                SubjectStr = "אאוטלוק"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myDLI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myDLI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myDLI.CreationTime.Date, "dd/MM/yyyy"))

                            End If


                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myDLI.Subject Is Nothing Then
                                        If Not IsDBNull(myDLI.Subject) Then
                                            If myDLI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myDLI.Subject.ToString
                                                myDLI.Subject = "SAVEDMIS - " + myDLI.Subject.ToString
                                            End If

                                        Else
                                            myDLI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myDLI.Subject = "SAVEDMIS"
                                    End If
                                    myDLI.Save()
                                Catch ex As Exception
                                End Try
                            End If



                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olNote Then
                            ' NoteItem.Subject is read-only in the Outlook object model, and this
                            ' branch has no SAVEDMIS marking step.
                            myNI = olSelection.Item(i)
                            ' Notes get type code 10. This is the only class that is filed without
                            ' any SAVEDMIS step afterward.
                            DocData.NoteItemDD = myNI
                            DocData.itemType = 10
                            SubjectStr = "" : ToTextBox = ""

                            If Not myNI.Subject Is Nothing Then
                                If Not IsDBNull(myNI.Subject) Then
                                    If myNI.Subject.ToString <> "" Then
                                        SubjectStr = myNI.Subject.ToString
                                    Else
                                        SubjectStr = "פתק"
                                    End If
                                Else
                                    SubjectStr = "פתק"
                                End If
                            Else
                                SubjectStr = "פתק"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    ' After this call the note branch ends, and the loop moves
                                    ' straight on to the next selected item.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myNI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myNI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myNI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                        ElseIf MyItem.ObjectClass = Outlook.OlObjectClass.olMeetingRequest Then
                            ' Meeting requests get type code 11. myMI is a form field separate
                            ' from oMI, so filing one does not replace the form's mail.
                            myMI = olSelection.Item(i)
                            DocData.MeetingItemDD = myMI
                            DocData.itemType = 11
                            SubjectStr = "" : ToTextBox = ""

                            If Not myMI.Subject Is Nothing Then
                                If Not IsDBNull(myMI.Subject) Then
                                    If myMI.Subject.ToString <> "" Then
                                        SubjectStr = myMI.Subject.ToString
                                    Else
                                        SubjectStr = "זימון פגישה"
                                    End If
                                Else
                                    SubjectStr = "זימון פגישה"
                                End If
                            Else
                                SubjectStr = "זימון פגישה"
                            End If
                            ToTextBox = AccountCbm.Text
                            If oai.TatFlag = True Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myMI.CreationTime.Date, "dd/MM/yyyy"))

                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myMI.CreationTime.Date, "dd/MM/yyyy"))

                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, SubjectStr, ToTextBox, AccountCbm.Text, 0, Format(myMI.CreationTime.Date, "dd/MM/yyyy"))

                            End If

                            If oai.isSAVEDMIS Then
                                Try
                                    If Not myMI.Subject Is Nothing Then
                                        If Not IsDBNull(myMI.Subject) Then
                                            If myMI.Subject.ToString <> "" Then
                                                Descrtxt.Text = myMI.Subject.ToString
                                                myMI.Subject = "SAVEDMIS - " + myMI.Subject.ToString
                                            End If

                                        Else
                                            myMI.Subject = "SAVEDMIS"
                                        End If
                                    Else
                                        myMI.Subject = "SAVEDMIS"
                                    End If
                                    ' The meeting request is saved with its new subject, and any
                                    ' error is swallowed like in the other branches.
                                    myMI.Save()
                                Catch ex As Exception
                                End Try
                            End If

                        End If
                    End If
                Next
                ' Only the local references are dropped here; the COM objects are not released.
                olSelection = Nothing
                ' Clearing the wrapper reference happens only when the loop completes. The Catch
                ' path below leaves it set.
                MyItem = Nothing
            Catch ex As Exception
                ' An exception stops all remaining selected items, and the form stays open. Items
                ' already filed or marked stay so.
                MsgBox(Err.Description)
                ' Leaving here skips the success message. The user sees only the error text, and
                ' the form stays open.
                Me.Cursor = savedCursor
                Exit Sub
            End Try

        End If   ''end of use selected item

        ' The cursor is restored and the success message is shown whenever execution gets here.
        Me.Cursor = savedCursor
        ' Every path that reaches here shows the message. That includes the selection path when
        ' every item was skipped, such as DocumentItems without attachments or classes with no
        ' matching branch.
        Try
            MsgBox("פעולה הסתיימה בהצלחה", MsgBoxStyle.OkOnly, "משפטית")
            ' The form closes only after the user dismisses the message box.
            Me.Close()
        Catch ex As Exception
            ' A failure while closing is reported with this fixed prefix and the error
            ' description, and the form is left as it is.
            MsgBox("Botton1 - me.close " + Err.Description)
        End Try

    End Sub

End Class
