' Validates required document fields on a mail-filing form, highlighting them in red or blocking
' the save, and drives linked customer, file and sub-file combo boxes from database lookups. Each
' lookup calls oai.GetRecordsetToForm with a mode picked from a label caption, passing the
' include-closed checkbox state as its last argument. The resulting rows are copied into ArrayRec5
' lists that become the combo's DataSource. Setting SelectedIndex to 0 on a bound combo raises the
' next handler, so a chosen customer loads its files, and a chosen file loads sub-files, a folder
' list and a message recipient. The searchPos checkbox reverses the chain: after a file search
' with no customer, picking a file loads its owning customer instead, and the flag stops that
' customer change from reloading the file list.
Option Compare Text
Option Strict Off
Option Explicit On
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports System.Drawing


Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------
    '   SetCheckMustFields
    '   Purpose:   set the form to check if fiels were inserted
    '   Input:     OperationType 1-Open Form,2-Save Form,3-Open Single Form
    '   Output:    bool value
    '----------------------------------------------------------------------------------
    Private Function SetCheckMustFields(ByVal OperationType As Integer) As Boolean
        ' Each failing check overwrites msgErr, so when several required fields are empty only the
        ' last check's message is shown.
        Dim msgErr As String = ""
        ' Starts as passing. Any unmet check, or any exception in the checks, turns it False.
        SetCheckMustFields = True
        Try
            ' Loads the settings into oai.dcfn that the checks below read. If it throws, the
            ' message is shown but the checks still run against whatever dcfn holds.
            oai.Setdcfn2()
        Catch ex As Exception
            MsgBox(ex.Message & " SetCheckMustFields - setdfn")
        End Try
        Try
            ' Each Must... setting follows the same pattern. On OperationType 1 its caption label
            ' turns red as a hint. On other types an empty control fails the check.
            If Not IsDBNull(oai.dcfn.Fields("MustDocType")) Then
                If oai.dcfn.Fields("MustDocType").Value.ToString <> "" Then
                    ' Under Option Strict Off the field text is converted to Boolean here, so
                    ' "True" or any nonzero number marks the field as required. Text that does not
                    ' convert throws into the outer Catch, which shows it and fails the check.
                    If oai.dcfn.Fields("MustDocType").Value.ToString Then
                        ' Opening the form only highlights labels. No value is tested because
                        ' nothing has been entered yet.
                        If OperationType = 1 Then
                            lbltype.ForeColor = Color.Red
                        Else
                            ' SelectedIndex -1 means the combo text matches no bound entry, so
                            ' typed text that was never picked from the list also fails.
                            If DocTypecmb.SelectedIndex = -1 Then
                                msgErr = "לא נבחר סוג מסמך"
                                SetCheckMustFields = False
                            End If
                        End If
                    End If
                End If
            End If

            If Not IsDBNull(oai.dcfn.Fields("MustSubject")) Then
                If oai.dcfn.Fields("MustSubject").Value.ToString <> "" Then
                    If oai.dcfn.Fields("MustSubject").Value.ToString Then
                        If OperationType = 1 Then
                            lblsubj.ForeColor = Color.Red
                        Else
                            If Subjectcmb.SelectedIndex = -1 Then
                                msgErr = "לא נבחר נושא מסמך"
                                SetCheckMustFields = False
                            End If
                        End If
                    End If
                End If
            End If


            If Not IsDBNull(oai.dcfn.Fields("MustSubsubject")) Then
                If oai.dcfn.Fields("MustSubsubject").Value.ToString <> "" Then
                    If oai.dcfn.Fields("MustSubsubject").Value.ToString Then
                        If OperationType = 1 Then
                            lblsubsubj.ForeColor = Color.Red
                        Else
                            If TatSbjcmb.SelectedIndex = -1 Then
                                msgErr = "לא נבחר תתנושא"
                                SetCheckMustFields = False
                            End If
                        End If
                    End If
                End If
            End If

            ' For the description and recipient fields, OperationType 5 neither highlights nor
            ' validates. Only 1 highlights, and every other type tests the text box.
            If Not IsDBNull(oai.dcfn.Fields("MustDescription")) Then
                If oai.dcfn.Fields("MustDescription").Value.ToString <> "" Then
                    If oai.dcfn.Fields("MustDescription").Value.ToString Then
                        If OperationType = 1 Then
                            lbldescr.ForeColor = Color.Red

                        ElseIf OperationType = 5 Then
                        Else
                            If Descrtxt.Text = "" Then
                                msgErr = "לא נבחר תאור"
                                SetCheckMustFields = False
                            End If
                        End If
                    End If
                End If
            End If
            If Not IsDBNull(oai.dcfn.Fields("MustOfficeName")) Then
                If oai.dcfn.Fields("MustOfficeName").Value.ToString <> "" Then
                    If oai.dcfn.Fields("MustOfficeName").Value.ToString Then
                        If OperationType = 1 Then
                            lblto.ForeColor = Color.Red
                        ElseIf OperationType = 5 Then

                        Else
                            If txttobox.Text = "" Then
                                msgErr = "לא נבחר נמען/שולח"
                                SetCheckMustFields = False
                            End If
                        End If
                    End If
                End If
            End If

            ' These three selections are required on every save whatever the settings say. For
            ' other operation types they are not checked.
            If OperationType = 2 Then
                If Custcmb.SelectedIndex = -1 Then
                    msgErr = "לא נבחר לקוח"
                    SetCheckMustFields = False
                End If
                If Filecmb.SelectedIndex = -1 Then
                    msgErr = "לא נבחר תיק"
                    SetCheckMustFields = False
                End If
                If AccountCbm.SelectedIndex = -1 Then
                    msgErr = "לא נבחר עובד"
                    SetCheckMustFields = False
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & " SetCheckMustFields")
            SetCheckMustFields = False
        End Try

        ' Only one critical box is shown, after all checks have run. An exception message was
        ' already shown by the Catch, and msgErr still reports any check that failed before the
        ' throw.
        If msgErr <> "" Then MsgBox(msgErr, MsgBoxStyle.Critical, "אלפא מערכות")
    End Function

    ''' <summary>
    ''' Swaps the sub-file caption between its two texts. Filecmb_SelectedIndexChanged compares this
    ''' caption to choose the tatcmb query mode and display member, so the swap takes effect on the
    ''' next file selection.
    ''' </summary>
    Private Sub lblSub_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSub.DoubleClick
        If lblSub.Text = "שם תת" Then
            lblSub.Text = "מס תת"
        Else
            lblSub.Text = "שם תת"
        End If

    End Sub

    ''' <summary>
    ''' On Enter, a customer already picked from the list just moves focus on. Otherwise the typed
    ''' text becomes a search, the matches are bound, and the first match is selected.
    ''' </summary>
    Private Sub Custcmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Custcmb.KeyDown

        ' Fresh and unopened. If the lookup below throws, the EOF test on this closed recordset
        ' raises an error in the second Try, which reports it and leaves the list empty.
        custRs = New ADODB.Recordset
        Dim errNum As Integer
        If e.KeyValue = Keys.Enter Then
            ' A new customer search ends any reverse file search. The selection made below must
            ' pass the Not searchPos guard in Custcmb_SelectedIndexChanged to load the customer's
            ' files.
            If searchPos.Checked Then searchPos.Checked = False
            ' Enter is pressed with a customer selected, so no search is needed.
            If Custcmb.SelectedIndex > -1 Then
                Filecmb.Focus()
            Else
                Try
                    ' errNum records the last step reached, so the error box shows where the
                    ' lookup failed, for example 6 when the include-closed query throws.
                    errNum = 1
                    Custcmb.DataSource = Nothing
                    errNum = 2
                    Custcmb.Items.Clear()
                    errNum = 3
                    arrCust = New ArrayList
                    errNum = 4
                    ' Caption text chooses the mode: 1 searches by the name caption, 2 otherwise.
                    ' incCloseFile only flips the last argument.
                    If lblCust.Text = "שם לקוח" Then
                        errNum = 5
                        If incCloseFile.Checked Then
                            errNum = 6
                            custRs = oai.GetRecordsetToForm(Custcmb.Text, "Custcmb", 1, "", "", True)
                            errNum = 7
                        Else
                            errNum = 8
                            custRs = oai.GetRecordsetToForm(Custcmb.Text, "Custcmb", 1, "", "", False)
                            errNum = 9
                        End If
                    Else
                        errNum = 10
                        If incCloseFile.Checked Then
                            errNum = 11
                            custRs = oai.GetRecordsetToForm(Custcmb.Text, "Custcmb", 2, "", "", True)
                            errNum = 12
                        Else
                            errNum = 13
                            custRs = oai.GetRecordsetToForm(Custcmb.Text, "Custcmb", 2, "", "", False)
                            errNum = 14
                        End If
                        errNum = 15
                    End If
                    errNum = 16
                Catch ex As Exception
                    MsgBox(ex.Message & "errnum = " & errNum & " -  oai - Custcmb_KeyDown")
                End Try
                Try
                    ' Zero matches leaves the combo unbound and empty, and focus stays here so the
                    ' user can retype.
                    If Not custRs.EOF Then
                        custRs.MoveFirst()
                        Do While Not custRs.EOF
                            arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", ""))
                            custRs.MoveNext()
                        Loop
                        ' Binding may select index 0 before ValueMember is set. The explicit -1
                        ' then 0 below makes the change handler run again with SelectedValue
                        ' already holding the v3 key.
                        Custcmb.DataSource = arrCust
                        If lblCust.Text = "שם לקוח" Then
                            Custcmb.DisplayMember = "v1"
                        Else
                            Custcmb.DisplayMember = "v2"
                        End If
                        Custcmb.ValueMember = "v3"
                        ' Selecting index 0 raises Custcmb_SelectedIndexChanged, which loads the
                        ' files for that customer before focus moves to Filecmb.
                        Custcmb.SelectedIndex = -1 ' שינוי
                        Custcmb.SelectedIndex = 0
                        Filecmb.Focus()

                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & " custRs.EOF - Custcmb_KeyDown")
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the file list for the chosen customer, whose key comes from SelectedValue (the v3
    ''' member). It is skipped during a reverse search, so a customer set from a chosen file does
    ''' not wipe that file list.
    ''' </summary>
    Private Sub Custcmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custcmb.SelectedIndexChanged
        ' Stays unopened when the guard below is false. It is only read inside the guarded block.
        fileRs = New ADODB.Recordset
        ' Empty text or index -1 means no bound customer, so Custcmb.SelectedValue cannot supply a
        ' key.
        If Not Custcmb.Text = "" And Custcmb.SelectedIndex >= 0 And Not searchPos.Checked Then
            Try
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()
                arrFile = New ArrayList
                ' File mode 1 or 2 follows the lblFile caption, the same way the customer search
                ' follows lblCust.
                If lblFile.Text = "שם תיק" Then
                    If incCloseFile.Checked Then
                        fileRs = oai.GetRecordsetToForm("", "Filecmb", 1, Custcmb.SelectedValue.ToString, "", True)

                    Else
                        fileRs = oai.GetRecordsetToForm("", "Filecmb", 1, Custcmb.SelectedValue.ToString, "", False)
                    End If
                Else
                    If incCloseFile.Checked Then
                        fileRs = oai.GetRecordsetToForm("", "Filecmb", 2, Custcmb.SelectedValue.ToString, "", True)

                    Else
                        fileRs = oai.GetRecordsetToForm("", "Filecmb", 2, Custcmb.SelectedValue.ToString, "", False)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " -  oai - Custcmb_SelectedIndexChanged")
            End Try
            Try
                If Not fileRs.EOF Then
                    fileRs.MoveFirst()
                    Do While Not fileRs.EOF
                        arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", ""))
                        fileRs.MoveNext()
                    Loop
                    ' Setting index 0 below raises Filecmb_SelectedIndexChanged, so picking a
                    ' customer loads the first file's sub-files, folders and recipient in one
                    ' chain.
                    Filecmb.DataSource = arrFile
                    If lblFile.Text = "שם תיק" Then
                        Filecmb.DisplayMember = "v1"
                    Else
                        Filecmb.DisplayMember = "v2"
                    End If
                    Filecmb.ValueMember = "v3"
                    ' Binding already chose index 0 before ValueMember was set, so -1 first makes
                    ' choosing the first file load its lists with its key.
                    Filecmb.SelectedIndex = -1
                    Filecmb.SelectedIndex = 0

                End If
            Catch ex As Exception
                MsgBox(ex.Message & " fileRs.EOF - Custcmb_SelectedIndexChanged")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Clicking the list re-runs the load even when the index does not change. Clicking the same
    ''' customer again refreshes its files.
    ''' </summary>
    Private Sub Custcmb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custcmb.Click
        Custcmb_SelectedIndexChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Clicking re-runs the file-selection handler, reloading its dependent lists for the current
    ''' file.
    ''' </summary>
    Private Sub Filecmb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Filecmb.Click
        Filecmb_SelectedIndexChanged(sender, e)
    End Sub
    ''' <summary>
    ''' On Enter, a file already chosen moves focus to the sub-file combo when oai.TatFlag is set,
    ''' or to the document type combo otherwise. Typed text becomes a file search.
    ''' </summary>
    Private Sub Filecmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Filecmb.KeyDown
        fileRs = New ADODB.Recordset
        If e.KeyValue = Keys.Enter Then
            ' A file picked from the list needs no search.
            If Filecmb.SelectedIndex > -1 Then
                If oai.TatFlag Then
                    tatcmb.Focus()
                Else
                    DocTypecmb.Focus()
                End If
            Else
                Try
                    ' With a customer chosen, the typed text is searched within that customer's
                    ' files using its v3 key.
                    If Not searchPos.Checked And Not Custcmb.SelectedIndex = -1 Then
                        Filecmb.DataSource = Nothing
                        Filecmb.Items.Clear()
                        arrFile = New ArrayList
                        If lblFile.Text = "שם תיק" Then
                            If incCloseFile.Checked Then
                                fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 1, Custcmb.SelectedValue.ToString, "", True)
                            Else
                                fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 1, Custcmb.SelectedValue.ToString, "", False)
                            End If
                        Else
                            If incCloseFile.Checked Then
                                fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 2, Custcmb.SelectedValue.ToString, "", True)
                            Else
                                fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 2, Custcmb.SelectedValue.ToString, "", False)
                            End If
                        End If
                    Else
                        ' Same query as the branch above. A reverse search still filters by the
                        ' customer that was loaded from a previously chosen file.
                        If searchPos.Checked And Not Custcmb.SelectedIndex = -1 Then
                            Filecmb.DataSource = Nothing
                            Filecmb.Items.Clear()
                            arrFile = New ArrayList
                            If lblFile.Text = "שם תיק" Then
                                If incCloseFile.Checked Then
                                    fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 1, Custcmb.SelectedValue.ToString, "", True)
                                Else
                                    fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 1, Custcmb.SelectedValue.ToString, "", False)
                                End If
                            Else
                                If incCloseFile.Checked Then
                                    fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 2, Custcmb.SelectedValue.ToString, "", True)
                                Else
                                    fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 2, Custcmb.SelectedValue.ToString, "", False)
                                End If
                            End If
                        Else
                            ' Nothing in the customer box: search files across all customers with
                            ' modes 9 or 10. Typed customer text that matched nothing runs no
                            ' query.
                            If (Custcmb.SelectedIndex = -1 And Custcmb.Text = "") Then
                                Filecmb.DataSource = Nothing
                                Filecmb.Items.Clear()
                                ' Set before the results are bound, so selecting a found file
                                ' takes the reverse branch of Filecmb_SelectedIndexChanged and
                                ' loads its owning customer.
                                searchPos.Checked = True
                                arrFile = New ArrayList
                                If lblFile.Text = "שם תיק" Then
                                    If incCloseFile.Checked Then
                                        fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 9, "", "", True)
                                    Else
                                        fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 9, "", "", False)

                                    End If
                                Else
                                    If incCloseFile.Checked Then
                                        fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 10, "", "", True)

                                    Else
                                        fileRs = oai.GetRecordsetToForm(Filecmb.Text, "Filecmb", 10, "", "", False)
                                    End If
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message & " oai - Filecmb_KeyDown")
                End Try
                Try
                    ' Text typed without a chosen customer runs no query and leaves fileRs unopened.
                    If fileRs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not fileRs.EOF Then
                        fileRs.MoveFirst()
                        Do While Not fileRs.EOF
                            arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", ""))
                            fileRs.MoveNext()
                        Loop
                        Filecmb.DataSource = arrFile
                        If lblFile.Text = "שם תיק" Then
                            Filecmb.DisplayMember = "v1"
                        Else
                            Filecmb.DisplayMember = "v2"
                        End If
                        Filecmb.ValueMember = "v3"
                        ' Selecting index 0 raises Filecmb_SelectedIndexChanged. Depending on
                        ' searchPos and TatFlag, that fills the customer combo, tatcmb, or both.
                        Filecmb.SelectedIndex = -1 ' שינוי
                        Filecmb.SelectedIndex = 0

                    End If

                Catch ex As Exception
                    MsgBox(ex.Message & " fileRs.EOF - Filecmb_KeyDown")
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Handler for the preview key event. It has no body.
    ''' </summary>
    Private Sub Filecmb_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Filecmb.PreviewKeyDown

    End Sub
    ''' <summary>
    ''' Has three exclusive branches keyed on searchPos and oai.TatFlag, then two independent blocks
    ''' that run for any selected file when their oai switches are on.
    ''' </summary>
    Private Sub Filecmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Filecmb.SelectedIndexChanged
        tatRs = New ADODB.Recordset
        ' Reverse search without sub-files: the chosen file's key looks up its customer with modes
        ' 3 or 4.
        If searchPos.Checked And Filecmb.SelectedIndex >= 0 And oai.TatFlag = False Then
            Try
                ' Setting Custcmb's index below raises its change handler. Because searchPos is
                ' checked there, that handler loads nothing, so this file list survives.
                Custcmb.DataSource = Nothing
                Custcmb.Items.Clear()
                arrCust = New ArrayList
                If lblCust.Text = "שם לקוח" Then
                    If incCloseFile.Checked Then
                        custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 3, "", "", True)
                    Else
                        custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 3, "", "", False)
                    End If
                Else
                    If incCloseFile.Checked Then
                        custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 4, "", "", True)
                    Else
                        custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 4, "", "", False)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " - Filecmb_SelectedIndexChanged")
                ' A fresh unopened recordset makes the EOF test below throw into the silent Catch,
                ' so the customer combo stays empty with only one message shown.
                custRs = New ADODB.Recordset
            End Try
            Try
                If Not custRs.EOF Then
                    custRs.MoveFirst()
                    Do While Not custRs.EOF
                        arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", ""))
                        custRs.MoveNext()
                    Loop
                    Custcmb.DataSource = arrCust
                    If lblCust.Text = "שם לקוח" Then
                        Custcmb.DisplayMember = "v1"
                    Else
                        Custcmb.DisplayMember = "v2"
                    End If
                    Custcmb.ValueMember = "v3"
                    Custcmb.SelectedIndex = -1 ' שינוי
                    Custcmb.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try
        Else
            ' Normal forward flow with sub-files: both the file key and the customer key go to the
            ' tatcmb query.
            If Not Filecmb.Text = "" And oai.TatFlag = True And Filecmb.SelectedIndex >= 0 And Not searchPos.Checked Then
                Try
                    tatcmb.DataSource = Nothing
                    tatcmb.Items.Clear()
                    arrSub = New ArrayList
                    ' The caption toggled by lblSub_DoubleClick picks mode 1 or 2. The current
                    ' tatcmb text is passed in as the search text.
                    If lblSub.Text = "שם תת" Then
                        tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 1, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                    Else
                        tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 2, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                    End If


                Catch ex As Exception
                End Try
                Try
                    If Not tatRs.EOF Then
                        tatRs.MoveFirst()
                        Do While Not tatRs.EOF
                            arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", ""))
                            tatRs.MoveNext()
                        Loop
                        tatcmb.DataSource = arrSub
                        If lblSub.Text = "שם תת" Then
                            tatcmb.DisplayMember = "v1"
                        Else
                            tatcmb.DisplayMember = "v2"
                        End If
                        tatcmb.ValueMember = "v3"
                        ' Unlike the customer and file lists, nothing is preselected here, so the
                        ' user must pick a sub-file. Errors in this branch are swallowed and leave
                        ' tatcmb empty without a message.
                        tatcmb.SelectedIndex = -1 ' שינוי
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Reverse search with sub-files. The customer must be reloaded first because the
                ' tatcmb query below reads Custcmb.SelectedValue.
                If Not Filecmb.Text = "" And oai.TatFlag = True And Filecmb.SelectedIndex >= 0 And searchPos.Checked Then
                    Try
                        ' Same customer lookup as the first branch. Selecting index 0 sets the
                        ' customer key the sub-file query below depends on.
                        Custcmb.DataSource = Nothing
                        Custcmb.Items.Clear()
                        arrCust = New ArrayList
                        If lblCust.Text = "שם לקוח" Then
                            If incCloseFile.Checked Then
                                custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 3, "", "", True)
                            Else
                                custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 3, "", "", False)
                            End If
                        Else
                            If incCloseFile.Checked Then
                                custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 4, "", "", True)
                            Else
                                custRs = oai.GetRecordsetToForm(Filecmb.SelectedValue.ToString, "Custcmb", 4, "", "", False)
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & " - Filecmb_SelectedIndexChanged")
                        custRs = New ADODB.Recordset
                    End Try
                    Try
                        If Not custRs.EOF Then
                            custRs.MoveFirst()
                            Do While Not custRs.EOF
                                arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", ""))
                                custRs.MoveNext()
                            Loop
                            Custcmb.DataSource = arrCust
                            If lblCust.Text = "שם לקוח" Then
                                Custcmb.DisplayMember = "v1"
                            Else
                                Custcmb.DisplayMember = "v2"
                            End If
                            Custcmb.ValueMember = "v3"
                            Custcmb.SelectedIndex = -1 ' שינוי
                            Custcmb.SelectedIndex = 0
                        End If
                    Catch ex As Exception
                    End Try

                    ' Runs after the customer reload. If that reload failed, Custcmb has no
                    ' SelectedValue, the call throws into the silent Catch, and tatcmb stays
                    ' empty.
                    Try
                        tatcmb.DataSource = Nothing
                        tatcmb.Items.Clear()
                        arrSub = New ArrayList
                        If lblSub.Text = "שם תת" Then
                            tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 1, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                        Else
                            tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 2, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                        End If


                    Catch ex As Exception
                    End Try
                    Try
                        If Not tatRs.EOF Then
                            tatRs.MoveFirst()
                            Do While Not tatRs.EOF
                                arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", ""))
                                tatRs.MoveNext()
                            Loop
                            tatcmb.DataSource = arrSub
                            If lblSub.Text = "שם תת" Then
                                tatcmb.DisplayMember = "v1"
                            Else
                                tatcmb.DisplayMember = "v2"
                            End If
                            tatcmb.ValueMember = "v3"
                            tatcmb.SelectedIndex = -1 ' שינוי
                        End If
                    Catch ex As Exception
                    End Try


                End If
            End If
        End If
        ' Runs after any of the branches above for every selected file. It fills ComboBox1 with
        ' the file's folders (description shown, key as value) and leaves none selected.
        If oai.isEfunDocTik Then
            If Not Filecmb.SelectedIndex = -1 Then
                Try
                    Dim i As Integer
                    ComboBox1.DataSource = Nothing
                    ComboBox1.Items.Clear()
                    ComboBox1.Text = ""
                    arrEfunDoc = New ArrayList
                    RsEfunDoc = New ADODB.Recordset
                    ' Mode 0 with only the file key. The typed text and customer key are not used
                    ' for this list.
                    RsEfunDoc = oai.GetRecordsetToForm("", "EfunDoc", 0, Filecmb.SelectedValue.ToString, "", False)
                    If Not RsEfunDoc.EOF Then
                        RsEfunDoc.MoveFirst()
                        Do While Not RsEfunDoc.EOF
                            arrEfunDoc.Add(New ArrayRec5(RsEfunDoc.Fields("Fldradesc").Value.ToString, "", RsEfunDoc.Fields("Fldra").Value.ToString, "", ""))
                            i = i + 1
                            RsEfunDoc.MoveNext()
                        Loop
                        ComboBox1.DataSource = arrEfunDoc
                        ComboBox1.DisplayMember = "v1"
                        ComboBox1.ValueMember = "v3"
                        ComboBox1.SelectedIndex = -1
                    End If
                    ' Closed here, so a file with no folders still releases the recordset. A
                    ' failed lookup skips this and goes to the Catch.
                    RsEfunDoc.Close()
                    RsEfunDoc = Nothing
                Catch ex As Exception
                    MsgBox(ex.Message & "  - FileCmb_RsEfunDoc_SelectedIndexChanged")
                End Try

            End If
        End If
        ' Finds the account of the file's responsible row in tlb015 and passes it to
        ' SetWorkerToSendMsg. When no row matches, AccNo stays empty and an empty string is
        ' passed.
        If oai.IsSendMsg Then


            If Not Filecmb.SelectedIndex = -1 Then
                Try
                    Dim AccNo As String = ""
                    ' The two ? placeholders are positional and are bound in the order the
                    ' parameters are appended: file key first, then oai.currSys.
                    Dim sTmp As String = "SELECT * FROM tlb015 WHERE [file_no_011] = ? AND  [tax_year_001] = '0001' AND [system_no_001]= ? AND [LawyerInCharge]= -1"
                    Dim Cmd As New ADODB.Command
                    Cmd.ActiveConnection = oai.oleDbConn
                    Cmd.CommandText = sTmp
                    ' Values go in as adVarWChar parameters of size 255 rather than being joined
                    ' into the SQL text.
                    Cmd.Parameters.Append(Cmd.CreateParameter("file_no_011", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Filecmb.SelectedValue.ToString))
                    Cmd.Parameters.Append(Cmd.CreateParameter("system_no_001", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, oai.currSys))
                    Dim Rs As New ADODB.Recordset
                    Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Only the first matching row is read. If several rows match, only that row's
                    ' account is used.
                    If Not Rs.EOF Then
                        Rs.MoveFirst()
                        If Not IsDBNull(Rs.Fields("Account_No_001").Value.ToString) Then
                            AccNo = Rs.Fields("Account_No_001").Value.ToString
                        End If
                    End If
                    ' Closed before the recipient is set, so the connection is not holding an open
                    ' recordset during that call.
                    Rs.Close()
                    Rs = Nothing
                    ' Not reached if the query throws. The error is shown and the notification
                    ' recipient is left unchanged.
                    SetWorkerToSendMsg(AccNo)

                Catch ex As Exception
                    MsgBox(ex.Message & " - Filecmb_SelectedIndexChanged")

                End Try

            End If
        End If
    End Sub

End Class
