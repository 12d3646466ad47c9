Imports AddinExpress.MSO

''' <summary>
''' The add-in: Outlook creates it and raises its start-up. It offers the command that opens
''' frmJalreraMail on the selected items, the pane ADXOlFrmJalreraMail in the mail compose window,
''' and watches Sent Items so that a mail sent with the pane's choices is filed. Every form and class
''' reaches the office database, its parameters row and the settings through it, as oai.
''' </summary>
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Settings"
    Public AccDataPath As String
    Public DataFiles() As String
    Public currSys As String
    Public currAccountNo As String
    Public win4group As String
    Public win4groupdir As String
    Public sulam As String
    ''' <summary>The folder where a PDF is signed: the form writes pdftosign.pdf/.sgn there and JalreraDocData files the .sgn from it.</summary>
    Public SignFolder As String
    Public codbc As Boolean
    Public TatFlag As Boolean
    Public isSAVEDMIS As Boolean
    Public IsSendMsg As Boolean
    Public isEfunDocTik As Boolean
    Public isDescription As Boolean
    Public IsSecretDoc As Boolean
    Public FaxAsLink As Boolean
#End Region

    Public oApp As Outlook.Application
    ''' <summary>The active Word and Excel applications for item types 3 and 13; nothing in this add-in sets them.</summary>
    Public wApp As Object
    Public eApp As Object
    Public dcfn As ADODB.Recordset

    ' Send and save: the pane records its choices here, and OutlookItemsEventsClass1 files the sent mail with them.
    Public isSendAndSave As Boolean
    Public sentMailRecord As MailRecord
    Public currentSentItemsFolder As Object
    Public sentItemsEvents As OutlookItemsEventsClass1

    Private conn As ADODB.Connection
    Private WithEvents saveCommand As New ADXCommand With {.Caption = "שמור במשפטית"}

    Public Sub New()
        Commands.Add(saveCommand)
        Panes.Add(New ADXOlPane With {.FormType = GetType(ADXOlFrmJalreraMail), .InspectorItemType = Outlook.OlItemType.olMailItem})
    End Sub

    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As EventArgs) Handles Me.AddinStartupComplete
        ReadSettings()
        oApp = DirectCast(OutlookApp, Outlook.Application)
        sentItemsEvents = New OutlookItemsEventsClass1(Me)
        sentItemsEvents.ConnectTo(oApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail))
    End Sub

    Public Sub ReadSettings()
        With My.Settings
            AccDataPath = .AccDataPath
            DataFiles = .DataFiles.Split(";"c)
            currSys = .currSys
            currAccountNo = .currAccountNo
            win4group = .win4group
            win4groupdir = .win4groupdir
            sulam = .sulam
            SignFolder = .SignFolder
            If SignFolder = "" Then SignFolder = IO.Path.GetTempPath()
            codbc = .codbc
            TatFlag = .TatFlag
            isSAVEDMIS = .isSAVEDMIS
            IsSendMsg = .IsSendMsg
            isEfunDocTik = .isEfunDocTik
            isDescription = .isDescription
            IsSecretDoc = .IsSecretDoc
            FaxAsLink = .FaxAsLink
        End With
    End Sub

    ''' <summary>The command: opens the save dialog on Outlook's current selection.</summary>
    Private Sub saveCommand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles saveCommand.Click
        Setdcfn2()
        Using frm As New frmJalreraMail
            frm.oai = Me
            frm.ShowDialog()
        End Using
    End Sub

#Region "Office database"
    ''' <summary>The connection to the office database at AccDataPath, opened again when read after closeConnection.</summary>
    Public ReadOnly Property oleDbConn As ADODB.Connection
        Get
            If conn Is Nothing OrElse conn.State = ADODB.ObjectStateEnum.adStateClosed Then
                conn = New ADODB.Connection
                conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AccDataPath)
            End If
            Return conn
        End Get
    End Property

    Public Sub closeConnection()
        If conn IsNot Nothing Then conn.Close()
    End Sub

    ''' <summary>Reads the office parameters row again.</summary>
    Public Sub Setdcfn2()
        dcfn = Query("SELECT * FROM DCFN")
    End Sub

    Private Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = oleDbConn
        cmd.CommandText = sql
        For Each v As Object In values
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, v))
        Next
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>
    ''' The rows that a form's list or a filing step reads, by the list's name and a mode. text is
    ''' what the user typed (for TLB035_Word_doc the whole SELECT), key1 and key2 the chosen customer,
    ''' file or subject; withClosed also takes closed files. In THA001_Av, Tax_Year '0001' holds the
    ''' workers and '0002' the customers.
    ''' </summary>
    Public Function GetRecordsetToForm(ByVal text As String, ByVal comboName As String, ByVal type As Integer, ByVal key1 As String, ByVal key2 As String, ByVal withClosed As Boolean) As ADODB.Recordset
        Dim openOnly As String = If(withClosed, "", " AND IFNULL(f.Closed,0)=0")
        Const fileCols As String = "SELECT f.Description, f.FrmtFileNo, f.File_No FROM TLA011_File f WHERE f.System_No_001=?"
        Const custCols As String = "SELECT a.Name_009, a.FrmtAccountNo, a.Account_No FROM THA001_Av a WHERE a.Tax_Year='0002' AND a.System_No=?"
        Const mainFile As String = " AND IFNULL(f.Main_File_No,'')=''"
        Select Case comboName
            Case "AccountCmb"
                Return Query("SELECT Name_009, Account_No FROM THA001_Av WHERE Tax_Year='0001' AND System_No=? AND Status='1' ORDER BY Name_009", currSys)
            Case "Custcmb"
                If type = 3 Or type = 4 Then
                    Return Query(custCols & " AND a.Account_No IN (SELECT Account_No_001 FROM TLA011_File WHERE System_No_001=? AND File_No=?) ORDER BY a.Name_009", currSys, currSys, text)
                End If
                Dim match As String = If(type = 1, " AND a.Name_009 LIKE '%'||?||'%'", " AND a.Account_No LIKE ?||'%'")
                Dim hasOpenFile As String = If(withClosed, "", " AND EXISTS (SELECT 1 FROM TLA011_File f WHERE f.System_No_001=a.System_No AND f.Account_No_001=a.Account_No" & openOnly & ")")
                Dim order As String = If(type = 1, " ORDER BY a.Name_009", " ORDER BY a.Account_No")
                Return Query(custCols & match & hasOpenFile & order, currSys, text)
            Case "Filecmb"
                ' The odd of each pair of modes orders by description, the even by number.
                Dim byNameOrNumber As String = If(type Mod 2 = 1, " ORDER BY f.Description", " ORDER BY f.File_No")
                Select Case type
                    Case 1, 2
                        Return Query(fileCols & " AND f.Account_No_001=?" & mainFile & openOnly & FileTextMatch(type), currSys, key1, text)
                    Case 9, 10
                        Return Query(fileCols & mainFile & openOnly & FileTextMatch(type - 8), currSys, text)
                    Case 3, 4
                        Return Query(fileCols & " AND f.Civil_File_No LIKE '%'||?||'%'" & openOnly & byNameOrNumber, currSys, text)
                    Case 5, 6
                        Return Query(fileCols & " AND f.Policy_No LIKE '%'||?||'%'" & openOnly & byNameOrNumber, currSys, text)
                    Case 7, 8
                        Return Query(fileCols & " AND f.Claim_No LIKE '%'||?||'%'" & openOnly & byNameOrNumber, currSys, text)
                End Select
            Case "tatcmb"
                Return Query(fileCols & " AND f.Main_File_No=? AND f.Account_No_001=?" & FileTextMatch(type), currSys, key1, key2, text)
            Case "DocTypecmb"
                Return Query("SELECT Description FROM DocTypes WHERE System_No=? ORDER BY Description", currSys)
            Case "Subjectcmb"
                Return Query("SELECT Description, TableCode FROM Subjects WHERE System_No=? ORDER BY Description", currSys)
            Case "TatSbjcmb"
                Return Query("SELECT SubDescription FROM SubSubjects WHERE TableCode=? ORDER BY SubDescription", key1)
            Case "EfunDoc"
                Return Query("SELECT Fldra, Fldradesc FROM EfunDoc WHERE System_No=? AND File_No=? ORDER BY Fldra", currSys, key1)
            Case "cbSystem"
                Return Query("SELECT System_No, Description FROM Systems ORDER BY System_No")
            Case "glblawyer999"
                Return Query("SELECT Account_No, Credit FROM THA001_Av WHERE Account_No='glblawyer999'")
            Case "MaxDocNo"
                Return Query("SELECT IFNULL(MAX(CAST(Doc_No AS INTEGER)),0) AS MaxNo FROM TLB035_Word_doc WHERE System_No=? AND (?='' OR Account_No_001=?) AND (?='' OR File_No=?)", currSys, key1, key1, key2, key2)
            Case "TLB035_Help"
                Return Query("SELECT Account_No_35, file_no_35, Doc_No_35 FROM TLB035_Help WHERE Doc_No_35=?", text)
            Case "TLB035_Word_doc"
                Return Query(text)
        End Select
        Throw New ArgumentException("No list named " & comboName & " with mode " & type)
    End Function

    ''' <summary>Mode 1 finds files by description, mode 2 by number; an empty text finds them all.</summary>
    Private Function FileTextMatch(ByVal type As Integer) As String
        If type = 1 Then Return " AND f.Description LIKE '%'||?||'%' ORDER BY f.Description"
        Return " AND f.File_No LIKE ?||'%' ORDER BY f.File_No"
    End Function
#End Region

#Region "Lists shared by the dialog and the pane"
    ''' <summary>The data files of the settings, the current one chosen.</summary>
    Public Sub FillDataFiles(ByVal cbSysFile As ComboBox)
        cbSysFile.Items.Clear()
        cbSysFile.Items.AddRange(DataFiles)
        cbSysFile.SelectedItem = AccDataPath
    End Sub

    ''' <summary>Points the add-in at another data file and lists its systems.</summary>
    Public Sub ChangeDataFile(ByVal path As String, ByVal cbSystem As ComboBox)
        closeConnection()
        AccDataPath = path
        FillSystems(cbSystem)
    End Sub

    ''' <summary>The systems of the current data file, the current one chosen.</summary>
    Public Sub FillSystems(ByVal cbSystem As ComboBox)
        Dim systems As New ArrayList
        Dim rs As ADODB.Recordset = GetRecordsetToForm("", "cbSystem", 0, "", "", False)
        Do While Not rs.EOF
            systems.Add(New ArrayRec5(rs.Fields("Description").Value.ToString, "", rs.Fields("System_No").Value.ToString, "", ""))
            rs.MoveNext()
        Loop
        rs.Close()
        cbSystem.DataSource = Nothing
        cbSystem.DataSource = systems
        cbSystem.DisplayMember = "v1"
        cbSystem.ValueMember = "v3"
        cbSystem.SelectedValue = currSys
    End Sub

    ''' <summary>
    ''' Fills a form's cbMsgWorker with all workers and preselects accountNo. If no account matches, accInd
    ''' stays 0 and the first worker is selected.
    ''' </summary>
    Public Sub SetWorkerToSendMsg(ByVal cbMsgWorker As ComboBox, ByVal accountNo As String)
        Dim arrSendAccount As ArrayList
        Dim accountRs As ADODB.Recordset = Nothing
        Try
            ' DataSource must be cleared before Items.Clear, because a bound ComboBox does not
            ' allow its Items to be changed.
            cbMsgWorker.DataSource = Nothing
            cbMsgWorker.Items.Clear()
            arrSendAccount = New ArrayList
            accountRs = GetRecordsetToForm("", "AccountCmb", 1, "", "", False)
        Catch ex As Exception
            MsgBox(ex.Message + " DataLoad 9 ")
        End Try

        Dim j As Integer
        Dim accInd As Integer

        Try
            ' If the recordset is empty, the combo is left with no items and SelectedIndex stays
            ' -1, so no reminder is sent.
            If Not accountRs.EOF Then
                accountRs.MoveFirst()
                j = 0
                While Not accountRs.EOF
                    arrSendAccount.Add(New ArrayRec5(accountRs.Fields("Name_009").Value.ToString, "", accountRs.Fields("Account_No").Value.ToString, "", ""))
                    If accountRs.Fields("Account_No").Value.ToString = accountNo Then
                        accInd = j
                    End If
                    j = j + 1
                    accountRs.MoveNext()
                End While
                ' DisplayMember and ValueMember are set after DataSource so that SelectedValue
                ' returns the Account_No stored in v3.
                cbMsgWorker.DataSource = arrSendAccount
                cbMsgWorker.DisplayMember = "v1"
                cbMsgWorker.ValueMember = "v3"
                cbMsgWorker.SelectedIndex = accInd
            End If

            accountRs.Close()
            accountRs = Nothing

        Catch ex As Exception
            MsgBox(ex.Message + " DataLoad 510 ")
        End Try

    End Sub
#End Region

End Class
