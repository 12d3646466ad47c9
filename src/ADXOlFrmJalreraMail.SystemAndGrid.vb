' Handles part of a mail form's controls: a reset button, reloading system-dependent lists, the
' message-worker list, and dependent subject lists in the attachment grid. changeSystemFile
' compares the chosen system with oai.currSys and reloads only on a change. The grid handlers
' attach one SelectedIndexChanged handler to the combo editor of column 3. That handler uses
' rowTemp and subjTemp, shared across calls, to refill only the current row's column 4 list.
' Option Compare Text makes the string comparisons here case-insensitive.
Option Compare Text

Partial Public Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Each combo's DataSource is set to Nothing before Items.Clear, because WinForms rejects
    ''' changing the Items of a data-bound combo.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Custcmb.DataSource = Nothing
        Custcmb.Items.Clear()
        Filecmb.DataSource = Nothing
        Filecmb.Items.Clear()
        FileBimshTB.Text = ""
        tatcmb.DataSource = Nothing
        tatcmb.Items.Clear()
        searchPos.Checked = False
    End Sub


    ''' <summary>
    ''' Reloads accounts and the document type and subject recordsets only when the chosen system
    ''' differs from oai.currSys or changedatabase forces it. Only a failed account fetch is shown;
    ''' a failed step leaves the lists partly reloaded.
    ''' </summary>
    Private Sub changeSystemFile()
        Dim currentSysIndex As Integer
        Dim changeSys As Boolean = False
        Try
            ' With no system selected, nothing is reloaded and oai.currSys keeps its value.
            If cbSystem.SelectedValue Is Nothing Then Exit Sub

            If Not IsDBNull(cbSystem.SelectedValue.ToString()) Then
                ' Or evaluates both sides. changedatabase is a one-shot flag that is reset once it
                ' has forced a reload. Because of Option Compare Text, system values differing
                ' only in letter case count as the same system.
                If cbSystem.SelectedValue.ToString <> oai.currSys Or changedatabase Then
                    changedatabase = False
                    changeSys = True

                End If
            End If

            If changeSys <> False Then

                ' oai.currSys is stored before any fetch, so a later failure still records the
                ' system as current. Another call then reloads only if the selection changes again
                ' or changedatabase is set.
                oai.currSys = cbSystem.SelectedValue.ToString()
                Custcmb.DataSource = Nothing
                Custcmb.Items.Clear()
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()
                Try

                    Try
                        AccountCbm.DataSource = Nothing
                        AccountCbm.Items.Clear()
                        arrAccount = New ArrayList
                        accountRs = oai.GetRecordsetToForm("", "AccountCmb", 1, "", "", False)
                    Catch ex As Exception
                        MsgBox(ex.Message & " - changeSystemFile")
                    End Try

                    Try
                        If accountRs.EOF = False Then
                            accountRs.MoveFirst()
                            ' i is the row's position in arrAccount, so currentSysIndex becomes
                            ' the index of the row whose Account_No equals oai.currAccountNo. With
                            ' rows A1, A2, A3 and currAccountNo A2 it is 1. If no row matches, it
                            ' stays 0 and the first account is selected.
                            Dim i As Integer = 0
                            While Not accountRs.EOF
                                arrAccount.Add(New ArrayRec5(accountRs.Fields("Name_009").Value.ToString(), "", accountRs.Fields("Account_No").Value.ToString(), "", ""))
                                If accountRs.Fields("Account_No").Value.ToString = oai.currAccountNo Then
                                    currentSysIndex = i
                                End If
                                i += 1
                                accountRs.MoveNext()
                            End While

                            ' Binding happens after the loop, so the combo receives the complete
                            ' list in one step.
                            AccountCbm.DataSource = arrAccount
                            AccountCbm.DisplayMember = "v1"
                            AccountCbm.ValueMember = "v3"
                            AccountCbm.SelectedIndex = currentSysIndex
                        End If
                        ' The recordset is closed whether or not it had rows. With no rows,
                        ' AccountCbm stays unbound and empty.
                        accountRs.Close()
                        accountRs = Nothing
                    Catch ex As Exception

                    End Try
                    Try
                        RsType = oai.GetRecordsetToForm("", "DocTypecmb", 0, "", "", False)
                        RsSubj = oai.GetRecordsetToForm("", "Subjectcmb", 0, "", "", False)
                        ' Their lists fill from these on their next focus.
                        DocTypecmb.Items.Clear()
                        ' arrSubSubj is replaced so sub-subject entries from the previous system
                        ' are not reused.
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
    ''' Fills cbMsgWorker with all workers and preselects accountNo, as the dialog does.
    ''' </summary>
    Public Sub SetWorkerToSendMsg(ByVal accountNo As String)
        ' Filling and preselection are delegated entirely to oai, using this form's cbMsgWorker.
        oai.SetWorkerToSendMsg(cbMsgWorker, accountNo)
    End Sub

    Private Sub AttchDataGrid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles AttchDataGrid.EditingControlShowing
        Dim comboBox As ComboBox
        ' Only column 3's combo editor drives the sub-subject list.
        If Not (TypeOf e.Control Is DataGridViewComboBoxEditingControl) OrElse AttchDataGrid.CurrentCell.ColumnIndex <> 3 Then
            ' The editing control is shared by the combo columns, so one shown for another column
            ' must not keep the handler.
            If TypeOf e.Control Is ComboBox Then RemoveHandler DirectCast(e.Control, ComboBox).SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
            Exit Sub
        End If
        comboBox = TryCast(e.Control, ComboBox)
        If comboBox IsNot Nothing Then
            ' Remove an existing event-handler, if present, to avoid 
            ' adding multiple handlers when the editing control is reused.
            RemoveHandler comboBox.SelectedIndexChanged, _
            New EventHandler(AddressOf comboBox_SelectedIndexChanged)

            ' Add the event handler. 
            AddHandler comboBox.SelectedIndexChanged, _
            New EventHandler(AddressOf comboBox_SelectedIndexChanged)
        End If
    End Sub

    Private Sub comboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim editCombo As ComboBox = TryCast(sender, ComboBox)
        ' rowTemp and subjTemp remember the last row and subject handled. Reselecting the same
        ' subject in the same row does no reload. Moving to another row always reloads, even for
        ' an equal subject.
        Dim iRec As Long = AttchDataGrid.CurrentRow.Index
        Dim subSubjectCell As DataGridViewComboBoxCell
        Dim isSubjChng As Boolean = False

        If editCombo.SelectedIndex > -1 Then
            Try
                If iRec <> rowTemp Then
                    isSubjChng = True
                    rowTemp = iRec
                    subjTemp = editCombo.SelectedValue
                ElseIf subjTemp <> editCombo.SelectedValue Then
                    isSubjChng = True
                    subjTemp = editCombo.SelectedValue
                End If

            Catch ex As Exception

            End Try
            If isSubjChng Then
                ' Column 4 of the edited row holds the sub-subjects belonging to the subject just
                ' chosen.
                subSubjectCell = AttchDataGrid.Rows(iRec).Cells(4)
                Try
                    colsubsubj.DataSource = Nothing
                    ' Clearing the column's items would clear every row's list, so only shared items are.
                    If colsubsubj.Items.Count > 0 Then colsubsubj.Items.Clear()
                    subSubjectCell.Items.Clear()

                    RsSubSubj = New ADODB.Recordset
                    ' subjTemp is passed as the filter, so only sub-subjects of the selected
                    ' subject are returned.
                    RsSubSubj = oai.GetRecordsetToForm("", "TatSbjcmb", 0, subjTemp, "", False)
                    If RsSubSubj.EOF = False Then
                        RsSubSubj.MoveFirst()
                        While RsSubSubj.EOF = False

                            ' The cell's items are the SubDescription texts, so the cell's value
                            ' is a description string.
                            subSubjectCell.Items.Add(RsSubSubj.Fields("SubDescription").Value.ToString)
                            RsSubSubj.MoveNext()
                        End While
                        ' The recordset is rewound so later readers of RsSubSubj start at its
                        ' first row.
                        RsSubSubj.MoveFirst()
                    End If

                Catch ex As Exception
                    ' Only failures while refilling the list are shown. Errors in the change check
                    ' are ignored, and isSubjChng then stays False.
                    MsgBox(ex.Message & "  - Subjectcmb_SelectedIndexChanged")
                End Try
            End If
        End If
    End Sub

End Class
