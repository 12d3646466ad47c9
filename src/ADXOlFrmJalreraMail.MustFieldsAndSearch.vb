' Validates a mail-filing form against required-field settings and drives a chain of search combo
' boxes for customer, file and sub-file. Pressing Enter in Custcmb or Filecmb runs a search
' through oai.GetRecordsetToForm, and each result set becomes a list of ArrayRec5 records bound as
' the combo's DataSource. Setting SelectedIndex to -1 and then 0 raises SelectedIndexChanged,
' which loads the next combo in the chain. The searchPos checkbox sets the direction: unchecked
' means customer first and then files; checked means a file is found first and its customers are
' filled in afterwards. The handlers share the custRs, fileRs and tatRs recordsets, the arrCust,
' arrFile and arrSub lists, and the label captions that pick query mode 1 or 2 and the display
' member.
Option Compare Text

Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Data.SqlClient

Partial Public Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm

#Region "Members"

#End Region

    ''' <summary>
    ''' Returns True when every required field passes. OperationType 1 only paints the labels of the
    ''' required fields red. Any other value checks the fields set as required, and the value 2 also
    ''' requires a customer, a file and a worker.
    ''' </summary>
    Private Function SetCheckMustFields(ByVal OperationType As Integer) As Boolean
        Dim myMsg As String
        myMsg = ""
        ' Assigning to the function name sets the default result. Only the failing branches or the
        ' exception handler set it to False.
        SetCheckMustFields = True
        Try
            ' If reloading the settings fails, the error is shown but the checks still run against
            ' whatever oai.dcfn already holds.
            oai.Setdcfn2()
        Catch ex As Exception
            MsgBox(ex.Message & " SetCheckMustFields - setdfn")
        End Try
        ' If any setting value is not convertible by CBool, the exception is shown here, the
        ' remaining checks are skipped and the check fails.
        Try
            ' A field counts as required only when its setting column is not DBNull, is not empty,
            ' and converts to True. An empty setting skips the field.
            If Not IsDBNull(oai.dcfn.Fields("MustDocType")) AndAlso oai.dcfn.Fields("MustDocType").Value.ToString <> "" AndAlso CBool(oai.dcfn.Fields("MustDocType").Value.ToString) Then 'יש דרישת סוג מסמך
                ' In marking mode nothing is validated and the result stays True.
                If OperationType = 1 Then
                    lbltype.ForeColor = System.Drawing.Color.Red
                Else
                    ' A combo with SelectedIndex -1 counts as missing even if text was typed into
                    ' it. Only a real list selection satisfies the check.
                    If DocTypecmb.SelectedIndex = -1 Then
                        myMsg = "לא נבחר סוג מסמך"
                        SetCheckMustFields = False
                    End If
                End If
            End If
            If Not IsDBNull(oai.dcfn.Fields("MustSubject")) AndAlso oai.dcfn.Fields("MustSubject").Value.ToString <> "" AndAlso CBool(oai.dcfn.Fields("MustSubject").Value.ToString) Then
                If OperationType = 1 Then
                    lblsubj.ForeColor = System.Drawing.Color.Red
                Else
                    If Subjectcmb.SelectedIndex = -1 Then
                        myMsg = "לא נבחר נושא מסמך"
                        SetCheckMustFields = False
                    End If
                End If
            End If
            If Not IsDBNull(oai.dcfn.Fields("MustSubsubject")) AndAlso oai.dcfn.Fields("MustSubsubject").Value.ToString <> "" AndAlso CBool(oai.dcfn.Fields("MustSubsubject").Value.ToString) Then
                If OperationType = 1 Then
                    lblsubsubj.ForeColor = System.Drawing.Color.Red
                Else
                    If TatSbjcmb.SelectedIndex = -1 Then
                        myMsg = "לא נבחר תתנושא"
                        SetCheckMustFields = False
                    End If
                End If
            End If
            If Not IsDBNull(oai.dcfn.Fields("MustDescription")) AndAlso oai.dcfn.Fields("MustDescription").Value.ToString <> "" AndAlso CBool(oai.dcfn.Fields("MustDescription").Value.ToString) Then
                If OperationType = 1 Then
                    lbldescr.ForeColor = System.Drawing.Color.Red
                Else
                    ' For the free-text fields only an empty string fails. Whitespace alone
                    ' passes.
                    If Descrtxt.Text = "" Then
                        myMsg = "לא נבחר תאור"
                        SetCheckMustFields = False
                    End If
                End If
            End If
            If Not IsDBNull(oai.dcfn.Fields("MustOfficeName")) AndAlso oai.dcfn.Fields("MustOfficeName").Value.ToString <> "" AndAlso CBool(oai.dcfn.Fields("MustOfficeName").Value.ToString) Then
                If OperationType = 1 Then
                    lblto.ForeColor = System.Drawing.Color.Red
                Else
                    If txttobox.Text = "" Then
                        myMsg = "לא נבחר נמען/שולח"
                        SetCheckMustFields = False
                    End If
                End If
            End If
            ' These three checks ignore the settings. With OperationType 1 they never run, and any
            ' value other than 1 or 2 skips them as well.
            If OperationType = 2 Then
                    If Custcmb.SelectedIndex = -1 Then
                        myMsg = "לא נבחר לקוח"
                        SetCheckMustFields = False
                    End If
                    If Filecmb.SelectedIndex = -1 Then
                        myMsg = "לא נבחר תיק"
                        SetCheckMustFields = False
                    End If
                    If AccountCbm.SelectedIndex = -1 Then
                        myMsg = "לא נבחר עובד"
                        SetCheckMustFields = False
                    End If

                End If
        Catch ex As Exception
            MsgBox(ex.Message & " SetCheckMustFields")
            SetCheckMustFields = False
        End Try
        ' myMsg is overwritten by each failure, so only the last one is shown. For example, with
        ' no document type and no customer under OperationType 2, the result is False and only the
        ' customer message appears.
        If myMsg <> "" Then
            MsgBox(myMsg, MsgBoxStyle.Critical, "מערכת ניהול משרד")
        End If
        Return SetCheckMustFields
    End Function


    ''' <summary>
    ''' Double-clicking toggles lblSub between its two captions. Filecmb_SelectedIndexChanged reads
    ''' this caption to pick query mode 1 or 2 and display member v1 or v2 for tatcmb. The change
    ''' applies to the next file selection and does not reload tatcmb.
    ''' </summary>
    Private Sub lblSub_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSub.DoubleClick
        If lblSub.Text = "שם תת" Then
            lblSub.Text = "מס תת"
        Else
            lblSub.Text = "שם תת"
        End If


    End Sub

