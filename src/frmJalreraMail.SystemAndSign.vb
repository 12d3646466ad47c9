' Handles the form's selection lists, the switch to another system, the sub-subject lists in the
' attachment grid, and the save-and-sign action for a selected mail item. Changing the system
' reloads the account list and fetches the document-type and subject recordsets through
' oai.GetRecordsetToForm. Choosing a subject in a grid row refills that row's sub-subject cell,
' and rowTemp and subjTemp remember the last row and subject. Saving passes the mail item and each
' checked attachment to DocData.SaveFileInJalrera. PDFs are also signed through fixed file names
' in oai.SignFolder and saved again. Option Compare Text makes every = and <> string comparison
' here case-insensitive.
Option Compare Text

Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO


Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the customer, file and tat lists and the file text. Each combo box is unbound before
    ''' Items.Clear, because WinForms does not allow Items to be changed while DataSource is set.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Custcmb.DataSource = Nothing
        Custcmb.Items.Clear()
        Filecmb.DataSource = Nothing
        Filecmb.Items.Clear()
        FileBimshTB.Text = ""

        tatcmb.DataSource = Nothing
        tatcmb.Items.Clear()

        searchPos.Checked = False
    End Sub

    Private Sub DocTypecmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocTypecmb.SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Reloads the account list for the system chosen in cbSystem. This happens only when the
    ''' chosen value differs from oai.currSys or when changedatabase asks for a reload. Every step
    ''' runs inside Try blocks with empty or message-only Catch, so a failure can leave some lists
    ''' refreshed and others not.
    ''' </summary>
    Private Sub changeSystemFile()


        ' icurrAcc starts at 0, so when no record matches oai.currAccountNo the first account is
        ' selected. iRecNo is the zero-based position of the record being read.
        Dim icurrAcc As Integer
        Dim doChanged As Boolean = False
        Dim iRecNo As Integer
        Try
            ' A missing value, for example while the list is still being bound, ends the method
            ' with nothing changed.
            If cbSystem.SelectedValue Is Nothing Then
                Exit Sub
            End If

            If Not IsDBNull(cbSystem.SelectedValue.ToString) Then
                ' The comparison ignores case, so "abc" and "ABC" count as the same system.
                ' changedatabase forces one reload even for the same system and is reset at once,
                ' so it acts only once.
                If cbSystem.SelectedValue.ToString <> oai.currSys Or changedatabase Then
                    changedatabase = False
                    doChanged = True
                End If
            Else
                Exit Sub
            End If

            If doChanged Then
                ' The new system is stored first. The customer and file lists are then emptied so
                ' no entries from the previous system remain.
                oai.currSys = cbSystem.SelectedValue.ToString
                Custcmb.DataSource = Nothing
                Custcmb.Items.Clear()
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()

                Try

                    Try

                        AccountCbm.DataSource = Nothing
                        AccountCbm.Items.Clear()

                        ' Each ArrayRec5 stores the account name in v1 and the account number in
                        ' v3, which the binding below uses for display and value.
                        arrAccount = New ArrayList

                        ' If this call throws, the exception is shown and accountRs keeps its
                        ' earlier value. The next block then reads that value or fails inside its
                        ' own Try.
                        accountRs = oai.GetRecordsetToForm("", "AccountCmb", 1, "", "", False)
                    Catch ex As Exception
                        MsgBox(ex.Message & " - changeSystemFile")
                    End Try
                    Try
                        ' Worked example: records with Account_No "10", "20" and "30" and
                        ' currAccountNo "20" give icurrAcc = 1, so the second entry is selected.
                        ' An empty recordset leaves the account list unbound and empty.
                        If accountRs.EOF = False Then
                            accountRs.MoveFirst()
                            Do While accountRs.EOF = False
                                arrAccount.Add(New ArrayRec5(accountRs.Fields!Name_009.Value.ToString, "", accountRs.Fields!Account_No.Value.ToString, "", ""))

                                If accountRs.Fields!Account_No.Value.ToString = oai.currAccountNo Then
                                    icurrAcc = iRecNo
                                End If
                                iRecNo += 1
                                accountRs.MoveNext()
                            Loop
                            ' The data source is set before the display and value members, and
                            ' SelectedIndex is set last, so the index points into the bound list.
                            AccountCbm.DataSource = arrAccount
                            AccountCbm.DisplayMember = "v1"
                            AccountCbm.ValueMember = "v3"

                            AccountCbm.SelectedIndex = icurrAcc


                        End If
                        ' The recordset is closed and released whether or not it had rows. If it
                        ' is Nothing, the empty Catch absorbs the error.
                        accountRs.Close()
                        accountRs = Nothing

                    Catch ex As Exception

                    End Try

                    Try

                        ' The document-type and subject recordsets are loaded for the new system
                        ' here but are not bound in this method: their lists are emptied, and fill
                        ' from them on their next focus.
                        RsType = oai.GetRecordsetToForm("", "DocTypecmb", 0, "", "", False)
                        RsSubj = oai.GetRecordsetToForm("", "Subjectcmb", 0, "", "", False)
                        DocTypecmb.Items.Clear()
                        arrSubSubj = New ArrayList

                    Catch ex As Exception

                    End Try

                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' WinForms reuses one editing control for the combo cells of a grid. The SelectedIndexChanged
    ''' handler is therefore attached only while column 3, the subject column read later as
    ''' SubjectDoc, is being edited.
    ''' </summary>
    Private Sub AttchDataGrid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles AttchDataGrid.EditingControlShowing
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            If AttchDataGrid.CurrentCell.ColumnIndex = 3 Then
                Dim editCombo As ComboBox = TryCast(e.Control, ComboBox)
                If editCombo IsNot Nothing Then
                    ' The handler is removed before it is added, so repeated edits of column 3
                    ' never leave the same handler attached twice. Otherwise it would fire several
                    ' times per change.
                    RemoveHandler editCombo.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
                    AddHandler editCombo.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
                End If
            Else
                ' The same control edits the other combo columns, where it must not keep the
                ' handler.
                RemoveHandler DirectCast(e.Control, ComboBox).SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills the sub-subject cell (column 4) of the current row from the TatSbjcmb recordset,
    ''' filtered by the chosen subject value. rowTemp and subjTemp keep the last row and subject, so
    ''' the list reloads only when either one changes. Example: row 2 with subject "A" loads; a
    ''' second event on row 2 with "A" does nothing; row 3 with "A" loads again because the row
    ''' differs.
    ''' </summary>
    Private Sub comboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim editCombo As ComboBox = TryCast(sender, ComboBox)
        Dim iRec As Long = AttchDataGrid.CurrentRow.Index

        Dim isSubjChng As Boolean = False
        ' An index of -1 comes from a cleared selection and changes nothing.
        If editCombo.SelectedIndex > -1 Then
            Try
                ' Any exception while reading the selected value is absorbed, and isSubjChng stays
                ' False, so no reload follows.
                If iRec <> rowTemp Then
                    isSubjChng = True
                    rowTemp = CInt(iRec)
                    subjTemp = CStr(editCombo.SelectedValue)
                Else
                    ' Under Option Compare Text this comparison ignores case, so a value differing
                    ' only in case is not treated as a new subject.
                    If subjTemp <> editCombo.SelectedValue Then
                        isSubjChng = True
                        subjTemp = CStr(editCombo.SelectedValue)
                    End If
                End If
            Catch ex As Exception

            End Try
            If isSubjChng Then
                Dim subSubjectCell As DataGridViewComboBoxCell = DirectCast(AttchDataGrid.Rows(iRec).Cells(4), DataGridViewComboBoxCell)
                Try


                    colsubsubj.DataSource = Nothing
                    ' Clearing the column's items would clear every row's list, so only shared items are.
                    If colsubsubj.Items.Count > 0 Then colsubsubj.Items.Clear()
                    ' Only this row's cell is cleared, so other rows keep the sub-subject lists
                    ' they loaded for their own subjects.
                    subSubjectCell.Items.Clear()
                    RsSubSubj = New ADODB.Recordset
                    ' subjTemp is passed as the filter argument. The returned recordset replaces
                    ' the one created on the line above.
                    RsSubSubj = oai.GetRecordsetToForm("", "TatSbjcmb", 0, subjTemp, "", False)
                    If RsSubSubj.EOF = False Then
                        RsSubSubj.MoveFirst()
                        Do While RsSubSubj.EOF = False

                            ' Only SubDescription text is added, so the cell's value is that text.
                            ' The save action later reads it from Cells(4) as TatSbjDoc.
                            subSubjectCell.Items.Add(RsSubSubj.Fields!SubDescription.Value.ToString)
                            RsSubSubj.MoveNext()
                        Loop
                        ' The recordset is left at its first record after the list is filled.
                        RsSubSubj.MoveFirst()
                    End If
                Catch exp As Exception
                    MsgBox(exp.Message & "  - " & "Subjectcmb_SelectedIndexChanged")
                End Try

            End If
        End If

    End Sub


    ''' <summary>
    ''' Saves and signs only when exactly one mail item is selected (numSelectedMails = 1 and
    ''' itemType = 1). ImportMailBtn saves nothing in its branch. ImportAttchBtn saves the checked
    ''' attachments. The remaining choice saves the whole message as "msg" and then the checked
    ''' attachments. For any other selection nothing is saved, yet the completion message still
    ''' shows and the form closes.
    ''' </summary>
    Private Sub BtnSaveandSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveandSign.Click

        ' DocData is given oai before any call to DocData.SaveFileInJalrera.
        DocData.oai = oai

        ' When a worker is chosen in cbMsgWorker, a notice is shown and the save goes on.
        If cbMsgWorker.Visible And cbMsgWorker.SelectedIndex <> -1 Then
            MsgBox("לא תשלח הודעה לעובד אחראי על חתימת המסמך")
        End If
        ' The cursor is restored on every return path below, including the early exits after
        ' failed field checks.
        Dim savedCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor


        Try
            ' EfunDocNo is cleared on each click, so a number from an earlier click does not carry
            ' over. It is filled only when oai.isEfunDocTik is set and ComboBox1 has a selection;
            ' any error leaves it cleared.
            DocData.EfunDocNo = ""
            If oai.isEfunDocTik And ComboBox1.SelectedIndex <> -1 Then
                DocData.EfunDocNo = ComboBox1.SelectedValue.ToString
            End If
        Catch ex As Exception

        End Try

        Try
            ' A failure here is shown as a message, but the save still goes on.
            oai.Setdcfn2()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If numSelectedMails = 1 And itemType = 1 Then 'item

            DocData.mailItemDD = oMI
            DocData.itemType = 1
            If ImportMailBtn.Checked Then

            ElseIf ImportAttchBtn.Checked Then

                Dim DocTypeDoc As String
                Dim DescriptionDoc As String
                Dim TypeDoc As String
                Dim SubjectDoc As String
                Dim ToTextBox As String
                Dim TatSbjDoc As String
                Dim iAttCnt As Integer

                ' The grid rows must pass CheckMustFieldsGrid. Otherwise nothing is saved and the
                ' form stays open.
                If Not CheckMustFieldsGrid() Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If
                ' Any exception inside this loop ends it and skips the remaining attachments with
                ' its message, and the form stays open.
                Try
                    ' Grid rows are zero-based and Outlook attachments are one-based, so row
                    ' iAttCnt pairs with Attachments.Item(iAttCnt + 1). For example, the third row
                    ' (iAttCnt = 2) is attachment 3. The grid must list the attachments in the
                    ' same order, with at least as many rows.
                    For iAttCnt = 0 To oMI.Attachments.Count - 1

                        DocTypeDoc = ""
                        DescriptionDoc = ""
                        SubjectDoc = ""
                        ToTextBox = ""
                        TatSbjDoc = ""
                        ' Column 0 is the row's check box, and only checked rows are saved.
                        If AttchDataGrid.Rows(iAttCnt).Cells(0).Value = True Then
                            '' go over all chars from end to start and when reach . get the file type
                            Dim i As Integer
                            ' Scans from the end, so only the text after the last dot counts. For
                            ' example, "scan.v2.pdf" gives "pdf". A name with no dot leaves TypeDoc
                            ' as "", and a name ending in a dot also gives "".
                            For i = oMI.Attachments.Item(iAttCnt + 1).FileName.Length - 1 To 0 Step -1

                                TypeDoc = ""
                                If oMI.Attachments.Item(iAttCnt + 1).FileName.Substring(i, 1) = "." Then
                                    TypeDoc = oMI.Attachments.Item(iAttCnt + 1).FileName.Substring(i + 1, oMI.Attachments.Item(iAttCnt + 1).FileName.Length - 1 - i)
                                    Exit For
                                End If
                            Next
                            ' Each field takes the row's own cell when it has a value and the
                            ' form-level control otherwise. Column 2 is the document type, 3 the
                            ' subject (its displayed text), 4 the sub-subject, 5 the recipient
                            ' text and 6 the description.
                            If AttchDataGrid.Rows(iAttCnt).Cells(2).Value <> Nothing Then
                                DocTypeDoc = AttchDataGrid.Rows(iAttCnt).Cells(2).Value.ToString
                            Else
                                DocTypeDoc = DocTypecmb.Text
                            End If
                            If AttchDataGrid.Rows(iAttCnt).Cells(3).Value <> Nothing Then
                                SubjectDoc = AttchDataGrid.Rows(iAttCnt).Cells(3).FormattedValue.ToString
                            Else
                                SubjectDoc = Subjectcmb.Text
                            End If
                            If AttchDataGrid.Rows(iAttCnt).Cells(4).Value <> Nothing Then
                                TatSbjDoc = AttchDataGrid.Rows(iAttCnt).Cells(4).Value.ToString
                            Else
                                TatSbjDoc = TatSbjcmb.Text
                            End If

                            ' The description is chosen in order: the row's column 6, then the
                            ' file name in column 1 when cbFileName is checked, then Descrtxt.
                            If AttchDataGrid.Rows(iAttCnt).Cells(6).Value <> Nothing Then
                                DescriptionDoc = AttchDataGrid.Rows(iAttCnt).Cells(6).Value.ToString
                            ElseIf cbFileName.Checked Then
                                DescriptionDoc = AttchDataGrid.Rows(iAttCnt).Cells(1).Value.ToString
                            Else
                                DescriptionDoc = Descrtxt.Text
                            End If
                            If AttchDataGrid.Rows(iAttCnt).Cells(5).Value <> Nothing Then
                                ToTextBox = AttchDataGrid.Rows(iAttCnt).Cells(5).Value.ToString
                            Else
                                ToTextBox = txttobox.Text

                            End If

                            ' With oai.TatFlag set and a tatcmb selection, the second argument is
                            ' tatcmb's value instead of Filecmb's. In every other case Filecmb's
                            ' value is used.
                            If oai.TatFlag Then

                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.toSign = True

                                    ' The attachment is first saved with its own extension. A PDF
                                    ' is then also signed and saved a second time as "sgn" with
                                    ' the same row values and attachment index.
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                    If TypeDoc.ToLower = "pdf" Then
                                        ' itemType 15 applies only to the signing and "sgn" save
                                        ' of this attachment. It is set back to 1 afterwards so
                                        ' the next attachment is saved as an item again.
                                        DocData.itemType = 15
                                        Try
                                            ' The same two file names are used for every PDF, so
                                            ' files left by an earlier attachment are deleted
                                            ' first. A failed delete is ignored.
                                            If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                                System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                                System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        ' SignPDF reads pdftosign.pdf and writes pdftosign.sgn. If
                                        ' signing fails, a message naming the description is
                                        ' shown, and only the unsigned save remains for this
                                        ' attachment.
                                        oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                        Dim oCon As New ConvertToSign
                                        Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                        If bsigned = False Then
                                            MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                        Else

                                            DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                        End If
                                        DocData.itemType = 1
                                    End If
                                Else
                                    ' Same steps as the branch above, with tatcmb's value passed
                                    ' in place of Filecmb's.
                                    DocData.toSign = True
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)

                                    If TypeDoc.ToLower = "pdf" Then
                                        DocData.itemType = 15
                                        Try
                                            If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                                System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                                System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                        Dim oCon As New ConvertToSign
                                        Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                        If bsigned = False Then
                                            MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                        Else

                                            DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                        End If
                                        DocData.itemType = 1
                                    End If

                                End If
                            Else

                                ' Without oai.TatFlag, tatcmb is not consulted and Filecmb's value
                                ' is used for both saves.
                                DocData.toSign = True
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                If TypeDoc.ToLower = "pdf" Then
                                    DocData.itemType = 15
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                    Dim oCon As New ConvertToSign
                                    Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                    If bsigned = False Then
                                        MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                    Else

                                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                    End If
                                    DocData.itemType = 1
                                End If

                            End If
                        End If
                    Next
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try


            Else


