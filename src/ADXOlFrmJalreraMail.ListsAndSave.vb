' Loads the lookup lists, runs the Enter-key searches, toggles the import modes, checks required
' fields and records the save choices for the mail-filing form. Searches and the sub-subject list
' come from oai.GetRecordsetToForm. Each returned ADODB row is wrapped as an ArrayRec5, so a combo
' box can bind v1 or v2 for display and v3 as its value. Clicking a label cycles its text, and
' that text picks the search mode. Option Compare Text makes every = and <> on label text in this
' file ignore case. Closing the form closes oai's connection and clears it until the next showing
' assigns it again.
Option Compare Text

Partial Public Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm




    ''' <summary>
    ''' Only Enter reaches the search, but a fresh Recordset is created on every key, so any earlier
    ''' sub-file result is dropped each time a key is pressed.
    ''' </summary>
    Private Sub tatcmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tatcmb.KeyDown
        ' אירוע לחיצה על מקש

        tatRs = New ADODB.Recordset

        ' Only Enter starts the sub-file search.
        If e.KeyValue = Keys.Enter Then ' בדיקה שהלחיצה היא אנטר

            Try
                ' DataSource is cleared before Items.Clear because WinForms does not allow a bound
                ' combo's Items to be changed. arrSub is also renewed, so rows from an earlier
                ' search never mix with the new ones.
                tatcmb.DataSource = Nothing
                tatcmb.Items.Clear()
                arrSub = New ArrayList

                If lblSub.Text = "שם תת" Then
                    ' Mode 1 is used when lblSub reads "שם תת", otherwise mode 2. If no file or
                    ' customer is selected, SelectedValue is Nothing, ToString throws, and the
                    ' first Catch shows the message.
                    tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 1, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                Else
                    tatRs = oai.GetRecordsetToForm(tatcmb.Text, "tatcmb", 2, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, False)
                End If
            Catch ex As Exception
                MsgBox(ex.Message + " oai - tatcmb_KeyDown")
            End Try

            Try
                ' An empty result leaves tatcmb cleared and unbound, with nothing selected.
                If Not tatRs.EOF Then
                    tatRs.MoveFirst()
                    Do While Not tatRs.EOF
                        ' Description, FrmtFileNo and File_No fill the first three slots of each
                        ' item. The unused slots are passed as empty strings.
                        arrSub.Add(New ArrayRec5(tatRs.Fields("Description").Value.ToString, tatRs.Fields("FrmtFileNo").Value.ToString, tatRs.Fields("File_No").Value.ToString, "", ""))
                        tatRs.MoveNext()
                    Loop
                    ' The list is bound before the members are named. Display follows the same
                    ' lblSub text that chose the search mode, while the value is always v3.
                    tatcmb.DataSource = arrSub
                    If lblSub.Text = "שם תת" Then                                 '  בחירת הטבלה שתוצג
                        tatcmb.DisplayMember = "v1"
                    Else
                        tatcmb.DisplayMember = "v2"
                    End If
                    tatcmb.ValueMember = "v3"
                    ' Index 0 always exists here, because the EOF check above guarantees at least
                    ' one row.
                    tatcmb.SelectedIndex = 0  ' הצבת ברירת מחדל
                End If
            Catch ex As Exception
                MsgBox(ex.Message + " tatRs.EOF - tatcmb_KeyDown")
            End Try

        End If
    End Sub

    Private Sub ImportAttchBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAttchBtn.CheckedChanged
        ' Nothing happens while the option is disabled, so changing Checked in code on a disabled
        ' button has no effect on the other controls.
        If ImportAttchBtn.Enabled = True Then
            If ImportAttchBtn.Checked = True Then
                ' Unchecking the other two raises their own CheckedChanged handlers. Those
                ' handlers act only on a checked state, so they leave the controls set here alone.
                ImportMailBtn.Checked = False
                ImportBothBtn.Checked = False
                cbSelectAll.Enabled = True
                cbFileName.Enabled = True
                ' The file-name option starts from the add-in's isDescription setting each time
                ' this mode is chosen.
                If oai.isDescription = True Then
                    cbFileName.Checked = True
                Else
                    cbFileName.Checked = False
                End If

            End If
            ' Unlike ImportBothBtn, these two steps run on both checking and unchecking, as long
            ' as the button is enabled.
            BtnSaveandSign.Visible = True
            Button3.Enabled = True
        End If
    End Sub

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
                ' Here the save-and-sign button and Button3 are turned on only when this option
                ' becomes checked.
                BtnSaveandSign.Visible = True
                Button3.Enabled = True
            End If
        End If
    End Sub


    Private Sub DocTypecmb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocTypecmb.GotFocus
        ' סוג מסמך
        Try
            ' Filled once a system, so a chosen type stays.
            If DocTypecmb.Items.Count = 0 AndAlso Not RsType.EOF Then
                ' The cursor is rewound first because RsType may have been left at any row by
                ' other code.
                RsType.MoveFirst()
                Do While Not RsType.EOF
                    DocTypecmb.Items.Add(RsType.Fields("Description").Value.ToString)
                    RsType.MoveNext()
                Loop
                ' Rewinding afterwards leaves RsType at its first row for the next reader.
                RsType.MoveFirst()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + "  - DocTypecmb_GotFocus")
        End Try

    End Sub


    Private Sub Subjectcmb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Subjectcmb.GotFocus

        ' נושא מסמך
        Try
            ' Filled once a system, as the document types.
            If arrSubSubj.Count = 0 AndAlso Not RsSubj.EOF Then
                RsSubj.MoveFirst()
                Do While Not RsSubj.EOF
                    arrSubSubj.Add(New ArrayRec5(RsSubj.Fields("Description").Value.ToString, "", RsSubj.Fields("TableCode").Value.ToString, "", ""))
                    RsSubj.MoveNext()
                Loop
                ' The members are set before binding chooses the first subject, whose
                ' sub-subjects are loaded by its TableCode.
                Subjectcmb.DisplayMember = "v1"
                Subjectcmb.ValueMember = "v3"
                ' Binding selects the first item, which raises Subjectcmb_SelectedIndexChanged.
                ' That event fills the sub-subjects for that item's v3 value.
                Subjectcmb.DataSource = arrSubSubj

                ' As with RsType, RsSubj is left at its first row.
                RsSubj.MoveFirst()
            End If

        Catch ex As Exception
            MsgBox(ex.Message + "  - Subjectcmb")
        End Try
    End Sub


    Private Sub Subjectcmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Subjectcmb.SelectedIndexChanged
        ' תת נושא מסמך
        Try
            ' The old sub-subjects and any typed text are cleared before the reload. A failed
            ' lookup therefore leaves TatSbjcmb empty rather than stale.
            TatSbjcmb.DataSource = Nothing
            TatSbjcmb.Items.Clear()
            TatSbjcmb.Text = ""
            RsSubSubj = New ADODB.Recordset
            ' Mode 0 passes the selected subject's TableCode (v3) as the key and no search text.
            ' If nothing is selected, SelectedValue is Nothing and the Catch reports it.
            RsSubSubj = oai.GetRecordsetToForm("", "TatSbjcmb", 0, Subjectcmb.SelectedValue.ToString, "", False)
            If Not RsSubSubj.EOF Then
                RsSubSubj.MoveFirst()
                Do While Not RsSubSubj.EOF
                    TatSbjcmb.Items.Add(RsSubSubj.Fields("SubDescription").Value.ToString)
                    RsSubSubj.MoveNext()
                Loop
                ' RsSubSubj is kept rewound for other code that reads the chosen sub-subject.
                RsSubSubj.MoveFirst()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + "  - Subjectcmb_SelectedIndexChanged")
        End Try

    End Sub


    ''' <summary>
    ''' Returns True only when a customer, a file and an account are selected and at least one grid
    ''' row is ticked. For each ticked row, a field whose label is red must be filled either in that
    ''' row's cell or in the matching form control. The checks run in a fixed order: type (cell 2),
    ''' subject (cell 3), description (cell 5), then to (cell 4). Only the first failure is
    ''' reported.
    ''' </summary>
    Private Function CheckMustFieldsGrid() As Boolean
        'וודא שכל השדות החיוניים מלאים
        Dim i As Integer = 0
        Dim result = False
        Dim blnFileSelected As Boolean = False
        Dim msg = ""
        result = True
        Try
            ' וידוא שהלקוח תיק ועובד נבחרו
            If Custcmb.SelectedIndex = -1 Then
                msg = "לא נבחר לקוח"
                result = False
                GoTo exit_function
            End If
            If Filecmb.SelectedIndex = -1 Then
                msg = "לא נבחר תיק"
                result = False
                GoTo exit_function
            End If
            If AccountCbm.SelectedIndex = -1 Then
                msg = "לא נבחר עובד"
                result = False
                GoTo exit_function
            End If

            ' וידוא שאחד מהקבצים מסומן בוי
            While i < numOfRowInGrid

                Try
                    ' The tick box is read through its text, so only a value that prints as "True"
                    ' counts. A row whose cell 0 is Nothing throws here and is skipped by the
                    ' empty Catch below.
                    If AttchDataGrid.Rows(i).Cells(0).Value.ToString = "True" Then
                        blnFileSelected = True

                        '' בדיקת סוג מסמך
                        If lbltype.ForeColor.ToString = Color.Red.ToString Then
                            ' The row's own value is enough; the form's combo is checked only when
                            ' the cell is empty. In VB an empty-string cell also equals Nothing,
                            ' so it counts as empty.
                            If AttchDataGrid.Rows(i).Cells(2).Value = Nothing Then
                                If DocTypecmb.SelectedIndex = -1 Then
                                    msg = "לא נבחר סוג מסמך"
                                    result = False
                                    GoTo exit_function
                                End If

                            End If
                        End If

                        '' בדיקת נושא
                        If lblsubj.ForeColor.ToString = Color.Red.ToString Then
                            If AttchDataGrid.Rows(i).Cells(3).Value = Nothing Then
                                If Subjectcmb.SelectedIndex = -1 Then
                                    msg = "לא נבחר נושא מסמך"
                                    result = False
                                    GoTo exit_function
                                End If
                            End If
                        End If

                        '' בדיקת תיאור
                        If lbldescr.ForeColor.ToString = Color.Red.ToString Then
                            If AttchDataGrid.Rows(i).Cells(5).Value = Nothing Then
                                If Descrtxt.Text = "" Then
                                    msg = "לא נבחר תאור"
                                    result = False
                                    GoTo exit_function
                                End If
                            End If
                        End If

                        '' בדיקת טו
                        If lblto.ForeColor.ToString = Color.Red.ToString Then
                            If AttchDataGrid.Rows(i).Cells(4).Value = Nothing Then
                                If txttobox.Text = "" Then
                                    msg = "לא נבחר נמען/שולח"
                                    result = False
                                    GoTo exit_function
                                End If
                            End If
                        End If

                    End If

                Catch
                End Try

                ' The index advances even after an exception, so one bad row cannot stop the loop
                ' over numOfRowInGrid rows.
                i = i + 1
            End While
            ' This check is reached only when every ticked row passed, so it fires just when no
            ' row was ticked at all.
            If blnFileSelected = False Then
                msg = "לא נבחר קובץ ליבוא"
                result = False
                GoTo exit_function
            End If
        Catch ex As Exception
            MsgBox(ex.Message + " oai - frmJalreraMail_dataLoad - MastColors")
        End Try

' Every failure jumps here with its message set. A passing run has an empty msg and shows nothing.
exit_function:
        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Critical, "מערכת ניהול משרד")
        End If
        Return result
    End Function

    Private Sub FileBimshTB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileBimshTB.KeyDown
        fileRs = New ADODB.Recordset

        ' The search mode is set by Label1 and lblFile together: civil file 3 or 4, policy 5 or 6,
        ' claim 7 or 8. The lower number is used when lblFile reads "שם תיק". The state of
        ' incCloseFile goes in as the last argument.
        If e.KeyValue = Keys.Enter Then

            ' searchPos is ticked on every Enter, before the search runs. Button3_Click unticks
            ' it.
            searchPos.Checked = True
            Try

                ' Both combos are unbound and cleared first. A search that returns nothing
                ' therefore leaves no customer or file selected.
                Custcmb.DataSource = Nothing
                Custcmb.Items.Clear()
                Filecmb.DataSource = Nothing
                Filecmb.Items.Clear()
                arrCust = New ArrayList
                arrFile = New ArrayList

                If Label1.Text = "תיק אזרחי" Then
                    If lblFile.Text = "שם תיק" Then            ' בחירת החיפוש לחלפי לקוח / תיק
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 3, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 3, "", "", False)
                        End If


                    Else
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 4, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 4, "", "", False)
                        End If

                    End If
                ElseIf Label1.Text = "מס פוליסה" Then
                    If lblFile.Text = "שם תיק" Then            ' בחירת החיפוש לחלפי לקוח / תיק
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 5, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 5, "", "", False)
                        End If
                    Else
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 6, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 6, "", "", False)
                        End If

                    End If
                ElseIf Label1.Text = "מס תביעה" Then
                    If lblFile.Text = "שם תיק" Then            ' בחירת החיפוש לחלפי לקוח / תיק
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 7, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 7, "", "", False)
                        End If
                    Else
                        If incCloseFile.Checked = True Then
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 8, "", "", True)
                        Else
                            fileRs = oai.GetRecordsetToForm(FileBimshTB.Text, "Filecmb", 8, "", "", False)
                        End If

                    End If
                End If


            Catch ex As Exception
                MsgBox("FileBimshTB_KeyDown - 1 - " + ex.Message)
            End Try

            Try
                If Not fileRs.EOF Then
                    fileRs.MoveFirst()
                    Do While Not fileRs.EOF
                        arrFile.Add(New ArrayRec5(fileRs.Fields("Description").Value.ToString, fileRs.Fields("FrmtFileNo").Value.ToString, fileRs.Fields("File_No").Value.ToString, "", ""))
                        fileRs.MoveNext()
                    Loop

                    ' The file list is bound the same way as the sub-files: display follows
                    ' lblFile, and the value is File_No.
                    Filecmb.DataSource = arrFile

                    If lblFile.Text = "שם תיק" Then
                        Filecmb.DisplayMember = "v1"
                    Else
                        Filecmb.DisplayMember = "v2"
                    End If
                    Filecmb.ValueMember = "v3"
                    ' The index is set to -1 before 0, so SelectedIndexChanged fires even when
                    ' binding had already selected the first row. This makes dependent lists
                    ' refresh for the new result.
                    Filecmb.SelectedIndex = -1
                    Filecmb.SelectedIndex = 0
                End If
            Catch ex As Exception
                MsgBox(ex.Message + " custRs.EOF - Custcmb_KeyDown")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Resets the search area: both combos are unbound and emptied, the search text is cleared and
    ''' searchPos is unticked.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Custcmb.DataSource = Nothing
        Custcmb.Items.Clear()
        Filecmb.DataSource = Nothing
        Filecmb.Items.Clear()
        FileBimshTB.Text = ""
        searchPos.Checked = False

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each click moves Label1 through three modes in a cycle. FileBimshTB_KeyDown reads this
        ' text. Any other text is left unchanged, and then no search mode matches.
        If Label1.Text = "תיק אזרחי" Then
            Label1.Text = "מס פוליסה"
        ElseIf Label1.Text = "מס פוליסה" Then
            Label1.Text = "מס תביעה"
        ElseIf Label1.Text = "מס תביעה" Then
            Label1.Text = "תיק אזרחי"
        End If
    End Sub

    Private Sub lblFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFile.Click
        ' This is a two-way toggle. Any text other than "שם תיק" becomes "שם תיק".
        If lblFile.Text = "שם תיק" Then
            lblFile.Text = "מס תיק"
        Else
            lblFile.Text = "שם תיק"
        End If
    End Sub

    Private Sub lblCust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCust.Click
        ' This is a two-way toggle. Any text other than "שם לקוח" becomes "שם לקוח".
        If lblCust.Text = "שם לקוח" Then
            lblCust.Text = "מס לקוח"
        Else
            lblCust.Text = "שם לקוח"
        End If

    End Sub

    Private Sub ADXOlFrmJalreraMail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The connection is closed before the reference is cleared, since the close call needs
        ' oai.
        oai.closeConnection()
        oai = Nothing

    End Sub

    ''' <summary>
    ''' oai is assigned before each showing. Every handler in this form calls through it. Then the
    ''' options that the settings turn on are shown, the data files and systems filled, and the
    ''' current system's lists loaded, as the dialog does.
    ''' </summary>
    Private Sub ADXOlFrmJalreraMail_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        Try
            oai = CType(Me.AddinModule, AddinModule)
            ComboBox1.Visible = oai.isEfunDocTik
            Label6.Visible = oai.isEfunDocTik
            tatcmb.Visible = oai.TatFlag
            lblSub.Visible = oai.TatFlag
            ' firstrun stays True while the two combos are filled. During that time the selection
            ' events they raise skip changeSystemFile, which then runs exactly once below with
            ' changedatabase set.
            firstrun = True
            oai.FillDataFiles(cbSysFile)
            oai.FillSystems(cbSystem)
            firstrun = False
            changedatabase = True
            changeSystemFile()
        Catch ex As Exception
            MsgBox("ADXOlFrmJalreraMail_ADXBeforeFormShow - " + ex.Message)
        End Try
    End Sub

    Private Sub cbSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystem.SelectedIndexChanged
        ' Selection changes raised while firstrun is set, during form setup or a data-file switch,
        ' are ignored.
        If Not firstrun Then changeSystemFile()
    End Sub

    ''' <summary>Another data file: the add-in reconnects to it and its systems and lists are loaded.</summary>
    Private Sub cbSysFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSysFile.SelectedIndexChanged
        ' The guard also blocks re-entry. ChangeDataFile refills cbSystem, and firstrun keeps that
        ' refill from triggering its own reload before the explicit call below.
        If firstrun Then Return
        firstrun = True
        oai.ChangeDataFile(cbSysFile.Text, cbSystem)
        firstrun = False
        changedatabase = True
        changeSystemFile()
    End Sub

    ''' <summary>
    ''' Save: once the required fields are there, the choices are recorded for the mail being
    ''' written, and OutlookItemsEventsClass1 files it when it reaches Sent Items.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Nothing is recorded unless SetCheckMustFields(2) passes.
        If Not SetCheckMustFields(2) Then Exit Sub
        ' When sub-files are enabled and one is chosen, its value is stored as the file number;
        ' otherwise the file's value is used. For example, with TatFlag on and tatcmb at index 0,
        ' fileNum takes tatcmb's v3.
        oai.sentMailRecord = New MailRecord With {
            .custNum = Custcmb.SelectedValue.ToString,
            .fileNum = If(oai.TatFlag AndAlso tatcmb.SelectedIndex <> -1, tatcmb.SelectedValue, Filecmb.SelectedValue).ToString,
            .docType = DocTypecmb.Text, .subj = Subjectcmb.Text, .tatSubj = TatSbjcmb.Text,
            .descr = Descrtxt.Text, .niman = txttobox.Text, .account = AccountCbm.Text, .myDate = Date_18msk.Text,
            .efunDoc = If(ComboBox1.SelectedIndex = -1, "", ComboBox1.SelectedValue.ToString)}
        ' The flag is raised only after sentMailRecord is assigned. Code that sees it True
        ' therefore finds the record filled.
        oai.isSendAndSave = True
    End Sub

#Region "Windows Form Designer generated code"

#End Region

End Class
