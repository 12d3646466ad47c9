' Handles the list-filling, option and validation events of the mail import form. Pressing Enter
' in the file search box or the sub-file box runs an oai query built from the typed text, the
' current captions and the selected file and customer. The result rows are bound as ArrayRec5
' items, with v3 as the value. Document types and subjects come from the already-open RsType and
' RsSubj recordsets the first time their combos get focus, and choosing a subject reloads the
' sub-subject list. Three import radio buttons switch each other off and set which grid and
' signing controls are usable, and CheckMustFieldsGrid checks the selections before import. Option
' Compare Text makes the string comparisons in this file, including the caption checks and the
' "True" cell test, ignore case.
Option Compare Text

Imports Microsoft.Office.Interop
Imports System.Drawing

Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Enter, searches the sub-files of the selected file and customer by the text typed in
    ''' tatcmb. lblSub's caption picks query code 1 for the name caption and 2 otherwise. The same
    ''' caption picks whether the list shows Description (v1) or FrmtFileNo (v2), and File_No (v3)
    ''' is the value. Any other key only replaces tatRs with a new Recordset.
    ''' </summary>
    Private Sub tatcmb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tatcmb.KeyDown
        tatRs = New ADODB.Recordset
        If e.KeyValue = Keys.Enter Then
            Try
                ' The combo is unbound first because Items.Clear throws on a data-bound ComboBox.
                tatcmb.DataSource = Nothing
                tatcmb.Items.Clear()
                arrSub = New ArrayList
                If lblSub.Text = "שם תת" Then
                    ' SelectedValue.ToString throws when no file or customer is selected. The
                    ' Catch reports it, and tatRs stays the fresh Recordset created above.
                    tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 1, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                Else 'מס תת
                    tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 2, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " oai - tatcmb_KeyDown")
            End Try

            ' A separate Try, so a failed query is reported again here: reading EOF on the
            ' unopened tatRs raises an ADO error that this Catch shows.
            Try
                ' An empty result leaves the combo unbound and empty, since it was cleared above.
                If Not tatRs.EOF Then
                    tatRs.MoveFirst()
                    While Not tatRs.EOF
                        arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", ""))
                        tatRs.MoveNext()
                    End While
                    tatcmb.DataSource = arrSub
                    If lblSub.Text = "שם תת" Then
                        tatcmb.DisplayMember = "v1"
                    Else 'מס תת
                        tatcmb.DisplayMember = "v2"
                    End If
                    tatcmb.ValueMember = "v3"
                    ' Picks the first match. For example, three rows give indexes 0 to 2, and the
                    ' first row's File_No becomes SelectedValue.
                    tatcmb.SelectedIndex = 0
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " tatRs.EOF" & " - tatcmb_KeyDown")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Attachments-only mode: when enabled and newly checked, it clears the other two modes,
    ''' enables the select-all and file-name boxes, and presets the file-name box from
    ''' oai.isDescription. It also shows the save-and-sign button and Label3. Unchecking the other
    ''' modes raises their handlers, but those act only when Checked is True, so the handlers do not
    ''' loop.
    ''' </summary>
    Private Sub ImportAttchBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAttchBtn.CheckedChanged
        If ImportAttchBtn.Enabled = True Then
            If ImportAttchBtn.Checked = True Then
                ImportMailBtn.Checked = False
                ImportBothBtn.Checked = False
                cbSelectAll.Enabled = True
                cbFileName.Enabled = True
                If oai.isDescription = True Then
                    cbFileName.Checked = True
                Else
                    cbFileName.Checked = False
                End If
                BtnSaveandSign.Visible = True
                Label3.Visible = True
                Button4.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mail-only mode turns off and disables both check boxes, unticks column 0 of the first
    ''' numOfRowInGrid grid rows and hides save-and-sign. Unlike the other two modes it has no
    ''' Enabled guard, and any error in these steps is swallowed without a message.
    ''' </summary>
    Private Sub ImportMailBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportMailBtn.CheckedChanged
        Try
            If ImportMailBtn.Checked = True Then
                ImportAttchBtn.Checked = False
                ImportBothBtn.Checked = False
                cbFileName.Checked = False
                cbSelectAll.Checked = False
                cbSelectAll.Enabled = False
                cbSelectAll.Checked = False
                cbFileName.Enabled = False
                cbFileName.Checked = False
                Button4.Enabled = True
                For i As Integer = 0 To numOfRowInGrid - 1
                    AttchDataGrid.Rows(i).Cells(0).Value = False
                Next i
                BtnSaveandSign.Visible = False
                Label3.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same setup as the attachments-only mode, applied when importing both mail and attachments.
    ''' </summary>
    Private Sub ImportBothBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportBothBtn.CheckedChanged
        If ImportBothBtn.Enabled = True Then
            If ImportBothBtn.Checked = True Then
                ImportMailBtn.Checked = False
                ImportAttchBtn.Checked = False
                cbSelectAll.Enabled = True
                cbFileName.Enabled = True
                If oai.isDescription = True Then
                    cbFileName.Checked = True
                Else
                    cbFileName.Checked = False
                End If
                BtnSaveandSign.Visible = True
                Label3.Visible = True

                Button4.Enabled = True
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing the form raises frmJalreraMail_Closing, which closes the oai connection.
        Me.Close()
    End Sub

    Private Sub DocTypecmb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocTypecmb.GotFocus
        Try
            ' RsType must already be open before the field first gets focus. The list is filled
            ' once a system, so a chosen type stays. The final MoveFirst leaves the cursor at the
            ' start for later readers.
            If DocTypecmb.Items.Count = 0 AndAlso Not RsType.EOF Then
                RsType.MoveFirst()
                While Not RsType.EOF
                    DocTypecmb.Items.Add(RsType.Fields("Description").Value.ToString)
                    RsType.MoveNext()
                End While
                RsType.MoveFirst()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "  - DocTypecmb_GotFocus")
        End Try

    End Sub

    Private Sub Subjectcmb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Subjectcmb.GotFocus
        Try
            ' Filled once a system, as the document types.
            If arrSubSubj.Count = 0 AndAlso Not RsSubj.EOF Then
                RsSubj.MoveFirst()
                While Not RsSubj.EOF
                    ' v3 holds TableCode, which becomes SelectedValue.
                    ' Subjectcmb_SelectedIndexChanged passes it on to load the sub-subjects, so the
                    ' members are set before binding chooses the first subject.
                    arrSubSubj.Add(New ArrayRec5(RsSubj.Fields("Description").Value.ToString, "", RsSubj.Fields("TableCode").Value.ToString, "", ""))
                    RsSubj.MoveNext()
                End While
                Subjectcmb.DisplayMember = "v1"
                Subjectcmb.ValueMember = "v3"
                Subjectcmb.DataSource = arrSubSubj
                RsSubj.MoveFirst()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "  - Subjectcmb")
        End Try

    End Sub

    ''' <summary>
    ''' Runs each time the subject changes, including when the binding in Subjectcmb_GotFocus
    ''' selects the first subject. It empties TatSbjcmb and refills it with SubDescription values
    ''' from a code 0 query keyed by the subject's TableCode. If SelectedValue is Nothing, ToString
    ''' throws, the message box reports it and the list stays empty.
    ''' </summary>
    Private Sub Subjectcmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Subjectcmb.SelectedIndexChanged
        Try
            TatSbjcmb.DataSource = Nothing
            TatSbjcmb.Items.Clear()
            TatSbjcmb.Text = ""
            RsSubSubj = New ADODB.Recordset
            RsSubSubj = oai.GetRecordsetToForm("", "TatSbjcmb", 0, Subjectcmb.SelectedValue.ToString, "", False)
            If Not RsSubSubj.EOF Then
                RsSubSubj.MoveFirst()
                While Not RsSubSubj.EOF
                    TatSbjcmb.Items.Add(RsSubSubj.Fields("SubDescription").Value.ToString)
                    RsSubSubj.MoveNext()
                End While
                ' Leaves RsSubSubj at its first row for later readers, as is done for RsType.
                RsSubSubj.MoveFirst()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "  - Subjectcmb_SelectedIndexChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a customer, file and employee are selected, at least one grid row is
    ''' ticked and every ticked row meets the required fields. A label drawn in red marks its field
    ''' as required. Checking stops at the first failure, and that failure's message is shown at
    ''' proc_exit.
    ''' </summary>
    Private Function CheckMustFieldsGrid() As Boolean
        Dim Tcnt As Integer = 0
        Dim ErrorStr As String = ""
        Dim haveAttach As Boolean
        haveAttach = False
        CheckMustFieldsGrid = True
        Try
            If Custcmb.SelectedIndex = -1 Then
                ErrorStr = "לא נבחר לקוח"
                CheckMustFieldsGrid = False
                GoTo proc_exit
            ElseIf Filecmb.SelectedIndex = -1 Then
                ErrorStr = "לא נבחר תיק"
                CheckMustFieldsGrid = False
                GoTo proc_exit
            ElseIf AccountCbm.SelectedIndex = -1 Then
                ErrorStr = "לא נבחר עובד"
                CheckMustFieldsGrid = False
                GoTo proc_exit
            End If
            ' Example: with rows 0 and 1, only row 1 ticked, lbltype red, row 1's column 2 empty
            ' and DocTypecmb unselected, row 0 is skipped. Row 1 sets haveAttach, then fails on
            ' the document type, and the function returns False.
            While Tcnt < numOfRowInGrid
                ' Because of Option Compare Text, any casing of "True" counts as ticked.
                If AttchDataGrid.Rows(Tcnt).Cells(0).Value.ToString = "True" Then
                    haveAttach = True
                    If lbltype.ForeColor.ToString = Color.Red.ToString Then
                        ' A row's own value overrides the form-wide field. Column 2 is doc type, 3
                        ' subject, 5 recipient/sender and 6 description, so a row with its own doc
                        ' type passes even when DocTypecmb is empty.
                        If AttchDataGrid.Rows(Tcnt).Cells(2).Value = Nothing Then
                            If DocTypecmb.SelectedIndex = -1 Then
                                ErrorStr = "לא נבחר סוג מסמך"
                                CheckMustFieldsGrid = False
                                GoTo proc_exit
                            End If
                        End If
                    End If
                    If lblsubj.ForeColor.ToString = Color.Red.ToString Then
                        ' As with column 2, a cell holding Nothing or an empty string counts as
                        ' empty under VB's Object comparison with Nothing.
                        If AttchDataGrid.Rows(Tcnt).Cells(3).Value = Nothing Then
                            If Subjectcmb.SelectedIndex = -1 Then
                                ErrorStr = "לא נבחר נושא מסמך"
                                CheckMustFieldsGrid = False
                                GoTo proc_exit
                            End If

                        End If
                    End If
                    If lbldescr.ForeColor.ToString = Color.Red.ToString Then
                        If AttchDataGrid.Rows(Tcnt).Cells(6).Value = Nothing Then
                            If Descrtxt.Text = "" Then
                                ErrorStr = "לא נבחר תאור"
                                CheckMustFieldsGrid = False
                                GoTo proc_exit
                            End If
                        End If
                    End If
                    If lblto.ForeColor.ToString = Color.Red.ToString Then
                        If AttchDataGrid.Rows(Tcnt).Cells(5).Value = Nothing Then
                            If txttobox.Text = "" Then
                                ErrorStr = "לא נבחר נמען/שולח"
                                CheckMustFieldsGrid = False
                                GoTo proc_exit
                            End If
                        End If
                    End If
                End If
                Tcnt = Tcnt + 1
            End While
            ' Reached only after every ticked row passes. No ticked row, including an empty grid,
            ' fails here.
            If haveAttach = False Then
                ErrorStr = "לא נבחר קובץ ליבוא"
                CheckMustFieldsGrid = False
                GoTo proc_exit
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " oai - frmJalreraMail_dataLoad - MastColors")
        End Try
proc_exit:
        ' ErrorStr stays empty on success and after a caught exception, so only a failed check
        ' shows this message.
        If ErrorStr <> "" Then
            MsgBox(ErrorStr, MsgBoxStyle.Critical, "חברה לדוגמה")
        End If
    End Function

    ''' <summary>
    ''' Ticks or unticks column 0 of the first numOfRowInGrid rows to match the box. Errors are
    ''' swallowed.
    ''' </summary>
    Private Sub cbSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectAll.CheckedChanged
        Dim Count As Integer
        Try
            If cbSelectAll.Checked Then
                Count = 0
                While Count < numOfRowInGrid
                    AttchDataGrid.Rows(Count).Cells(0).Value = True
                    Count = Count + 1
                End While
            Else
                Count = 0
                While Count < numOfRowInGrid
                    AttchDataGrid.Rows(Count).Cells(0).Value = False
                    Count = Count + 1
                End While
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On Enter, searches files by the typed text. Both the customer and file lists are cleared
    ''' first and searchPos is ticked, but only Filecmb is refilled here. Results carry Description,
    ''' FrmtFileNo and File_No as v1, v2 and v3.
    ''' </summary>
    Private Sub FileBimshTB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileBimshTB.KeyDown
        fileRs = New ADODB.Recordset
        If e.KeyValue = Keys.Enter Then
            searchPos.Checked = True
            Try
                Custcmb.DataSource = Nothing
                Custcmb.Items.Clear()
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()
                arrCust = New ArrayList
                arrFile = New ArrayList
                ' Label1's caption picks the search domain and lblFile's caption picks the mode.
                ' Together they give codes 3 to 8: civil 3/4, policy 5/6, claim 7/8. The last
                ' argument adds closed files while incCloseFile is checked.
                If Label1.Text = "תיק אזרחי" Then
                    If lblFile.Text = "שם תיק" Then
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 3, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 3, "", "", False)
                        End If
                    Else 'מס תיק
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 4, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 4, "", "", False)
                        End If
                    End If

                ElseIf Label1.Text = "מס פוליסה" Then 'מס פוליסה
                    If lblFile.Text = "שם תיק" Then
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 5, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 5, "", "", False)
                        End If
                    Else 'מס תיק
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 6, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 6, "", "", False)
                        End If
                    End If

                ElseIf Label1.Text = "מס תביעה" Then
                    If lblFile.Text = "שם תיק" Then
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 7, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 7, "", "", False)
                        End If
                    Else 'מס תיק
                        If incCloseFile.Checked Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 8, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 8, "", "", False)
                        End If
                    End If
                End If

            Catch ex As Exception
                MsgBox("FileBimshTB_KeyDown - 1 - " & ex.Message)
            End Try

            Try
                If Not fileRs.EOF Then
                    fileRs.MoveFirst()
                    While Not fileRs.EOF
                        arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", ""))
                        fileRs.MoveNext()
                    End While
                    Filecmb.DataSource = arrFile
                    If lblFile.Text = "שם תיק" Then
                        Filecmb.DisplayMember = "v1"
                    Else 'מס תיק
                        Filecmb.DisplayMember = "v2"
                    End If
                    Filecmb.ValueMember = "v3"
                    ' Setting -1 and then 0 makes the selection change even when binding already
                    ' chose index 0, so SelectedIndexChanged fires for the first file.
                    Filecmb.SelectedIndex = -1
                    Filecmb.SelectedIndex = 0
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " custRs.EOF" & " - Custcmb_KeyDown")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Resets the file search: empties both lists and the search text and unticks searchPos.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Custcmb.DataSource = Nothing
        Custcmb.Items.Clear()
        Filecmb.DataSource = Nothing
        Filecmb.Items.Clear()
        FileBimshTB.Text = ""
        searchPos.Checked = False
    End Sub

    ''' <summary>
    ''' Cycles the search domain from civil to policy to claim and back to civil;
    ''' FileBimshTB_KeyDown reads this caption to choose its query code. A caption outside these
    ''' three stays unchanged.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        If Label1.Text = "תיק אזרחי" Then
            Label1.Text = "מס פוליסה"
        ElseIf Label1.Text = "מס פוליסה" Then
            Label1.Text = "מס תביעה"
        ElseIf Label1.Text = "מס תביעה" Then
            Label1.Text = "תיק אזרחי"
        End If
    End Sub

    ''' <summary>
    ''' Toggles between name and number mode, and any other caption becomes the name caption.
    ''' FileBimshTB_KeyDown reads it for both the query code and the displayed member.
    ''' </summary>
    Private Sub lblFile_Click(sender As Object, e As EventArgs) Handles lblFile.Click
        If lblFile.Text = "שם תיק" Then
            lblFile.Text = "מס תיק"
        Else
            lblFile.Text = "שם תיק"
        End If
    End Sub

    ''' <summary>
    ''' Toggles the customer caption in the same way. Nothing in this file reads it.
    ''' </summary>
    Private Sub lblCust_Click(sender As Object, e As EventArgs) Handles lblCust.Click
        If lblCust.Text = "שם לקוח" Then
            lblCust.Text = "מס לקוח"
        Else
            lblCust.Text = "שם לקוח"
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one from Button2, so the oai connection is closed
    ''' whenever the form goes away.
    ''' </summary>
    Private Sub frmJalreraMail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        oai.closeConnection()
    End Sub

    Private Sub tatcmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tatcmb.SelectedIndexChanged

    End Sub
End Class