#Region "saving Msg Into jalrera"
                Dim DocTypeDoc As String
                Dim DescriptionDoc As String
                Dim TypeDoc As String
                Dim SubjectDoc As String
                Dim ToTextBox As String
                Dim TatSbjDoc As String
                Dim iAttCnt As Integer

                ' The whole-message path checks the form fields through SetCheckMustFields(2) as
                ' well as the grid. The attachment-only path checks just the grid.
                If Not SetCheckMustFields(2) Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If

                If Not CheckMustFieldsGrid() Then
                    Me.Cursor = savedCursor
                    Exit Sub
                End If

                ' The message itself is saved first, as "msg" with attachment index 0. It uses
                ' only the form-level fields, never grid values.
                If oai.TatFlag Then

                    If tatcmb.SelectedIndex = -1 Then
                        DocData.toSign = True
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    Else
                        DocData.toSign = True
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    End If
                Else

                    DocData.toSign = True
                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)

                End If

                ' The message is already stored when this loop runs. An exception stops the
                ' remaining attachments, shows its message and keeps the form open.
                Try
                ' Each checked attachment goes through the same steps as in the attachment-only
                ' branch: extension from the last dot, row values with form fallbacks, a plain
                ' save, and for PDFs a signed "sgn" save.
                For iAttCnt = 0 To oMI.Attachments.Count - 1

                    DocTypeDoc = ""
                    DescriptionDoc = ""
                    SubjectDoc = ""
                    ToTextBox = ""
                    TatSbjDoc = ""
                    If AttchDataGrid.Rows(iAttCnt).Cells(0).Value = True Then
                        '' go over all chars from end to start and when reach . get the file type
                        Dim i As Integer
                        For i = oMI.Attachments.Item(iAttCnt + 1).FileName.Length - 1 To 0 Step -1

                            TypeDoc = ""
                            If oMI.Attachments.Item(iAttCnt + 1).FileName.Substring(i, 1) = "." Then
                                TypeDoc = oMI.Attachments.Item(iAttCnt + 1).FileName.Substring(i + 1, oMI.Attachments.Item(iAttCnt + 1).FileName.Length - 1 - i)
                                Exit For
                            End If
                        Next
                        If AttchDataGrid.Rows(iAttCnt).Cells(2).Value <> Nothing Then
                            DocTypeDoc = AttchDataGrid.Rows(iAttCnt).Cells(2).Value.ToString
                        Else
                            DocTypeDoc = DocTypecmb.Text
                        End If
                        If AttchDataGrid.Rows(iAttCnt).Cells(3).Value <> Nothing Then
                            SubjectDoc = AttchDataGrid.Rows(iAttCnt).Cells(3).FormattedValue.ToString
                        Else
                            SubjectDoc = Subjectcmb.Text
                        End If
                        If AttchDataGrid.Rows(iAttCnt).Cells(4).Value <> Nothing Then
                            TatSbjDoc = AttchDataGrid.Rows(iAttCnt).Cells(4).Value.ToString
                        Else
                            TatSbjDoc = TatSbjcmb.Text
                        End If

                        If AttchDataGrid.Rows(iAttCnt).Cells(6).Value <> Nothing Then
                            DescriptionDoc = AttchDataGrid.Rows(iAttCnt).Cells(6).Value.ToString
                        ElseIf cbFileName.Checked Then
                            DescriptionDoc = AttchDataGrid.Rows(iAttCnt).Cells(1).Value.ToString
                        Else
                            DescriptionDoc = Descrtxt.Text
                        End If
                        If AttchDataGrid.Rows(iAttCnt).Cells(5).Value <> Nothing Then
                            ToTextBox = AttchDataGrid.Rows(iAttCnt).Cells(5).Value.ToString
                        Else
                            ToTextBox = txttobox.Text

                        End If
                        ' The same TatFlag and tatcmb choice of second argument applies to the
                        ' attachments as to the message above.
                        If oai.TatFlag Then

                            If tatcmb.SelectedIndex = -1 Then
                                DocData.toSign = True
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                If TypeDoc.ToLower = "pdf" Then
                                    DocData.itemType = 15
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                    Dim oCon As New ConvertToSign
                                    Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                    If bsigned = False Then
                                        MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                    Else

                                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                    End If
                                    DocData.itemType = 1
                                End If
                            Else
                                DocData.toSign = True
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                If TypeDoc.ToLower = "pdf" Then
                                    DocData.itemType = 15
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                            System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                    Dim oCon As New ConvertToSign
                                    Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                    If bsigned = False Then
                                        MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                    Else

                                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                    End If
                                    DocData.itemType = 1
                                End If


                            End If

                        Else

                            DocData.toSign = True
                            DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                            If TypeDoc.ToLower = "pdf" Then
                                DocData.itemType = 15
                                Try
                                    If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") Then
                                        System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
                                    End If
                                Catch ex As Exception

                                End Try
                                Try
                                    If System.IO.File.Exists(oai.SignFolder & "\pdftosign.sgn") Then
                                        System.IO.File.Delete(oai.SignFolder & "\pdftosign.sgn")
                                    End If
                                Catch ex As Exception

                                End Try
                                oMI.Attachments.Item(iAttCnt + 1).SaveAsFile(oai.SignFolder & "\pdftosign.pdf")
                                Dim oCon As New ConvertToSign
                                Dim bsigned As Boolean = oCon.SignPDF("111", oai.SignFolder & "\pdftosign.pdf", oai.SignFolder & "\pdftosign.sgn", "pdftosign", "pdf")
                                If bsigned = False Then
                                    MsgBox(DescriptionDoc + " לא מצליח להחתם")
                                Else

                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "sgn", DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, iAttCnt + 1, Date_18msk.Text)
                                End If
                                DocData.itemType = 1
                            End If


                        End If

                    End If
                Next
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try


