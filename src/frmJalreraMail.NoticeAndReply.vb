' Files a single selected Outlook mail into the document store through DocData.SaveFileInJalrera:
' the whole message, its checked attachments, or both, depending on ImportMailBtn and
' ImportAttchBtn. Values come from the form controls, and each AttchDataGrid row can override them
' per attachment. When oai.IsSendMsg is on and a worker is picked in cbMsgWorker, a fresh ClsFax
' is handed to DocData before saving. After the save, f_idkunmsg adds a reminder row to
' TLB019_Tizcoret that carries getsimuchin and getlocation from that same instance. After filing,
' a Reply All is shown, the source mail may be marked with a "SAVEDMIS - " subject prefix, and the
' form closes unless a validation or attachment failure returned early.
' CreateShowMessageUsingCreateItem separately builds and shows a notice mail from the
' FaxProperties getters.
Option Compare Text
Imports ADODB
Imports System.Globalization
Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a new mail from the FaxProperties getters and addresses it to getemployee. Save keeps
    ''' it in the mailbox as an unsent item, and Display(True) is modal, so the call returns only
    ''' after the user closes the window. Any error, such as an unreadable attachment path, is shown
    ''' in a message box, and nothing is displayed.
    ''' </summary>
    Private Sub CreateShowMessageUsingCreateItem()
        Dim oMailItem As Outlook.MailItem = Nothing
        Dim strSubject, str As String
        Try

            oMailItem = oai.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
            ' The subject joins the sender, getsimuchin and getdescription with fixed Hebrew
            ' labels between them, so a blank getter leaves only its label in the subject.
            strSubject = "התקבל מסמך מ" + FaxProperties.getsender()
            strSubject = strSubject + " סימוכין " + FaxProperties.getsimuchin
            strSubject = strSubject + " תאור " + FaxProperties.getdescription
            oMailItem.Subject = strSubject
            oMailItem.HTMLBody = True
            str = "<p>התקבל מסמך מ" + FaxProperties.getsender() + "</p>"
            str = str + "<p>תויק תחת לקוח " + FaxProperties.getcustname + "</p>"
            str = str + "<p>בתיק " + FaxProperties.getfilename + "</p>"
            str = str + "<p>סוג מסמך " + FaxProperties.getdoctype + "</p>"
            str = str + "<p>תאור " + FaxProperties.getdescription + "</p>"
            str = str + "<p>שם קלדן " + FaxProperties.getkaldan + "</p>"
            If oai.FaxAsLink Then
                str = str + "קישור " + "<p><a Href = ""file://" + FaxProperties.getlocation + """ target = new>" + FaxProperties.getlocation + "</a></p>"
            Else
                oMailItem.Attachments.Add(FaxProperties.getlocation)
            End If
            ' This assignment replaces whatever HTMLBody held before, so the full body must be
            ' built in str first.
            oMailItem.HTMLBody = "<html><body>" + str + "</body></html>"
            oMailItem.To = FaxProperties.getemployee()
            oMailItem.Save()
            oMailItem.Display(True)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        Finally
            ' ReleaseComObject throws on an object that is not a COM wrapper, which is why
            ' IsComObject is tested first.
            If Not IsNothing(oMailItem) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(oMailItem) Then
                ' This releases a COM wrapper on every path, including after an error, so
                ' Outlook is not left holding the item.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oMailItem)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Inserts one reminder row into TLB019_Tizcoret. The filtered recordset only supplies an
    ''' updatable cursor for AddNew. The row's values come from MsgText, AccountNo and WorkerNo,
    ''' plus AccountCbm, tatcmb, Filecmb, oai.currSys and FaxProperties.getlocation. Errors are
    ''' shown and not rethrown, so callers carry on with their next save.
    ''' </summary>
    Public Function f_idkunmsg(ByVal inta As Integer, ByVal MsgText As String, ByVal FileNo As String, ByVal AccountNo As String, ByVal WorkerNo As String, ByVal StartDate As String, _
                          Optional ByVal EndDate As String = "", Optional ByVal Nose As String = "")

        Dim CustRs As ADODB.Recordset
        Dim SQLtxt As String
        Dim i As Integer
        Try

            ' ADODB binds each ? by position, so the two Parameters.Append calls below must stay
            ' in the same order as the placeholders.
            SQLtxt = "Select * from TLB019_Tizcoret WHERE" + " [file19] = ? " + " AND " & "[c_system_no_001]= ?"

            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = oai.oleDbConn
            cmd.CommandText = SQLtxt
            ' If Filecmb has no selection, SelectedValue is Nothing and ToString throws. The catch
            ' then reports it, and no row is written.
            cmd.Parameters.Append(cmd.CreateParameter("file19", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, Filecmb.SelectedValue.ToString))
            cmd.Parameters.Append(cmd.CreateParameter("c_system_no_001", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, oai.currSys))
            CustRs = New Recordset
            ' A dynamic cursor with optimistic locking is needed so AddNew and Update can write.
            ' The new row reaches the database only at Update.
            CustRs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            CustRs.AddNew()
            Dim datemsg As String = ""


            ' Builds the date as dd/MM/yyyy by hand from calendar1, so that calendar decides the
            ' numbers. For example, day 5 and month 3 give "05/03/" followed by the year.
            If calendar1.GetDayOfMonth(Now).ToString.Length = 1 Then
                datemsg = "0" + calendar1.GetDayOfMonth(Now).ToString() + "/"
            Else
                datemsg = calendar1.GetDayOfMonth(Now).ToString & "/"
            End If

            If calendar1.GetMonth(Now).ToString.Length = 1 Then
                datemsg = datemsg + "0" + calendar1.GetMonth(Now).ToString + "/"
            Else
                datemsg = datemsg + calendar1.GetMonth(Now).ToString() + "/"
            End If

            datemsg = datemsg + calendar1.GetYear(Now).ToString()

            ' Mid(WorkerNo, Len-2, 3) takes the last three characters, then appends Now in the
            ' current culture's format and i (still its default 0), and cuts the result to 25
            ' characters. For example, WorkerNo "12345" starts the value with "345". A WorkerNo
            ' shorter than three characters gives a start below 1, so Mid throws and the row is
            ' not written.
            Dim newfileno As String = Mid(Mid(WorkerNo, Len(WorkerNo) - 2, 3).ToString() + Now.ToString() & i, 1, 25).ToString

            CustRs.Fields("File_No_011").Value = newfileno

            CustRs.Fields("C_Account_No_001").Value = AccountCbm.SelectedValue.ToString
            CustRs.Fields("L_Account_No_001").Value = WorkerNo

            ' 24-hour hours and minutes, so 2:07 PM is stored as "14:07".
            Dim structime As String = Format(Now, "HH:mm")
            CustRs.Fields("Time").Value = structime

            CustRs.Fields("Remarks").Value = MsgText.ToString
            CustRs.Fields("Dateoftran").Value = datemsg


            CustRs.Fields("Judge_Name").Value = AccountCbm.Text
            ' Fixed literal values for the new row's status and count fields. No parameter or
            ' control changes them.
            CustRs.Fields("Message_Ok").Value = "0"
            CustRs.Fields("Hafifa").Value = "0"
            CustRs.Fields("Year_013").Value = "ח"
            CustRs.Fields("ID_Count").Value = "001"
            CustRs.Fields("Estimated_time").Value = "0"

            ' Uses tatcmb's selection when one exists and falls back to Filecmb otherwise. Unlike
            ' the save calls in Button5_Click, this choice does not check oai.TatFlag.
            If Not (tatcmb.SelectedIndex = -1) Then
                CustRs.Fields("file19").Value = tatcmb.SelectedValue.ToString
            Else
                CustRs.Fields("file19").Value = Filecmb.SelectedValue.ToString
            End If
            CustRs.Fields("C_System_No_001").Value = oai.currSys
            CustRs.Fields("L_System_No_001").Value = oai.currSys

            CustRs.Fields("Cust19").Value = AccountNo
            CustRs.Fields("DayOfWeek").Value = "0"
            CustRs.Fields("DayOfWeek").Value = "0"
            ' Reads getlocation from the current FaxProperties, which Button5_Click replaces with
            ' a new ClsFax before each save it reminds about.
            CustRs.Fields("Fmemo").Value = FaxProperties.getlocation
            CustRs.Update()
            CustRs.Close()
            CustRs = Nothing

        Catch ex As Exception
            MsgBox(ex.Message)
            ' Closes the recordset only if it reached the open state, so a failure before or
            ' during Open does not leave a cursor behind.
            If CustRs IsNot Nothing AndAlso CustRs.State = ObjectStateEnum.adStateOpen Then CustRs.Close()
        End Try

    End Function
    ''' <summary>
    ''' Fills cbMsgWorker with all workers and preselects accountNo (see AddinModule.SetWorkerToSendMsg).
    ''' </summary>
    Public Sub SetWorkerToSendMsg(ByVal accountNo As String)
        oai.SetWorkerToSendMsg(cbMsgWorker, accountNo)
    End Sub


    ''' <summary>
    ''' Lets only users for whom oai.IsSecretDoc is set keep the box checked. Resetting Checked to
    ''' False raises this handler again, but the box is then unchecked, so no second message or loop
    ''' follows.
    ''' </summary>
    Private Sub cbIsSecretDoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIsSecretDoc.CheckedChanged
        If oai.IsSecretDoc Then
            Return
        End If

        If cbIsSecretDoc.Checked Then
            MsgBox("אין לך הרשאה למסמכים סודיים")
            cbIsSecretDoc.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Files the selected mail or attachments, optionally adds reminders, opens a Reply All,
    ''' optionally marks the source mail, and closes the form. Every early return restores the saved
    ''' cursor first.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' DocData must hold oai before any SaveFileInJalrera call below.
        DocData.oai = oai

        ' change mouse pointer
        Dim savedCursor As Cursor
        savedCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        Try
            If cbIsSecretDoc.Checked Then
                DocData.SecretDoc = True
            End If

        Catch ex As Exception

        End Try
        Try
            ' EfunDocNo is cleared on every click, so a value from an earlier run is never reused.
            ' It is filled only when isEfunDocTik is set and ComboBox1 has a selection.
            DocData.EfunDocNo = ""
            If oai.isEfunDocTik And ComboBox1.SelectedIndex <> -1 Then
                DocData.EfunDocNo = ComboBox1.SelectedValue.ToString
            End If
        Catch ex As Exception
        End Try

        Try
            ' A failure here is shown, but filing still goes ahead.
            oai.Setdcfn2()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Acts only when exactly one item of type 1 is selected. Any other selection skips
        ' straight to restoring the cursor and closing the form.
        If numSelectedMails = 1 And itemType = 1 Then
            'One mail was selected
            DocData.mailItemDD = oMI
            DocData.itemType = 1

            ' ImportMailBtn files the whole message as "msg" with attachment index 0.
            ' ImportAttchBtn files the checked attachments. Any other state does both.
            If ImportMailBtn.Checked = True Then
                ' Validation failure returns without closing, so the user can correct the fields.
                If SetCheckMustFields(2) = False Then
                    Me.Cursor = savedCursor
                    Return
                End If

                ' DocData gets the same ClsFax instance that the reminder text later reads
                ' getsimuchin from. It must therefore be handed over before SaveFileInJalrera runs.
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    Try
                        ' If the constructor throws, FaxProperties keeps its previous instance,
                        ' and that instance is passed on.
                        FaxProperties = New ClsFax
                    Catch ex As Exception

                    End Try
                    DocData.setFX(FaxProperties)
                End If

                ' With TatFlag on, a tatcmb selection takes the place of Filecmb as the target
                ' file. Without TatFlag, Filecmb is always used.
                If oai.TatFlag Then
                    If tatcmb.SelectedIndex = -1 Then
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    Else
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    End If
                Else
                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                End If

                ' Reads getsimuchin only after SaveFileInJalrera has run on the same ClsFax. The
                ' reminder row is tied to Filecmb and Custcmb, and cbMsgWorker supplies WorkerNo.
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    Dim msgtext As String
                    msgtext = " התקבל מייל מ " + txttobox.Text
                    msgtext = msgtext & " סימוכין " & FaxProperties.getsimuchin
                    msgtext = msgtext & " תאור " & Descrtxt.Text
                    f_idkunmsg(1, msgtext, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now)
                End If
            ElseIf ImportAttchBtn.Checked Then
                If CheckMustFieldsGrid() = False Then
                    Me.Cursor = savedCursor
                    Return
                End If
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    Try
                        FaxProperties = New ClsFax
                    Catch ex As Exception

                    End Try
                    DocData.setFX(FaxProperties)
                End If
                ' Any failure inside this block ends the loop with its message, and the form stays
                ' open. Attachments after the failing one are not filed.
                Try
                    Dim TypeDoc As String
                    Dim DocTypeDoc As String
                    Dim SubjectDoc As String
                    Dim TatSbjDoc As String
                    Dim DescriptionDoc As String
                    Dim ToTextBox As String
                    Dim i, j As Integer
                    ' Outlook's Attachments collection is 1-based while grid rows are 0-based, so
                    ' row i pairs with Item(i + 1). The grid must list the attachments in the same
                    ' order, or Rows(i) throws and the catch below ends the loop.
                    For i = 0 To oMI.Attachments.Count - 1
                        DocTypeDoc = ""
                        SubjectDoc = ""
                        TatSbjDoc = ""
                        DescriptionDoc = ""
                        ToTextBox = ""
                        ' Only rows whose checkbox column is checked are filed. Unchecked
                        ' attachments are skipped with no message.
                        If AttchDataGrid.Rows(i).Cells(0).Value = True Then
                            ' Scans backwards for the last dot and takes the text after it as the
                            ' type. For "report.v2.pdf" (length 13), the dot is at index 9, so
                            ' Substring(10, 3) gives "pdf". A name with no dot leaves TypeDoc
                            ' empty.
                            For j = oMI.Attachments.Item(i + 1).FileName.Length - 1 To 0 Step -1
                                TypeDoc = ""
                                If oMI.Attachments.Item(i + 1).FileName.Substring(j, 1) = "." Then
                                    TypeDoc = oMI.Attachments.Item(i + 1).FileName.Substring(j + 1, oMI.Attachments.Item(i + 1).FileName.Length - 1 - j)
                                    Exit For
                                End If
                            Next

                            ' Each grid cell overrides the matching form control for this
                            ' attachment only. A cell whose Value is Nothing falls back to the
                            ' form-wide value.
                            If AttchDataGrid.Rows(i).Cells(2).Value <> Nothing Then
                                DocTypeDoc = AttchDataGrid.Rows(i).Cells(2).Value.ToString 'doc type
                            Else
                                DocTypeDoc = DocTypecmb.Text
                            End If
                            If AttchDataGrid.Rows(i).Cells(3).Value <> Nothing Then
                                ' FormattedValue gives the text the grid displays for this cell,
                                ' rather than the stored Value.
                                SubjectDoc = AttchDataGrid.Rows(i).Cells(3).FormattedValue.ToString 'Subject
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
                                ' With no per-row description, cbFileName chooses between the
                                ' attachment's name in column 1 and the shared Descrtxt.
                                If cbFileName.Checked Then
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


                            If oai.TatFlag Then
                                If tatcmb.SelectedIndex = -1 Then
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                                Else
                                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                                End If
                            Else
                                DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, TypeDoc, DocTypeDoc, SubjectDoc, TatSbjDoc, DescriptionDoc, ToTextBox, AccountCbm.Text, i + 1, Date_18msk.Text)
                            End If
                            ' Adds one reminder row for each filed attachment, using that
                            ' attachment's description. The sender part still comes from txttobox,
                            ' not from the row's ToTextBox.
                            If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                                Dim msgtext As String
                                msgtext = " התקבל מייל מ " + txttobox.Text
                                msgtext = msgtext & " סימוכין " & FaxProperties.getsimuchin
                                msgtext = msgtext & " תאור " & DescriptionDoc
                                f_idkunmsg(1, msgtext, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now)
                            End If


                        End If
                    Next
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try
            Else
                ' Both validations must pass before anything is filed. The whole message is filed
                ' first, then each checked attachment.
                If SetCheckMustFields(2) = False Then
                    Me.Cursor = savedCursor
                    Return
                End If
                If CheckMustFieldsGrid() = False Then
                    Me.Cursor = savedCursor
                    Return
                End If
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    Try
                        FaxProperties = New ClsFax
                    Catch ex As Exception

                    End Try
                    DocData.setFX(FaxProperties)
                End If
                If oai.TatFlag Then
                    If tatcmb.SelectedIndex = -1 Then
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    Else
                        DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, tatcmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                    End If
                Else
                    DocData.SaveFileInJalrera(Custcmb.SelectedValue.ToString, Filecmb.SelectedValue.ToString, "msg", DocTypecmb.Text, Subjectcmb.Text, TatSbjcmb.Text, Descrtxt.Text, txttobox.Text, AccountCbm.Text, 0, Date_18msk.Text)
                End If
                ' In this mode a single reminder is written for the message only. The attachment
                ' loop below writes none.
                If oai.IsSendMsg And cbMsgWorker.SelectedIndex <> -1 Then
                    Dim msgtext As String
                    msgtext = " התקבל מייל מ " + txttobox.Text
                    msgtext = msgtext & " סימוכין " & FaxProperties.getsimuchin
                    msgtext = msgtext & " תאור " & Descrtxt.Text
                    f_idkunmsg(1, msgtext, Filecmb.SelectedValue.ToString, Custcmb.SelectedValue.ToString, cbMsgWorker.SelectedValue.ToString, Now)
                End If

                Dim TypeDoc As String
                Dim DocTypeDoc As String
                Dim SubjectDoc As String
                Dim TatSbjDoc As String
                Dim DescriptionDoc As String
                Dim ToTextBox As String

                Dim i, j As Integer
                Try
                ' Same per-attachment field resolution and save as the ImportAttchBtn loop, but
                ' without reminders.
                For i = 0 To oMI.Attachments.Count - 1
                    DocTypeDoc = ""
                    SubjectDoc = ""
                    TatSbjDoc = ""
                    DescriptionDoc = ""
                    ToTextBox = ""
                    If AttchDataGrid.Rows(i).Cells(0).Value = True Then
                        For j = oMI.Attachments.Item(i + 1).FileName.Length - 1 To 0 Step -1
                            TypeDoc = ""
                            If oMI.Attachments.Item(i + 1).FileName.Substring(j, 1) = "." Then
                                TypeDoc = oMI.Attachments.Item(i + 1).FileName.Substring(j + 1, oMI.Attachments.Item(i + 1).FileName.Length - 1 - j)
                                Exit For
                            End If
                        Next
                        If AttchDataGrid.Rows(i).Cells(2).Value <> Nothing Then
                            DocTypeDoc = AttchDataGrid.Rows(i).Cells(2).Value.ToString 'doc type
                        Else
                            DocTypeDoc = DocTypecmb.Text
                        End If
                        If AttchDataGrid.Rows(i).Cells(3).Value <> Nothing Then
                            SubjectDoc = AttchDataGrid.Rows(i).Cells(3).FormattedValue.ToString 'Subject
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
                            If cbFileName.Checked Then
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

                        If oai.TatFlag Then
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
                    MsgBox(ex.Message)
                    Me.Cursor = savedCursor
                    Exit Sub
                End Try
            End If

            ' Casting to _MailItem reaches the ReplyAll method, because on MailItem that name is
            ' shared with the ReplyAll event. Display(True) is modal, so the code below waits
            ' until the reply window closes. Any failure is ignored.
            Try
                Dim oMI2 As Outlook.MailItem
                oMI2 = CType(oMI, Outlook._MailItem).ReplyAll()
                oMI2.Display(True)
            Catch ex As Exception

            End Try
            ' Marks the source mail after filing. For example, subject "Invoice" becomes "SAVEDMIS
            ' - Invoice" and Descrtxt takes "Invoice". Each fallback branch sets the bare prefix
            ' instead. Save writes the change to the mailbox, and errors are ignored.
            If oai.isSAVEDMIS Then
                Try
                    If Not oMI.Subject Is Nothing Then
                        If Not IsDBNull(oMI.Subject) Then
                            If oMI.ToString <> "" Then
                                Descrtxt.Text = oMI.Subject.ToString
                                oMI.Subject = "SAVEDMIS - " + oMI.Subject.ToString
                            Else
                                oMI.Subject = "SAVEDMIS - "
                            End If
                        Else
                            oMI.Subject = "SAVEDMIS - "
                        End If
                    Else
                        oMI.Subject = "SAVEDMIS - "
                    End If
                    oMI.Save()
                Catch ex As Exception

                End Try
            End If
        Else
            'No mail or more than one mail was selected
        End If

        ' Reached on success and also when no single mail was selected, so the form closes in both
        ' cases.
        Me.Cursor = savedCursor

        Try

            Me.Close()
        Catch ex As Exception
            ' A failing Close is reported with Err.Description, and the form stays open.
            MsgBox("Botton1 - me.close " + Err.Description)
        End Try


    End Sub

    ''' <summary>
    ''' An empty handler, so selecting a value in TatSbjcmb triggers nothing here.
    ''' </summary>
    Private Sub TatSbjcmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TatSbjcmb.SelectedIndexChanged

    End Sub

    Private Sub AccountCbm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccountCbm.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' ComboBox1's selection is read only when Button5 is clicked. These empty handlers react to
    ''' nothing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged

    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus

    End Sub
End Class