#Region "Search"

    ''' <summary>
    ''' Only Enter does anything. It either moves focus forward, when a customer is already
    ''' selected, or searches customers by the typed text and binds the results.
    ''' </summary>
    Private Sub Custcmb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Custcmb.KeyDown

        Dim errNum As Integer
        ' A fresh, unopened recordset is created on every key press. If the query throws, the EOF
        ' check below works on this object and its error goes to the second handler's message.
        custRs = New ADODB.Recordset
        If e.KeyValue = Keys.Enter Then
            ' Searching from the customer side always returns to the customer-first flow. Without
            ' this, Custcmb_SelectedIndexChanged would not load files for the chosen customer.
            If searchPos.Checked = True Then searchPos.Checked = False
            If Custcmb.SelectedIndex > -1 Then
                Filecmb.Focus()
                Exit Sub
            Else
                Try
                    ' errNum records how far the block got, so the message shows which step threw.
                    errNum = 1
                    ' The DataSource must be cleared before Items.Clear, because a bound ComboBox
                    ' does not allow its Items to be changed.
                    Custcmb.DataSource = Nothing
                    errNum = 2
                    Custcmb.Items.Clear()
                    errNum = 3
                    arrCust = New ArrayList
                    errNum = 4
                    ' The caption selects the search mode: mode 1 under the first caption,
                    ' otherwise mode 2. The same caption later picks v1 or v2 as the display
                    ' member, so searching and display stay consistent.
                    If lblCust.Text = "שם לקוח" Then
                        errNum = 5
                        ' The incCloseFile checkbox is passed unchanged as the last argument to
                        ' GetRecordsetToForm.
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
                    ' When no rows match, the combo stays empty and unbound, and focus stays in
                    ' Custcmb.
                    If Not custRs.EOF Then
                        custRs.MoveFirst()

                        Do Until custRs.EOF
                            ' Each row becomes an ArrayRec5 built from the name, formatted number
                            ' and number columns plus two empty strings. v3 is used as the
                            ' selected value.
                            arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, _
                               custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", _
                                   ""))
                            custRs.MoveNext()
                        Loop

                        Custcmb.DataSource = arrCust
                        If lblCust.Text = "שם לקוח" Then
                            Custcmb.DisplayMember = "v1"
                        Else
                            Custcmb.DisplayMember = "v2"
                        End If
                        Custcmb.ValueMember = "v3"
                        ' Going through -1 guarantees a change to index 0, so
                        ' Custcmb_SelectedIndexChanged runs and loads the files of the first
                        ' customer.
                        Custcmb.SelectedIndex = -1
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
    ''' Loads the files of the selected customer into Filecmb and selects the first one. That
    ''' selection cascades into Filecmb_SelectedIndexChanged.
    ''' </summary>
    Private Sub Custcmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Custcmb.SelectedIndexChanged
        ' fileRs is replaced even when the guard below fails. The guard leaves it unopened, and
        ' Filecmb_KeyDown later checks its State.
        fileRs = New ADODB.Recordset
        ' When searchPos is checked, customers were filled in from a chosen file. Reloading files
        ' here would replace that file, so the guard stops it. The -1 step in the binding code is
        ' also skipped here.
        If Custcmb.Text <> "" And Custcmb.SelectedIndex >= 0 And searchPos.Checked = False Then
            Try
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()
                arrFile = New ArrayList
                If lblFile.Text = "שם תיק" Then
                    If incCloseFile.Checked Then
                        ' The empty first argument means no text filter, so all files of the
                        ' customer are listed. SelectedValue is the customer's v3 value.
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
                    Do Until fileRs.EOF
                        arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, _
                                                        fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", _
                                                         ""))
                        fileRs.MoveNext()
                    Loop
                    Filecmb.DataSource = arrFile
                    If lblFile.Text = "שם תיק" Then
                        Filecmb.DisplayMember = "v1"
                    Else
                        Filecmb.DisplayMember = "v2"
                    End If

                    Filecmb.ValueMember = "v3"
                    ' Selecting the first file fires Filecmb_SelectedIndexChanged, which loads
                    ' sub-files, folders and the lawyer for that file. Binding already chose index
                    ' 0 before ValueMember was set, so -1 comes first.
                    Filecmb.SelectedIndex = -1
                    Filecmb.SelectedIndex = 0

                End If
            Catch ex As Exception
                MsgBox(ex.Message & " fileRs.EOF - Custcmb_SelectedIndexChanged")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' A click reruns the selection logic, so clicking an already selected customer reloads its
    ''' files and resets Filecmb to the first one.
    ''' </summary>
    Private Sub Custcmb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custcmb.Click
        Custcmb_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' A click reruns the file selection logic, which reloads sub-files, the ComboBox1 list and the
    ''' lawyer lookup for the current file.
    ''' </summary>
    Private Sub Filecmb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Filecmb.Click
        Filecmb_SelectedIndexChanged(sender, e)
    End Sub


    ''' <summary>
    ''' On Enter, a file that is already selected moves focus on. Otherwise the typed text is
    ''' searched either among the chosen customer's files or across all files.
    ''' </summary>
    Private Sub Filecmb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Filecmb.KeyDown
        fileRs = New ADODB.Recordset
        If e.KeyValue = Keys.Enter Then
            If Filecmb.SelectedIndex > -1 Then
                ' Focus goes to the sub-file combo only when oai.TatFlag is set. Otherwise
                ' sub-files are not used and document type comes next.
                If oai.TatFlag Then

                    tatcmb.Focus()
                Else
                    DocTypecmb.Focus()
                End If
                Exit Sub
            Else
                Try
                    ' Customer-first search: modes 1 and 2 filter by the typed file text within
                    ' the selected customer.
                    If searchPos.Checked = False And Custcmb.SelectedIndex <> -1 Then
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
                    ElseIf Custcmb.SelectedIndex = -1 And Custcmb.Text = "" Then
                        Filecmb.DataSource = Nothing
                        Filecmb.Items.Clear()
                        ' With no customer chosen, the search switches to file-first mode. Binding
                        ' the results then fills customers from the selected file instead of the
                        ' other way round.
                        searchPos.Checked = True
                        arrFile = New ArrayList

                        If lblFile.Text = "שם תיק" Then
                            If incCloseFile.Checked Then
                                ' Modes 9 and 10 search files by text with no customer argument.
                                ' Which one is used depends on the lblFile caption.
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
                Catch ex As Exception
                    MsgBox(ex.Message & " oai - Filecmb_KeyDown")
                End Try
                Try
                    ' Text typed without a chosen customer runs no query and leaves fileRs unopened.
                    If fileRs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not fileRs.EOF Then
                        fileRs.MoveFirst()
                        Do Until fileRs.EOF
                            arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, _
                                                           fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", _
                                                            ""))
                            fileRs.MoveNext()

                        Loop
                        Filecmb.DataSource = arrFile
                        If lblFile.Text = "שם תיק" Then
                            Filecmb.DisplayMember = "v1"
                        Else
                            Filecmb.DisplayMember = "v2"
                        End If
                        Filecmb.ValueMember = "v3"
                        Filecmb.SelectedIndex = -1
                        ' Selecting index 0 fires Filecmb_SelectedIndexChanged. In file-first mode
                        ' that fills Custcmb with the customers of this file.
                        Filecmb.SelectedIndex = 0
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & " fileRs.EOF - Filecmb_KeyDown")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' What this loads depends on searchPos and oai.TatFlag. In file-first mode it fills customers
    ''' for the selected file. With TatFlag set it fills tatcmb with sub-files. The ComboBox1 list
    ''' and the lawyer lookup run for every selected file, whichever branch ran.
    ''' </summary>
    Private Sub Filecmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Filecmb.SelectedIndexChanged

        tatRs = New ADODB.Recordset
        ' File-first without sub-files. Modes 3 and 4 take the file number as the search value and
        ' return the customers of that file.
        If searchPos.Checked = True And Filecmb.SelectedIndex >= 0 And oai.TatFlag = False Then
            Try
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
                ' After a failed query, a fresh recordset replaces custRs so the code below does
                ' not read the previous customer results.
                custRs = New ADODB.Recordset
            End Try
            Try
                If Not custRs.EOF Then
                    custRs.MoveFirst()

                    Do Until custRs.EOF
                        arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, _
                                                       custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", _
                                                        ""))
                        custRs.MoveNext()
                    Loop
                    Custcmb.DataSource = arrCust
                    If lblCust.Text = "שם לקוח" Then
                        Custcmb.DisplayMember = "v1"
                    Else
                        Custcmb.DisplayMember = "v2"
                    End If
                    Custcmb.ValueMember = "v3"
                    Custcmb.SelectedIndex = -1
                    ' Selecting the first customer raises Custcmb_SelectedIndexChanged, but
                    ' searchPos is checked, so Filecmb is not reloaded.
                    Custcmb.SelectedIndex = 0
                End If
            Catch ex As Exception

            End Try
        ElseIf Filecmb.Text <> "" And oai.TatFlag = True And Filecmb.SelectedIndex >= 0 And searchPos.Checked = False Then
            ' Customer-first with sub-files. Both the file and customer values are passed to the
            ' sub-file query, so an unselected customer makes SelectedValue throw. The empty
            ' handlers swallow that and leave tatcmb empty.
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
                    Do Until tatRs.EOF
                        arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, _
                                                       tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", _
                                                        ""))
                        tatRs.MoveNext()
                    Loop
                    tatcmb.DataSource = arrSub
                    If lblSub.Text = "שם תת" Then
                        tatcmb.DisplayMember = "v1"
                    Else
                        tatcmb.DisplayMember = "v2"
                    End If
                    tatcmb.ValueMember = "v3"
                    ' Unlike the customer and file combos, no sub-file is preselected. The user
                    ' must choose one.
                    tatcmb.SelectedIndex = -1
                End If

            Catch ex As Exception

            End Try
        ElseIf Filecmb.Text <> "" And oai.TatFlag = True And Filecmb.SelectedIndex >= 0 And searchPos.Checked = True Then
            ' File-first with sub-files. Customers are bound and selected first, because the
            ' sub-file query below reads Custcmb.SelectedValue.
            Try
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

                    Do Until custRs.EOF
                        arrCust.Add(New ArrayRec5(custRs.Fields("name_009").Value.ToString, _
                                                       custRs.Fields("FrmtAccountNo").Value.ToString, custRs.Fields("Account_No").Value.ToString, "", _
                                                        ""))
                        custRs.MoveNext()
                    Loop
                    Custcmb.DataSource = arrCust
                    If lblCust.Text = "שם לקוח" Then
                        Custcmb.DisplayMember = "v1"
                    Else
                        Custcmb.DisplayMember = "v2"
                    End If
                    Custcmb.ValueMember = "v3"
                    Custcmb.SelectedIndex = -1
                    Custcmb.SelectedIndex = 0
                End If
            Catch ex As Exception

            End Try
            ' This repeats the sub-file load of the branch above, now that Custcmb has a selected
            ' customer.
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
                    Do Until tatRs.EOF
                        arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, _
                                                       tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", _
                                                        ""))
                        tatRs.MoveNext()
                    Loop
                    tatcmb.DataSource = arrSub
                    If lblSub.Text = "שם תת" Then
                        tatcmb.DisplayMember = "v1"
                    Else
                        tatcmb.DisplayMember = "v2"
                    End If
                    tatcmb.ValueMember = "v3"
                    tatcmb.SelectedIndex = -1
                End If

            Catch ex As Exception

            End Try
        End If
        ' When oai.isEfunDocTik is set, ComboBox1 is refilled for the selected file. The Text is
        ' cleared as well as the list, so no entry from the previous file stays visible.
        If oai.isEfunDocTik Then
            If Filecmb.SelectedIndex <> -1 Then
                Try
                    ComboBox1.DataSource = Nothing
                    ComboBox1.Items.Clear()
                    ComboBox1.Text = ""
                    Dim j As Integer
                    arrEfunDoc = New ArrayList
                    RsEfunDoc = New ADODB.Recordset
                    'open recordset
                    RsEfunDoc = oai.GetRecordsetToForm("", "EfunDoc", 0, Filecmb.SelectedValue.ToString, "", False)
                    If Not RsEfunDoc.EOF Then
                        RsEfunDoc.MoveFirst()
                        Do Until RsEfunDoc.EOF
                            arrEfunDoc.Add(New ArrayRec5(RsEfunDoc.Fields("Fldradesc").Value.ToString, _
                               "", RsEfunDoc.Fields("Fldra").Value.ToString, "", _
                                   ""))
                            j += 1
                            RsEfunDoc.MoveNext()

                        Loop
                        ComboBox1.DataSource = arrEfunDoc
                        ComboBox1.DisplayMember = "v1"

                        ComboBox1.ValueMember = "v3"

                        ' The list is bound with nothing selected, so the user must pick an entry.
                        ComboBox1.SelectedIndex = -1

                    End If
                    ' The recordset is closed in the success path only. If an error occurs, it is
                    ' left to be released with the reference.
                    RsEfunDoc.Close()
                    RsEfunDoc = Nothing
                Catch ex As Exception
                    MsgBox(ex.Message & "  - FileCmb_RsEfunDoc_SelectedIndexChanged")
                End Try
            End If
        End If

        If oai.IsSendMsg Then
            'מיצג לפעול
            'בדיקה האם יש עובד בכרטיס התיק
            If Filecmb.SelectedIndex <> -1 Then
                Try
                    Dim myAccount As String = ""
                    ' The two placeholders are filled by position from the parameters appended
                    ' below, in the same order: file number, then the current system number.
                    Dim strSQL As String = "SELECT * FROM tlb015 WHERE [file_no_011] = ? AND  [tax_year_001] = '0001' AND [system_no_001]= ? AND [LawyerInCharge]= -1"
                    Dim cmdLawyer As New ADODB.Command
                    cmdLawyer.ActiveConnection = oai.oleDbConn
                    cmdLawyer.CommandText = strSQL
                    ' Both parameters are wide strings of up to 255 characters, so the file value
                    ' is sent as text.
                    cmdLawyer.Parameters.Append(cmdLawyer.CreateParameter("file_no_011", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Filecmb.SelectedValue.ToString))
                    cmdLawyer.Parameters.Append(cmdLawyer.CreateParameter("system_no_001", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, oai.currSys))
                    Dim RsLawyer As New ADODB.Recordset
                    RsLawyer.Open(cmdLawyer, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Only the first matching row is used. When there is none, myAccount stays
                    ' empty.
                    If Not RsLawyer.EOF Then
                        RsLawyer.MoveFirst()
                        If Not IsDBNull(RsLawyer.Fields("Account_No_001").Value.ToString) Then
                            myAccount = RsLawyer.Fields("Account_No_001").Value.ToString
                        End If
                    End If
                    RsLawyer.Close()
                    RsLawyer = Nothing
                    ' Called even when no lawyer was found, with an empty account. Any error is
                    ' shown and skips this call.
                    SetWorkerToSendMsg(myAccount)
                Catch ex As Exception
                    MsgBox(ex.Message & " - Filecmb_SelectedIndexChanged")
                End Try

            End If
        End If
    End Sub

#End Region

End Class