#End Region
            End If

            ' Runs after any of the three import choices. It marks the mail item by adding
            ' "SAVEDMIS - " to the front of its subject, and the original subject is copied into
            ' Descrtxt. A missing subject becomes just the prefix, and any error here is ignored.
            If oai.isSAVEDMIS Then

                Try


                    If Not oMI.Subject Is Nothing Then
                        If Not IsDBNull(oMI.Subject) Then
                            If oMI.ToString <> "" Then
                                Descrtxt.Text = oMI.Subject.ToString
                                oMI.Subject = "SAVEDMIS - " & oMI.Subject.ToString
                            End If

                        Else
                            oMI.Subject = "SAVEDMIS - "

                        End If
                    Else
                        oMI.Subject = "SAVEDMIS - "

                    End If
                    ' Save writes the changed subject back to the mail item.
                    oMI.Save()
                Catch ex As Exception

                End Try
            End If
        End If
        ' Reached whenever no earlier exit was taken. A PDF that failed to sign has already shown
        ' its own message and does not stop the completion message or the closing of the form.
        Me.Cursor = savedCursor
        Try

            MsgBox("פעולה הסתיימה בהצלחה", MsgBoxStyle.OkOnly, "משפטית")
            Me.Close()
        Catch ex As System.Exception
            MsgBox("Botton1 - me.close " & Err.Description)
        End Try

    End Sub

End Class
