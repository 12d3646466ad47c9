' Files one item (an Outlook item, a mail attachment, the active Word document, the active Excel
' workbook or a signed file) into a folder tree built from an account and a file number. The item
' is saved under a newly issued document number and recorded as a new TLB035_Word_doc row.
' SaveFileInJalrera drives the whole path: it parses the date and looks up the display forms of
' the account and file numbers. It then calls F_BringDocNumber, f_new_dir and f_Simuchin in an
' order set by the Simuchin setting, adds the row through F_New_RecordAllTypes and writes the file
' to Location\DocNo.extension. The helpers pass values to each other through private fields rather
' than parameters, and all of them read their settings from the oai.dcfn record. Option Compare
' Text makes the = comparisons and Select Case tests in this file case-insensitive.
Option Compare Text
Imports System.Data.SqlClient
Imports System.Collections
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Globalization
Imports System
''' <summary>
''' State for filing one item. SaveFileInJalrera fills the private fields that F_BringDocNumber,
''' f_new_dir, f_Simuchin and F_New_RecordAllTypes read, so these must run after it has set them.
''' itemType selects the source: 1 mail, 2 report, 3 active Word document, 4 post, 5 contact, 6
''' appointment, 7 task, 8 journal, 9 distribution list, 10 note, 11 meeting, 12 document item, 13
''' active Excel workbook, 15 signed file.
''' </summary>
Public Class JalreraDocData
    ''' <summary>
    ''' Supplies the database connection, the settings record dcfn, the current system number, the
    ''' group directory and the Word and Excel application objects that every step reads; it has to
    ''' be set before any method here runs.
    ''' </summary>
    Public oai As AddinModule
    ''' <summary>
    ''' mailItemDD is read for itemType 1 and also, whatever itemType is, as the source of
    ''' attachments when SaveFileInJalrera gets a non-zero attachment number; each of the other item
    ''' fields is read only for its own itemType.
    ''' </summary>
    Public mailItemDD As Outlook.MailItem
    Public reportItemDD As Outlook.ReportItem
    Public documentItemDD As Outlook.DocumentItem
    Private documentObj As Object
    Public AppointmentItemDD As Outlook.AppointmentItem
    Public MeetingItemDD As Outlook.MeetingItem
    Public PostItemDD As Outlook.PostItem
    Public ContactItemDD As Outlook.ContactItem
    Public TaskItemDD As Outlook.TaskItem
    Public JournalItemDD As Outlook.JournalItem
    Public DistListItemDD As Outlook.DistListItem
    Public NoteItemDD As Outlook.NoteItem
    Public itemType As Integer
    Private custRs As New ADODB.Recordset
    Private fileRs As New ADODB.Recordset
    Private tatRs As New ADODB.Recordset
    Private arrCust As New ArrayList
    Private arrFile As New ArrayList
    Private arrSub As New ArrayList
    ''' <summary>
    ''' Starts as the display form of the account number from THA001_Av and is rewritten in place
    ''' into folder-name form (letters converted, numeric values without leading zeros, eight
    ''' characters plus a dot and up to three more). When the lookup finds no row it keeps its
    ''' earlier value.
    ''' </summary>
    Public Account_noStr As String
    ''' <summary>
    ''' Display form of the file number from TLA011_File; SaveFileInJalrera removes a leading copy
    ''' of the account number from it before converting it like Account_noStr.
    ''' </summary>
    Public file_noStr As String
    ''' <summary>
    ''' Unformatted account and file keys as passed in; these, not the display forms, go into the
    ''' database filters and into the new row.
    ''' </summary>
    Private Account_real As String
    Private file_real As String
    Private extenFile As String
    ''' <summary>
    ''' Reference text from f_Simuchin; F_New_RecordAllTypes extends it with the document number
    ''' except in mode 7, and that extended text is what the Word properties and SimuchinInsert
    ''' receive.
    ''' </summary>
    Private Simuchin As String
    ''' <summary>
    ''' Folder for the saved file as set by f_new_dir; it is also stored in the Location column of
    ''' the new row.
    ''' </summary>
    Private Location As String
    ''' <summary>
    ''' Number from F_BringDocNumber padded with zeros to at least seven characters, used both as
    ''' the file name and as Doc_No.
    ''' </summary>
    Private DocNo As String
    ''' <summary>
    ''' The same number without padding, e.g. 42 where DocNo is "0000042"; f_Simuchin and the
    ''' reference suffix use this form.
    ''' </summary>
    Private DocNoZer As String
    Private docType As String
    Private docSubj As String
    Private docSubSubj As String
    Private descr As String
    Private niman As String
    Private worker As String
    ''' <summary>
    ''' Date text kept by SaveFileInJalrera; F_New_RecordAllTypes stores it as Doc_Date when IsDate
    ''' accepts it and otherwise derives a date from the item.
    ''' </summary>
    Private DateStr As String
    ''' <summary>
    ''' When True, SimuchinInsert types the description on its own line after the reference text.
    ''' </summary>
    Public cbSimPlus As Boolean
    Public toSign As Boolean = False
    ''' <summary>
    ''' Optional receiver: when set, it is given the final path of the saved file and the extended
    ''' reference text.
    ''' </summary>
    Public fx As MelleDex.ClsFax
    ''' <summary>
    ''' When True, the new row gets EditTime "-1".
    ''' </summary>
    Public SecretDoc As Boolean = False
    ''' <summary>
    ''' Written to the Fileifun column when oai.isEfunDocTik is True.
    ''' </summary>
    Public EfunDocNo As String
    ''' <summary>
    ''' Day, month and year are read through a Gregorian calendar, so the numbers stay Gregorian
    ''' whatever calendar the current culture uses.
    ''' </summary>
    Private calendar1 As New GregorianCalendar
#Region "  Function & Sub"
    ''' <summary>
    ''' Keeps the object passed in; later saves report their path and reference text to it.
    ''' </summary>
    Public Sub setFX(ByRef f As MelleDex.ClsFax)
        Try
            fx = f
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Files one item for account_rl and file_rl. fileType is the extension of the saved file;
    ''' docT, docS, docSS, desc, towhom and work fill the type, subject, sub-subject, description,
    ''' addressee and worker columns; attNo 0 saves the item itself and a positive value saves that
    ''' attachment; dt is a day/month/year text. Each stage sits in its own Try, so a failure shows
    ''' a message and the next stage still runs, except that an empty Location ends the call before
    ''' the row or file is written.
    ''' </summary>
    Public Sub SaveFileInJalrera(ByVal account_rl As String, ByVal file_rl As String, ByVal fileType As String, ByVal docT As String, ByVal docS As String, ByVal docSS As String, ByVal desc As String, ByVal towhom As String, ByVal work As String, ByVal attNo As Integer, ByVal dt As String)
        Dim fullPath As String
        Dim i As Integer
        Dim outString As Integer
        Dim DirStr As String
        Dim Year As String
        Dim Month As String
        Dim Day As String
        Dim dateStr1 As String
        Dim attNum As Integer
        Try
            ' Splits dt on its first two slashes into day, month and year, e.g. "5/3/" followed by
            ' a year gives Day "5", Month "3" and the remainder as Year; outString holds the index
            ' of the last slash found.
            For i = 0 To dt.Length - 1
                If dt.Substring(i, 1) = "/" Then
                    Day = dt.Substring(0, i)
                    outString = i
                    Exit For
                End If
            Next

            For i = outString + 1 To dt.Length - 1
                If dt.Substring(i, 1) = "/" Then
                    Month = dt.Substring(outString + 1, i - (outString + 1))
                    outString = i
                    Exit For
                End If
            Next
            Year = dt.Substring(outString + 1, dt.Length - (outString + 1))
        Catch ex As Exception
        End Try
        Try
            ' The parts are converted to numbers for the DateTime constructor; any part that is
            ' missing or out of range (say day 31 with month 2) throws, and today's date is used
            ' instead. A valid date is reformatted by the current culture's short date pattern,
            ' which need not be day/month/year.
            dateStr1 = New DateTime(Year, Month, Day).ToShortDateString
        Catch ex As Exception
            ' Fallback without zero padding, e.g. day 7 and month 3 give "7/3/" followed by the
            ' year.
            dateStr1 = calendar1.GetDayOfMonth(Now) & "/" & calendar1.GetMonth(Now) & "/" & calendar1.GetYear(Now)
        End Try
        Try
            Dim AccountStr As String
            Dim result As ADODB.Recordset
            ' Looks up the display form of the account number for tax year 0002 and the current
            ' system; single quotes in the values are doubled so they stay inside the SQL
            ' literals.
            AccountStr = "select FrmtAccountNo from THA001_Av where Tax_Year = '0002' and System_No='" & Replace(oai.currSys, "'", "''") & "' and Account_No = '" & Replace(account_rl, "'", "''") & "'"
            result = New ADODB.Recordset
            result.Open(AccountStr, oai.oleDbConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If result.EOF = False Then
                result.MoveFirst()
                Account_noStr = result.Fields("FrmtAccountNo").Value.ToString
            End If
            result.Close()
            result = Nothing
            ' Same lookup for the file, restricted to this account and system.
            AccountStr = "SELECT FrmtFileNo from TLA011_File where File_No = '" & Replace(file_rl, "'", "''") & "' and System_No_001 = '" & Replace(oai.currSys, "'", "''") & "' AND TLA011_File.Account_No_001= '" & Replace(account_rl, "'", "''") & "'"
            result = New ADODB.Recordset
            result.Open(AccountStr, oai.oleDbConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If result.EOF = False Then
                result.MoveFirst()
                file_noStr = result.Fields("FrmtFileNo").Value.ToString
            End If
            result.Close()
            result = Nothing
            Account_real = account_rl
            file_real = file_rl
            extenFile = fileType
            docType = docT
            docSubj = docS
            docSubSubj = docSS
            descr = desc
            ' Signed files get a fixed suffix on their description.
            If itemType = 15 Then
                descr = desc & " - חתום"
            End If
            niman = towhom
            worker = work
            attNum = attNo
            DateStr = dateStr1

        Catch ex As Exception
            MsgBox("SaveFileInJalrera - 1 " & Err.Description)
        End Try

        Try
            Dim dest As String
            dest = file_noStr
            ' Removes the account number and one separator character from the front of the file
            ' number, e.g. account "1234" and file "1234/7" give "7". If the file number has no
            ' character left after the prefix, Right raises and the Catch leaves the value as it
            ' was.
            If Account_noStr = Left(file_noStr, Len(Account_noStr)) Then
                file_noStr = Right(file_noStr, Len(file_noStr) - Len(Account_noStr) - 1)
            End If

        Catch ex As Exception
        End Try
        Try
            ' The Simuchin mode decides the order of the steps. Mode 2 builds the reference from
            ' the unconverted numbers saved in acc2 and file2, and only after F_BringDocNumber and
            ' f_new_dir, because f_Simuchin mode 2 reads DocNoZer and Location. Mode 7 also needs
            ' DocNoZer first, and here f_new_dir runs on the display forms before the conversion
            ' below. All other modes take the reference from the display forms first and get the
            ' number and the folder last.
            If oai.dcfn.Fields("Simuchin").Value.ToString = "2" Then
                Dim acc2 As String
                Dim file2 As String
                acc2 = Account_noStr
                file2 = file_noStr
                ' f_get_mehisa turns Hebrew letters into Latin letters and backslashes into
                ' underscores so the numbers can serve as folder names.
                Account_noStr = f_get_mehisa(Account_noStr)
                file_noStr = f_get_mehisa(file_noStr)
                ' A name longer than eight characters becomes eight characters, a dot and at most
                ' three more, e.g. "ABCDEFGHIJKL" becomes "ABCDEFGH.IJK"; anything past the
                ' eleventh character is dropped.
                If Len(Account_noStr) > 8 Then
                    Account_noStr = Left(Account_noStr, 8) & "." & Mid(Account_noStr, 9, 3)
                End If
                If Len(file_noStr) > 8 Then
                    file_noStr = Left(file_noStr, 8) & "." & Mid(file_noStr, 9, 3)
                End If
                file_noStr = f_get_mehisa(file_noStr)
                DocNo = F_BringDocNumber()
                DirStr = f_new_dir()
                Simuchin = f_Simuchin(acc2, file2)
            ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "7" Then
                DocNo = F_BringDocNumber()
                DirStr = f_new_dir()
                ' In mode 7 the reference is the unpadded document number itself, so it does not
                ' depend on the conversion that follows.
                Simuchin = f_Simuchin(Account_noStr, file_noStr)
                Account_noStr = f_get_mehisa(Account_noStr)
                file_noStr = f_get_mehisa(file_noStr)
                Account_noStr = f_get_mehisa(Account_noStr)
                If Len(Account_noStr) > 8 Then
                    Account_noStr = Left(Account_noStr, 8) & "." & Mid(Account_noStr, 9, 3)
                End If
                If Len(file_noStr) > 8 Then
                    file_noStr = Left(file_noStr, 8) & "." & Mid(file_noStr, 9, 3)
                End If

            Else
                ' Modes other than 2 and 7 need neither the document number nor the folder for the
                ' reference, so it is taken from the display forms before they are converted.
                Simuchin = f_Simuchin(Account_noStr, file_noStr)
                Account_noStr = f_get_mehisa(Account_noStr)
                file_noStr = f_get_mehisa(file_noStr)
                Account_noStr = f_get_mehisa(Account_noStr)
                If Len(Account_noStr) > 8 Then
                    Account_noStr = Left(Account_noStr, 8) & "." & Mid(Account_noStr, 9, 3)
                End If
                If Len(file_noStr) > 8 Then
                    file_noStr = Left(file_noStr, 8) & "." & Mid(file_noStr, 9, 3)
                End If
                ' F_BringDocNumber reads Account_real and file_real (for DocCount 2 and 3), which
                ' were set above; f_new_dir then builds the folders from the converted numbers.
                DocNo = F_BringDocNumber()
                DirStr = f_new_dir()
            End If
            ' For one office, recognised by the first five characters of Office_Name, the
            ' reference is recomputed from the converted numbers and replaces the one chosen
            ' above.
            If Left(oai.dcfn.Fields("Office_Name").Value.ToString, 5) = "בלומר" Then
                Simuchin = f_Simuchin(Account_noStr, file_noStr)
            End If

        Catch ex As Exception
            MsgBox("SaveFileInJalrera - 3 " & Err.Description)
        End Try
        ' ttt records how far the block got, so the error message shows which step failed.
        Dim ttt As String
        Try
            ttt = "1"
            ' Without a folder there is nowhere to save, so the call ends before any row is added.
            If Location = "" Then
                ttt = "2"
                MsgBox("חסר מיקום מסמך, סגור טופס זה ונסה שוב!")
                ttt = "3"
                Exit Sub
            End If
            ttt = "5"
            ' The row is added with the unformatted keys before the file is written; a failure in
            ' the save below does not remove it.
            DirStr = F_New_RecordAllTypes(Account_real, file_real, extenFile)
            ttt = "6"
            If Location = "" Then
                ttt = "7"
                MsgBox("שגיאה במיקום מסמך!")
                ttt = "8"
                Exit Sub
            End If
            ttt = "10"
        Catch ex As Exception
            MsgBox("SaveFileInJalrera - 4 ttt = " & ttt & " - " & Err.Description)
        End Try

        Dim pathSgn As String
        ' Signed items (itemType 15) are copied from the .sgn file in the add-in's sign folder. The
        ' .pdf at the same place is removed first, and a failure to remove it is ignored.
        pathSgn = oai.SignFolder & "\pdftosign.sgn"
        Try
            If System.IO.File.Exists(oai.SignFolder & "\pdftosign.pdf") = True Then
                System.IO.File.Delete(oai.SignFolder & "\pdftosign.pdf")
            End If
        Catch ex As Exception

        End Try
        Try
            ' attNum 0 saves the item chosen by itemType; any other value is a 1-based attachment
            ' index into mailItemDD, except for itemType 15, where the signed file is copied
            ' instead.
            If attNum = 0 Then
                ' With New020_3 = "1", oai.win4groupdir is put in front of Location to form the
                ' full path.
                If oai.dcfn.Fields("New020_3").Value.ToString = "1" Then
                    If itemType = 1 Then
                        ' Outlook items are written in .msg format whatever extension the caller
                        ' passed; in this branch only mail and report items are checked for
                        ' existence afterwards.
                        mailItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        fullPath = oai.win4groupdir & Location & "\" & DocNo & "." & extenFile
                        If System.IO.File.Exists(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile) = True Then
                        Else
                            MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                        End If
                    ElseIf itemType = 2 Then
                        reportItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        fullPath = oai.win4groupdir & Location & "\" & DocNo & "." & extenFile
                        If System.IO.File.Exists(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile) = True Then
                        Else
                            MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                        End If
                    ElseIf itemType = 3 Then
                        ' Word built-in properties 1 to 5 are Title, Subject, Author, Keywords and
                        ' Comments. The description goes to Title, the worker to Subject and
                        ' Author, and the reference text, already extended by
                        ' F_New_RecordAllTypes, to Keywords and Comments. Format 12 is the Word
                        ' XML document format (.docx).
                        oai.wApp.ActiveDocument.BuiltInDocumentProperties(1) = descr
                        oai.wApp.ActiveDocument.BuiltInDocumentProperties(2) = work
                        oai.wApp.ActiveDocument.BuiltInDocumentProperties(3) = work
                        oai.wApp.ActiveDocument.BuiltInDocumentProperties(5) = Simuchin
                        oai.wApp.ActiveDocument.BuiltInDocumentProperties(4) = Simuchin
                        oai.wApp.ActiveDocument.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, 12)
                        ' SimuchinInsert runs after SaveAs, so its caption change and any typed
                        ' reference affect the open document, not the file just written.
                        SimuchinInsert()
                    ElseIf itemType = 12 Then
                        ' A document item is saved by writing out its first attachment.
                        documentItemDD.Attachments.Item(1).SaveAsFile(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)
                    ElseIf itemType = 4 Then
                        PostItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 5 Then
                        ContactItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 6 Then
                        AppointmentItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 7 Then
                        TaskItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 8 Then
                        JournalItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 9 Then
                        DistListItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 10 Then
                        NoteItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 11 Then
                        MeetingItemDD.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                    ElseIf itemType = 13 Then
                        ' 51 is the Open XML workbook format (.xlsx); xlNoChange keeps the
                        ' workbook's access mode.
                        oai.eApp.ActiveWorkbook.SaveAs(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile, 51, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                    ElseIf itemType = 15 Then
                        ' The .sgn file is copied only when it exists. File.Copy does not
                        ' overwrite, so an existing target raises and reaches the message in the
                        ' outer Catch.
                        If System.IO.File.Exists(pathSgn.ToString()) Then
                            System.IO.File.Copy(pathSgn.ToString(), oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)
                        End If
                    End If
                    ' fx learns the final path in whichever form this branch used.
                    If Not IsNothing(fx) Then
                        Me.fx.setlocation(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)
                    End If
                Else
                    ' For one office, recognised by the first 16 characters of Office_Name, the
                    ' path keeps only the drive letter of the group directory and drops the first
                    ' seven characters of Location. For example, a group directory on drive G and
                    ' a Location of "1234567\Docs\12" give "G:\Docs\12". A Location shorter than
                    ' seven characters makes Substring throw.
                    If oai.dcfn.Fields("Office_Name").Value.ToString.Length >= 16 Then
                        If oai.dcfn.Fields("Office_Name").Value.ToString.Substring(0, 16) = "ד. כהנוביץ גלבוע" Then
                            If itemType = 1 Then
                                mailItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                                fullPath = oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile
                                If System.IO.File.Exists(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile) = True Then
                                Else
                                    MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                                End If
                            ElseIf itemType = 2 Then
                                reportItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 3 Then
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(1) = descr
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(2) = work
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(3) = work
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(5) = Simuchin
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(4) = Simuchin
                                oai.wApp.ActiveDocument.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, 12)
                                SimuchinInsert()
                            ElseIf itemType = 12 Then
                                documentItemDD.Attachments.Item(1).SaveAsFile(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile)
                            ElseIf itemType = 4 Then
                                PostItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 5 Then
                                ContactItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 6 Then
                                AppointmentItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 7 Then
                                TaskItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 8 Then
                                JournalItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 9 Then
                                DistListItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 10 Then
                                NoteItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 11 Then
                                MeetingItemDD.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 13 Then
                                oai.eApp.ActiveWorkbook.SaveAs(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile, 51, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                            ElseIf itemType = 15 Then
                                If System.IO.File.Exists(pathSgn.ToString()) Then
                                    System.IO.File.Copy(pathSgn.ToString(), oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile)
                                End If
                            End If
                            If Not IsNothing(fx) Then
                                Me.fx.setlocation(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile)
                            End If
                        Else
                            ' Other offices without the group-directory setting use Location as
                            ' the complete folder path.
                            If itemType = 1 Then
                                mailItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                                fullPath = Location & "\" & DocNo & "." & extenFile
                                If System.IO.File.Exists(Location & "\" & DocNo & "." & extenFile) = True Then
                                Else
                                    MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                                End If
                            ElseIf itemType = 2 Then
                                reportItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 3 Then
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(1) = descr
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(2) = work
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(3) = work
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(5) = Simuchin
                                oai.wApp.ActiveDocument.BuiltInDocumentProperties(4) = Simuchin
                                oai.wApp.ActiveDocument.SaveAs(Location & "\" & DocNo & "." & extenFile, 12)
                                SimuchinInsert()
                            ElseIf itemType = 12 Then
                                documentItemDD.Attachments.Item(1).SaveAsFile(Location & "\" & DocNo & "." & extenFile)
                            ElseIf itemType = 4 Then
                                PostItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 5 Then
                                ContactItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 6 Then
                                AppointmentItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 7 Then
                                TaskItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 8 Then
                                JournalItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 9 Then
                                DistListItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 10 Then
                                NoteItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 11 Then
                                MeetingItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            ElseIf itemType = 13 Then
                                oai.eApp.ActiveWorkbook.SaveAs(Location & "\" & DocNo & "." & extenFile, 51, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                            ElseIf itemType = 15 Then
                                If System.IO.File.Exists(pathSgn.ToString()) Then
                                    System.IO.File.Copy(pathSgn.ToString(), Location & "\" & DocNo & "." & extenFile)
                                End If
                            End If
                            If Not IsNothing(fx) Then
                                Me.fx.setlocation(Location & "\" & DocNo & "." & extenFile)
                            End If
                        End If
                    Else
                        ' An Office_Name shorter than 16 characters cannot match the office test,
                        ' so Location is used as it is.
                        If itemType = 1 Then
                            mailItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                            fullPath = Location & "\" & DocNo & "." & extenFile
                            If System.IO.File.Exists(Location & "\" & DocNo & "." & extenFile) = True Then
                            Else
                                MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                            End If
                        ElseIf itemType = 2 Then
                            reportItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 3 Then
                            oai.wApp.ActiveDocument.BuiltInDocumentProperties(1) = descr
                            oai.wApp.ActiveDocument.BuiltInDocumentProperties(2) = work
                            oai.wApp.ActiveDocument.BuiltInDocumentProperties(3) = work
                            oai.wApp.ActiveDocument.BuiltInDocumentProperties(5) = Simuchin
                            oai.wApp.ActiveDocument.BuiltInDocumentProperties(4) = Simuchin
                            oai.wApp.ActiveDocument.SaveAs(Location & "\" & DocNo & "." & extenFile, 12)
                            SimuchinInsert()
                        ElseIf itemType = 12 Then
                            documentItemDD.Attachments.Item(1).SaveAsFile(Location & "\" & DocNo & "." & extenFile)
                        ElseIf itemType = 4 Then
                            PostItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 5 Then
                            ContactItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 6 Then
                            AppointmentItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 7 Then
                            TaskItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 8 Then
                            JournalItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 9 Then
                            DistListItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 10 Then
                            NoteItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 11 Then
                            MeetingItemDD.SaveAs(Location & "\" & DocNo & "." & extenFile, Outlook.OlSaveAsType.olMSG)
                        ElseIf itemType = 13 Then
                            oai.eApp.ActiveWorkbook.SaveAs(Location & "\" & DocNo & "." & extenFile, 51, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                        ElseIf itemType = 15 Then
                            If System.IO.File.Exists(pathSgn.ToString()) Then
                                System.IO.File.Copy(pathSgn.ToString(), Location & "\" & DocNo & "." & extenFile)
                            End If
                        End If
                        If Not IsNothing(fx) Then
                            Me.fx.setlocation(Location & "\" & DocNo & "." & extenFile)
                        End If
                    End If


                End If

            Else
                ' Attachment or signed-file save: the same three path forms as above, each
                ' followed by an existence check on the written file.
                If oai.dcfn.Fields("New020_3").Value.ToString = "1" Then
                    If itemType = 15 Then
                        If System.IO.File.Exists(pathSgn.ToString()) Then
                            System.IO.File.Copy(pathSgn.ToString(), oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)
                        End If
                    Else
                        ' The attachment is taken from mailItemDD whatever itemType is; Outlook
                        ' attachment indexes start at 1.
                        mailItemDD.Attachments.Item(attNum).SaveAsFile(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)

                    End If
                    fullPath = oai.win4groupdir & Location & "\" & DocNo & "." & extenFile
                    If System.IO.File.Exists(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile) = True Then
                    Else
                        MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                    End If
                    If Not IsNothing(fx) Then
                        Me.fx.setlocation(oai.win4groupdir & Location & "\" & DocNo & "." & extenFile)
                    End If
                Else
                    If oai.dcfn.Fields("Office_Name").Value.ToString.Length >= 16 Then
                        If oai.dcfn.Fields("Office_Name").Value.ToString.Substring(0, 16) = "ד. כהנוביץ גלבוע" Then
                            If itemType = 15 Then
                                If System.IO.File.Exists(pathSgn.ToString()) Then
                                    System.IO.File.Copy(pathSgn.ToString(), oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile)
                                End If
                            Else
                                mailItemDD.Attachments.Item(attNum).SaveAsFile(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile)
                            End If
                            fullPath = oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile
                            If System.IO.File.Exists(oai.win4groupdir.Substring(0, 1) & ":" & Location.Substring(7, Location.Length - 7) & "\" & DocNo & "." & extenFile) = True Then
                            Else
                                MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                            End If
                        Else
                            If itemType = 15 Then
                                If System.IO.File.Exists(pathSgn.ToString()) Then
                                    System.IO.File.Copy(pathSgn.ToString(), Location & "\" & DocNo & "." & extenFile)
                                End If
                            Else
                                mailItemDD.Attachments.Item(attNum).SaveAsFile(Location & "\" & DocNo & "." & extenFile)

                            End If
                            fullPath = Location & "\" & DocNo & "." & extenFile
                            If System.IO.File.Exists(Location & "\" & DocNo & "." & extenFile) = True Then
                            Else
                                MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                            End If
                        End If
                    Else
                        If itemType = 15 Then
                            If System.IO.File.Exists(pathSgn.ToString()) Then
                                System.IO.File.Copy(pathSgn.ToString(), Location & "\" & DocNo & "." & extenFile)
                            End If
                        Else
                            mailItemDD.Attachments.Item(attNum).SaveAsFile(Location & "\" & DocNo & "." & extenFile)
                        End If
                        fullPath = Location & "\" & DocNo & "." & extenFile
                        If System.IO.File.Exists(Location & "\" & DocNo & "." & extenFile) = True Then
                        Else
                            MsgBox("בעיה בשמירת קובץ " & fullPath.ToString())
                        End If
                    End If
                    If Not IsNothing(fx) Then
                        Me.fx.setlocation(Location & "\" & DocNo & "." & extenFile)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("SaveFileInJalrera - 5 " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the next document number padded with zeros to seven characters and sets DocNoZer to
    ''' the same number unpadded. DocCount "1" keeps one stored counter in the Credit field; "2" and
    ''' "3" read MaxNo from MaxDocNo filtered by Account_real, or by Account_real and file_real, and
    ''' add one. The padding loops add one zero per pass from the current length up to 6, so "42"
    ''' gets five zeros and becomes "0000042", while seven or more digits stay as they are.
    ''' </summary>
    Public Function F_BringDocNumber() As String
        Dim objRs As New ADODB.Recordset
        Dim docno As Long
        Dim objCreditRs As New ADODB.Recordset
        Dim lerLink As String
        Dim resultStr As String
        Dim a As Integer
        Try
            If IsDBNull(oai.dcfn.Fields("DocCount")) Then
                MsgBox("הגדר שיטה למספור מסמכי וורד בטופס פרמטרים")
                Exit Function
            End If
        Catch ex As Exception
            MsgBox("Doc-Count : F_BringDocNumber " & Err.Description)
        End Try
        Try
            ' Mode 1 uses the stored counter; when oai.codbc is True, f_get_last_document reserves
            ' the candidate in TLB035_Help and may hand back a higher number.
            If oai.dcfn.Fields("DocCount").Value.ToString = "1" Then
                objCreditRs = oai.GetRecordsetToForm(lerLink, "glblawyer999", 1, "", "", True)
                If objCreditRs.EOF = False Then
                    objCreditRs.MoveFirst()
                    ' An empty counter is seeded from MaxNo plus one.
                    If objCreditRs.Fields("Credit").Value.ToString = "" Then
                        objRs = oai.GetRecordsetToForm(lerLink, "MaxDocNo", 1, "", "", False)
                        If oai.codbc = True Then
                            lerLink = f_get_last_document(CLng(objRs.Fields("MaxNo").Value.ToString) + 1)
                            ' f_get_last_document returns a padded string; CLng drops the zeros
                            ' for DocNoZer.
                            DocNoZer = CLng(lerLink)
                        Else
                            ' With no documents yet, numbering starts at 1.
                            If IsDBNull(objRs.Fields("MaxNo")) Then
                                DocNoZer = "1"
                                lerLink = "0000001"
                            Else
                                docno = CLng(objRs.Fields("MaxNo").Value.ToString) + 1
                                DocNoZer = docno
                                lerLink = docno.ToString
                            End If
                        End If
                        objRs.Close()
                    Else
                        ' Credit holds the last number issued, so the next one is Credit plus one,
                        ' e.g. "0000041" gives 42 and "0000042".
                        If oai.codbc = True Then
                            lerLink = f_get_last_document(CLng(objCreditRs.Fields("Credit").Value) + 1)
                            DocNoZer = CLng(lerLink)
                        Else
                            DocNoZer = CLng(objCreditRs.Fields("Credit").Value) + 1
                            lerLink = (CLng(objCreditRs.Fields("Credit").Value) + 1).ToString
                        End If
                    End If

                    For a = lerLink.Length To 6
                        lerLink = "0" + lerLink
                    Next
                    ' The padded number is written back so the next call continues from it.
                    objCreditRs.Fields("Credit").Value = lerLink
                    objCreditRs.Update()
                    ' For one office, recognised by the first five characters of Office_Name, the
                    ' number is also stored in TLB035_Help under the all-nines counter keys with a
                    ' "0" appended, e.g. "0000042" is stored as "00000420".
                    If Left(oai.dcfn.Fields("Office_Name").Value.ToString, 5) = "בלומר" Then
                        objRs = oai.GetRecordsetToForm(lerLink, "TLB035_Help", 1, "", "", False)
                        objRs.AddNew()
                        objRs.Fields("Account_No_35").Value = "9999999999999999"
                        objRs.Fields("file_no_35").Value = "9999999999999999999999999"
                        objRs.Fields("Doc_No_35").Value = objCreditRs.Fields("Credit").Value.ToString & "0"
                        objRs.Update()
                        objRs.Close()
                        objRs = Nothing
                    End If
                Else
                    ' No counter row exists yet, so one is added and seeded from MaxNo, or with
                    ' "0000001" when MaxNo is null.
                    objCreditRs.AddNew()
                    objRs = oai.GetRecordsetToForm(lerLink, "MaxDocNo", 1, "", "", False)
                    If IsDBNull(objRs.Fields("MaxNo")) Then
                        DocNoZer = "1"
                        objCreditRs.Fields("Credit").Value = "0000001"
                    Else
                        If oai.codbc = True Then
                            lerLink = f_get_last_document(CLng(objRs.Fields("MaxNo").Value.ToString) + 1)
                            DocNoZer = CLng(lerLink)
                        Else
                            docno = CLng(objRs.Fields("MaxNo").Value.ToString) + 1
                            DocNoZer = docno
                            lerLink = docno.ToString
                            For a = lerLink.Length To 6
                                lerLink = "0" + lerLink
                            Next
                        End If
                        objCreditRs.Fields("Credit").Value = lerLink
                    End If
                    objCreditRs.Update()
                    objRs.Close()
                    objRs = Nothing
                End If
                ' The result is read back from the stored counter, and the jump skips the
                ' per-account block below.
                resultStr = objCreditRs.Fields("Credit").Value.ToString
                objCreditRs.Close()
                objCreditRs = Nothing
                GoTo lerDocDone
            ElseIf oai.dcfn.Fields("DocCount").Value.ToString = "2" Then
                ' Modes 2 and 3 only open the recordset here; the next block turns its MaxNo into
                ' the number.
                objRs = oai.GetRecordsetToForm(lerLink, "MaxDocNo", 1, Account_real, "", False)
            ElseIf oai.dcfn.Fields("DocCount").Value.ToString = "3" Then
                objRs = oai.GetRecordsetToForm(lerLink, "MaxDocNo", 1, Account_real, file_real, False)
            End If
        Catch ex As Exception
            MsgBox("Doc-Count = 1: F_BringDocNumber " & Err.Description)
        End Try
        Try
            If objRs.EOF = False Then
                objRs.MoveFirst()
                ' A null or empty MaxNo means no document so far, so numbering starts at 1.
                If IsDBNull(objRs.Fields("MaxNo")) Then
                    DocNoZer = "1"
                    resultStr = "0000001"
                Else
                    If objRs.Fields("MaxNo").Value.ToString = "" Then
                        DocNoZer = "1"
                        resultStr = "0000001"
                    Else
                        ' Example: MaxNo 41 gives DocNoZer 42 and "0000042".
                        docno = CLng(objRs.Fields("MaxNo").Value.ToString) + 1
                        DocNoZer = docno
                        lerLink = docno.ToString
                        For a = lerLink.Length To 6
                            lerLink = "0" + lerLink
                        Next
                        resultStr = lerLink
                    End If

                End If
            Else
                ' No row for a new account or file: its numbering starts at 1.
                docno = 1
                DocNoZer = "1"
                resultStr = "0000001"
            End If

            objRs.Close()
            objRs = Nothing
        Catch ex As Exception
            MsgBox("Doc-Count = 2: F_BringDocNumber " & Err.Description)
        End Try
lerDocDone:
        ' resultStr is Nothing if the steps above failed before setting it, and the caller then
        ' gets Nothing as the number.
        F_BringDocNumber = resultStr
    End Function
    ''' <summary>
    ''' Turns locationstr into a folder name: each Hebrew letter in the table becomes its listed
    ''' Latin letter and each backslash an underscore, e.g. "ב\5" becomes "c_5". The Mid statement
    ''' replaces one character in place, so the length stays the same. When sulam is not "1", a
    ''' leading drive letter followed by a backslash gets an underscore inserted, and the backslash
    ''' is then converted too, so "C\Docs" becomes "C__Docs". An empty input makes Asc raise, and
    ''' the error handler returns Nothing.
    ''' </summary>
    Public Function F_LocationStr(ByVal locationstr As String, ByVal sulam As String) As String
        On Error GoTo lerError
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        i = 1
        n = Len(locationstr)

        ' This is the all-nines account key that the counter rows in TLB035_Help use; it is
        ' returned unchanged.
        If locationstr = "9999999999999999" Then
            F_LocationStr = locationstr
            Exit Function
        End If

        s = Mid(locationstr, i, 1)

        ' And binds tighter than Or, so this reads as an upper-case letter before a backslash, or
        ' a lower-case letter before a backslash; Asc compares character codes, so the two ranges
        ' are tested separately.
        If (Asc(s) >= Asc("A") And Asc(s) <= Asc("Z")) And Mid(locationstr, 2, 1) = "\" Or (Asc(s) >= Asc("a") And Asc(s) <= Asc("z")) And Mid(locationstr, 2, 1) = "\" Then
            If sulam <> "1" Then
                locationstr = s + "_" + Mid(locationstr, 2, Len(locationstr) - 1)
                n = Len(locationstr)
                i = 2
            End If
        End If

startletter:
        Do
            s = Mid(locationstr, i, 1)
            Select Case s
                Case "א" : Mid(locationstr, i, 1) = "t"
                Case "ב" : Mid(locationstr, i, 1) = "c"
                Case "ג" : Mid(locationstr, i, 1) = "d"
                Case "ד" : Mid(locationstr, i, 1) = "s"
                Case "ה" : Mid(locationstr, i, 1) = "v"
                Case "ו" : Mid(locationstr, i, 1) = "u"
                Case "ז" : Mid(locationstr, i, 1) = "z"
                Case "ח" : Mid(locationstr, i, 1) = "j"
                Case "ט" : Mid(locationstr, i, 1) = "y"
                Case "י" : Mid(locationstr, i, 1) = "h"
                Case "כ" : Mid(locationstr, i, 1) = "f"
                Case "ך" : Mid(locationstr, i, 1) = "l"
                Case "ל" : Mid(locationstr, i, 1) = "k"
                Case "מ" : Mid(locationstr, i, 1) = "n"
                Case "ם" : Mid(locationstr, i, 1) = "o"
                Case "נ" : Mid(locationstr, i, 1) = "b"
                Case "ן" : Mid(locationstr, i, 1) = "i"
                Case "ס" : Mid(locationstr, i, 1) = "x"
                Case "ע" : Mid(locationstr, i, 1) = "g"
                Case "פ" : Mid(locationstr, i, 1) = "p"
                Case "ף" : Mid(locationstr, i, 1) = "q"
                Case "צ" : Mid(locationstr, i, 1) = "m"
                Case "ק" : Mid(locationstr, i, 1) = "e"
                Case "ר" : Mid(locationstr, i, 1) = "r"
                Case "ש" : Mid(locationstr, i, 1) = "a"
                Case "ת" : Mid(locationstr, i, 1) = "w"
                Case "\" : Mid(locationstr, i, 1) = "_"
            End Select
            i = i + 1
            ' Only the first 12 characters are converted. When more follow, a message is shown
            ' and the rest of the string is left unchanged.
            If i > 12 And i <= n Then
                MsgBox("תקלה בהמרת שם מחיצה")
                Exit Do
            End If

        Loop While i <= n
        F_LocationStr = locationstr
        Exit Function
lerDone:
        Exit Function
lerError:
        Resume lerDone
    End Function
    ''' <summary>
    ''' Builds the account folder and, when there is a file number, the file folder under Word_Dir.
    ''' It creates any folder that is missing and returns Location. Location excludes the group
    ''' directory; SaveFileInJalrera adds it when New020_3 = "1".
    ''' </summary>
    Public Function f_new_dir() As String
        Dim objRs As New ADODB.Recordset
        Dim ellocation As String
        Dim dirStr As String
        Dim sw As String
        Dim a As String
        Dim errStr As String
        Dim b As Integer
        Dim retString As String
        Try
            If IsDBNull(oai.dcfn.Fields("Word_Dir")) Then Exit Function
        Catch ex As Exception
            MsgBox("f_new_dir : Word_Dir  - " & Err.Description)
        End Try
        Try
            If oai.dcfn.Fields("New020_3").Value.ToString = "1" Then
                sw = oai.win4groupdir.ToString & oai.dcfn.Fields("Word_Dir").Value.ToString
            Else
                sw = oai.dcfn.Fields("Word_Dir").Value.ToString
            End If
        Catch ex As Exception
            MsgBox("f_new_dir : New020_3  - " & Err.Description)
        End Try

        Try
            ' With Compatibale "1", a non-numeric file number that starts with the account number
            ' loses that prefix and the separator after it, e.g. account "AB1" and file "AB1-7"
            ' give "7".
            If Not IsDBNull(oai.dcfn.Fields("Compatibale")) Then
                If oai.dcfn.Fields("Compatibale").Value.ToString = "1" Then
                    If IsNumeric(Account_noStr) And IsNumeric(file_noStr) Then
                        b = Len(Trim(CDbl(Account_noStr).ToString))
                        If Account_noStr = CDbl(Left(file_noStr.ToString, b)) Then
                        End If
                    Else
                        b = Len(Trim(Account_noStr))
                        If Account_noStr = Left(file_noStr, b) Then
                            file_noStr = Mid(file_noStr, b + 2)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("f_new_dir : Compatibale  - " & Err.Description)
        End Try
        Try
            ' Numeric account numbers are passed through CDbl, which drops leading zeros: "00123"
            ' becomes "123".
            Account_noStr = F_LocationStr(Account_noStr, "")
            If IsNumeric(Account_noStr) Then
                Account_noStr = CDbl(Account_noStr)
            End If
            file_noStr = F_LocationStr(file_noStr, "")
            If Len(Account_noStr) > 8 Then
                Account_noStr = Left(Account_noStr, 8) & "." & Mid(Account_noStr, 9, 3)
            End If
            If Len(file_noStr) > 8 Then
                file_noStr = Left(file_noStr, 8) & "." & Mid(file_noStr, 9, 3)
            End If
        Catch ex As Exception
            MsgBox("f_new_dir : Account_noStr  - " & Err.Description)
        End Try
        Try
            ' With win4group "1" the folder is built under the group directory. The
            ' trailing-backslash test keeps a single separator between Word_Dir and the account.
            ' An empty Word_Dir makes Substring throw, and the message below is shown.
            If oai.win4group = "1" Then
                If oai.dcfn.Fields("Word_Dir").Value.ToString.Substring(oai.dcfn.Fields("Word_Dir").Value.ToString.Length - 1, 1) = "\" Then
                    ellocation = oai.win4groupdir.ToString & oai.dcfn.Fields("Word_Dir").Value.ToString & Account_noStr
                Else
                    ellocation = oai.win4groupdir.ToString & oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr
                End If
            Else
                If oai.dcfn.Fields("Word_Dir").Value.ToString.Substring(oai.dcfn.Fields("Word_Dir").Value.ToString.Length - 1, 1) = "\" Then
                    ellocation = oai.dcfn.Fields("Word_Dir").Value.ToString & Account_noStr
                Else
                    ellocation = oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr
                End If
            End If
        Catch ex As Exception
            MsgBox("f_new_dir : win4group  - " & Err.Description)
        End Try
        Try
            errStr = "1"
            ' For the office recognised by the first 16 characters of Office_Name, the drive
            ' letter of the group directory replaces the first seven characters of the path;
            ' errStr marks the step reached for the message.
            If oai.dcfn.Fields("Office_Name").Value.ToString.Length >= 16 Then
                If oai.dcfn.Fields("Office_Name").Value.ToString.Substring(0, 16) = "ד. כהנוביץ גלבוע" Then
                    errStr = "2"
                    dirStr = Trim(oai.win4groupdir.Substring(0, 1) & ":" & ellocation.Substring(7, ellocation.Length - 7))
                Else
                    errStr = "3"
                    dirStr = Trim(ellocation)
                End If
            Else
                errStr = "3"
                dirStr = Trim(ellocation)
            End If
            errStr = "4"
            ' Dir with the Directory attribute returns an empty string when the folder does not
            ' exist, and only then is the folder created.
            a = Dir(dirStr, FileAttribute.Directory)
            errStr = "5"
            If a = "" Then
                errStr = "6"
                MkDir(dirStr)
                errStr = "7"
            End If
        Catch ex As Exception
            MsgBox("f_new_dir : Dir  - errStr = " & errStr & " - " & Err.Description)
        End Try
        ' A file folder is made under the account folder only when there is a file number;
        ' otherwise Location stops at the account folder.
        If file_noStr <> "" Then
            Try
                If oai.win4group.ToString = "1" Then
                    ellocation = oai.win4groupdir & oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr & "\" & file_noStr
                Else
                    ellocation = oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr & "\" & file_noStr
                End If
                If oai.dcfn.Fields("Office_Name").Value.ToString.Length >= 16 Then
                    If oai.dcfn.Fields("Office_Name").Value.ToString.Substring(0, 16) = "ד. כהנוביץ גלבוע" Then
                        dirStr = Trim(oai.win4groupdir.Substring(0, 1) & ":" & ellocation.Substring(7, ellocation.Length - 7))
                    Else
                        dirStr = Trim(ellocation)
                    End If
                Else
                    dirStr = Trim(ellocation)
                End If
                a = Dir(dirStr, FileAttribute.Directory)
                If a = "" Then
                    MkDir(dirStr)
                End If
            Catch ex As Exception
                MsgBox("f_new_dir : file_noStr  - " & Err.Description)
            End Try

            'file Dir
            Try
                If Right(oai.dcfn.Fields("Word_Dir").Value.ToString, 1) = "\" Then
                    Location = oai.dcfn.Fields("Word_Dir").Value.ToString & Account_noStr & "\" & file_noStr
                Else
                    Location = oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr & "\" & file_noStr
                End If
            Catch ex As Exception
                MsgBox("f_new_dir : file_noStr1  - " & Err.Description)
            End Try

        Else
            Try
                If Right(oai.dcfn.Fields("Word_Dir").Value.ToString, 1) = "\" Then
                    Location = oai.dcfn.Fields("Word_Dir").Value.ToString & Account_noStr
                Else
                    Location = oai.dcfn.Fields("Word_Dir").Value.ToString & "\" & Account_noStr
                End If
            Catch ex As Exception
                MsgBox("f_new_dir : file_noStr2  - " & Err.Description)
            End Try

        End If
        Try
            retString = Location
        Catch ex As Exception
            MsgBox("f_new_dir : Location  - " & Err.Description)
        End Try

lerDone:
        f_new_dir = retString
    End Function
    ''' <summary>
    ''' Appends one TLB035_Word_doc row for the document, using DocNo and the fields set by
    ''' SaveFileInJalrera. Tax_Year is always "0002", VersionNo is "0".
    ''' </summary>
    Public Function F_New_RecordAllTypes(ByVal cust_str As String, ByVal file_str As String, ByVal extention As String) As String
        Dim FirstRs As New ADODB.Recordset
        Dim wordRs As New ADODB.Recordset
        Dim objCreditRs As New ADODB.Recordset
        Dim lerStr As String
        Dim strDate As String
        Try
            ' Opens TLB035_Word_doc filtered to this system, tax year, account and file, and
            ' appends one row to it; quotes in the keys are doubled.
            FirstRs = oai.GetRecordsetToForm("SELECT * FROM TLB035_Word_doc WHERE [Tax_Year_001] = '0002' AND  [System_No] = '" & Replace(oai.currSys, "'", "''") & "' AND [Account_No_001]= '" & Replace(cust_str, "'", "''") & "' AND [File_No] = '" & Replace(file_str, "'", "''") & "'", "TLB035_Word_doc", 1, "", "", False)
            FirstRs.AddNew()
            ' lerStr names the field being written, so the error message tells which one failed.
            lerStr = "oai.currSys"
            FirstRs.Fields("system_no").Value = oai.currSys
            lerStr = "0002"
            FirstRs.Fields("Tax_Year_001").Value = "0002"
            lerStr = "cust_str"
            FirstRs.Fields("Account_No_001").Value = cust_str
            lerStr = "file_str"
            FirstRs.Fields("file_No").Value = file_str
            lerStr = "F_BringDocNumber"
            FirstRs.Fields("Doc_No").Value = DocNo
            lerStr = "VersionNo"
            FirstRs.Fields("VersionNo").Value = "0"
            If SecretDoc = True Then
                lerStr = "EditTime"
                FirstRs.Fields("EditTime").Value = "-1"
            End If
        Catch ex As Exception
            MsgBox("F_New_RecordAllTypes - " & Err.Description & "  " & lerStr)
        End Try
        ' Today as dd/mm/yyyy with zero padding, e.g. day 7 and month 3 give "07/03/" followed by
        ' the four-digit year; it is used for LastSaved and as the fallback Doc_Date.
        strDate = ""
        If calendar1.GetDayOfMonth(Now).ToString.Length = 1 Then
            strDate = "0" & calendar1.GetDayOfMonth(Now).ToString & "/"
        Else
            strDate = calendar1.GetDayOfMonth(Now).ToString & "/"
        End If
        If calendar1.GetMonth(Now).ToString.Length = 1 Then
            strDate = strDate & "0" & calendar1.GetMonth(Now).ToString & "/"
        Else
            strDate = strDate & calendar1.GetMonth(Now).ToString & "/"
        End If
        strDate = strDate & calendar1.GetYear(Now).ToString
        Try
            lerStr = "Doc_Date"
            ' Doc_Date is DateStr when IsDate accepts it under the current culture. Otherwise a
            ' mail uses its received date unless that is later than today, and a report uses its
            ' creation date. Every other case, and any error, falls back to today.
            If Not IsDate(DateStr) Then
                If itemType = 1 Then
                    If Not mailItemDD.ReceivedTime.ToString Is Nothing Then
                        Dim dateStr1 As String
                        dateStr1 = ""
                        If calendar1.GetDayOfMonth(mailItemDD.ReceivedTime.Date).ToString.Length = 1 Then
                            dateStr1 = "0" & calendar1.GetDayOfMonth(mailItemDD.ReceivedTime.Date).ToString & "/"
                        Else
                            dateStr1 = calendar1.GetDayOfMonth(mailItemDD.ReceivedTime.Date).ToString & "/"
                        End If
                        If calendar1.GetMonth(mailItemDD.ReceivedTime.Date).ToString.Length = 1 Then
                            dateStr1 = dateStr1 & "0" & calendar1.GetMonth(mailItemDD.ReceivedTime.Date).ToString & "/"
                        Else
                            dateStr1 = dateStr1 & calendar1.GetMonth(mailItemDD.ReceivedTime.Date).ToString & "/"
                        End If
                        dateStr1 = dateStr1 & calendar1.GetYear(mailItemDD.ReceivedTime.Date).ToString
                        If IsDate(mailItemDD.ReceivedTime.ToString) Then
                            ' ReceivedTime is compared with today at midnight, so a mail received
                            ' earlier today counts as later and gets strDate, which is the same
                            ' day anyway.
                            If CDate(mailItemDD.ReceivedTime.ToString) > CDate(System.DateTime.Now.ToShortDateString) Then
                                FirstRs.Fields("Doc_Date").Value = strDate
                            Else
                                FirstRs.Fields("Doc_Date").Value = dateStr1
                            End If
                        Else
                            FirstRs.Fields("Doc_Date").Value = strDate
                        End If
                    Else
                        FirstRs.Fields("Doc_Date").Value = strDate
                    End If
                ElseIf itemType = 2 Then
                    Dim d As String
                    d = ""
                    If calendar1.GetDayOfMonth(reportItemDD.CreationTime.Date).ToString.Length = 1 Then
                        d = "0" & calendar1.GetDayOfMonth(reportItemDD.CreationTime.Date).ToString & "/"
                    Else
                        d = calendar1.GetDayOfMonth(reportItemDD.CreationTime.Date).ToString & "/"
                    End If
                    If calendar1.GetMonth(reportItemDD.CreationTime.Date).ToString.Length = 1 Then
                        d = d & "0" & calendar1.GetMonth(reportItemDD.CreationTime.Date).ToString & "/"
                    Else
                        d = d & calendar1.GetMonth(reportItemDD.CreationTime.Date).ToString & "/"
                    End If
                    d = d & calendar1.GetYear(reportItemDD.CreationTime.Date).ToString
                    Try
                        FirstRs.Fields("Doc_Date").Value = d
                    Catch
                        FirstRs.Fields("Doc_Date").Value = strDate
                    End Try
                Else
                    FirstRs.Fields("Doc_Date").Value = strDate
                End If
            Else
                FirstRs.Fields("Doc_Date").Value = DateStr
            End If
        Catch
            FirstRs.Fields("Doc_Date").Value = strDate
        End Try
        Try
            lerStr = "Doc_Author"
            ' Only mail and report items set Doc_Author. A mail gets its sender name cut to 30
            ' characters, or the worker when there is no sender name; a report always gets the
            ' worker.
            If itemType = 1 Then
                If Not mailItemDD.SenderName Is Nothing Then
                    If mailItemDD.SenderName.Length <= 30 Then

                        FirstRs.Fields("Doc_Author").Value = mailItemDD.SenderName
                    Else
                        FirstRs.Fields("Doc_Author").Value = mailItemDD.SenderName.Substring(0, 30)
                    End If
                Else
                    FirstRs.Fields("Doc_Author").Value = worker
                End If
            ElseIf itemType = 2 Then
                FirstRs.Fields("Doc_Author").Value = worker
            End If
            lerStr = "Doc_Description"
            ' Text columns are cut to fixed lengths: 250 for the description, 20 for SavedBy and
            ' 100 for both addressee columns. Any error in this block skips Update, so no row is
            ' stored.
            If descr.Length <= 250 Then
                FirstRs.Fields("Doc_Description").Value = descr
            Else
                FirstRs.Fields("Doc_Description").Value = descr.Substring(0, 250)
            End If
            lerStr = "Location"
            FirstRs.Fields("Location").Value = Location
            lerStr = "SavedBy"
            If worker.Length <= 20 Then
                FirstRs.Fields("SavedBy").Value = worker
            Else
                FirstRs.Fields("SavedBy").Value = worker.Substring(0, 20)
            End If
            FirstRs.Fields("Typed_By").Value = worker
            lerStr = "ToWhomOffice"
            If niman.Length <= 100 Then
                FirstRs.Fields("ToWhomOffice").Value = niman
            Else
                FirstRs.Fields("ToWhomOffice").Value = niman.Substring(0, 100)
            End If
            lerStr = "AttorneyName"
            FirstRs.Fields("AttorneyName").Value = worker
            lerStr = "Towhom"
            If niman.Length <= 100 Then
                FirstRs.Fields("ToWhom").Value = niman
            Else
                FirstRs.Fields("ToWhom").Value = niman.Substring(0, 100)
            End If

            lerStr = "DocType"
            FirstRs.Fields("DocType").Value = docType
            lerStr = "DoC_Subject"
            FirstRs.Fields("DoC_Subject").Value = docSubj
            lerStr = "DocSubsubject"
            FirstRs.Fields("DocSubsubject").Value = docSubSubj
            lerStr = "EfunDocNo"
            If oai.isEfunDocTik = True Then
                lerStr = "EfunDocNo"
                FirstRs.Fields("Fileifun").Value = EfunDocNo
            End If
            lerStr = "Simuchin"
            ' Except in mode 7, whose reference already is the number, the unpadded number is
            ' appended, e.g. "123\45" becomes "123\45\42". The field keeps the extended text, so
            ' the Word properties and SimuchinInsert later in SaveFileInJalrera see it.
            If oai.dcfn.Fields("Simuchin").Value.ToString = "7" Then
                Simuchin = Simuchin
            Else
                Simuchin = Simuchin & "\" & DocNoZer
            End If
            FirstRs.Fields("Simuchin").Value = Simuchin
            If Not IsNothing(fx) Then
                Me.fx.setsimuchin(Simuchin)
            End If
            lerStr = "LastSaved"
            FirstRs.Fields("LastSaved").Value = strDate
            lerStr = "extantion"
            FirstRs.Fields("extantion").Value = extention
            If oai.codbc = False Then
                ' CreationPlace is set only when oai.codbc is False and oai.AccDataPath equals one
                ' fixed path, compared in lower case.
                If LCase(oai.AccDataPath) = "c:\sollator\minidata.mdb" Then
                    FirstRs.Fields("CreationPlace").Value = True
                End If
            End If
            FirstRs.Update()
            FirstRs.Close()
            FirstRs = Nothing
            Exit Function
        Catch ex As Exception
            MsgBox("F_New_RecordAllTypes - " & Err.Description & "  " & lerStr)
        End Try
    End Function
    ''' <summary>
    ''' Builds the reference text for the Simuchin setting. "1" gives empty text; "3" and "5" give
    ''' cust\file; "4" gives the file alone; "6" gives the file alone when Compatibale is "1" and
    ''' cust\file otherwise; "7" gives the unpadded document number; "2" gives Location followed
    ''' directly by cust\file\number. For example, "123" and "45" give "123\45" in mode 3. Modes 2
    ''' and 7 need F_BringDocNumber to have run, and any other setting returns Nothing.
    ''' </summary>
    Private Function f_Simuchin(ByVal str_cust As String, ByVal str_file As String) As String
        If oai.dcfn.Fields("Simuchin").Value.ToString = "1" Then
            f_Simuchin = ""
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "2" Then
            f_Simuchin = Location & str_cust & "\" & str_file & "\" & CDbl(DocNoZer)
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "3" Then
            f_Simuchin = str_cust & "\" & str_file
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "4" Then
            f_Simuchin = str_file
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "5" Then
            f_Simuchin = str_cust & "\" & str_file
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "6" Then
            If oai.dcfn.Fields("Compatibale").Value.ToString = "1" Then
                f_Simuchin = str_file
            Else
                f_Simuchin = str_cust & "\" & str_file
            End If
        ElseIf oai.dcfn.Fields("Simuchin").Value.ToString = "7" Then
            f_Simuchin = DocNoZer
        End If

    End Function
    ''' <summary>
    ''' Applies the same letter and backslash conversion as F_LocationStr, with three differences.
    ''' The drive-letter rule reads oai.sulam instead of a parameter. An empty string is checked
    ''' before Asc, so it comes back empty. The all-nines value gets no shortcut. Example: "א1"
    ''' becomes "t1".
    ''' </summary>
    Public Function f_get_mehisa(ByVal locationstr As String) As String
        Dim i As Integer

        Dim n As Integer
        Dim s As String
        i = 1
        n = Len(locationstr)
        s = Mid(locationstr, i, 1)

        If locationstr <> "" Then

            If (Asc(s) >= Asc("A") And Asc(s) <= Asc("Z")) And Mid(locationstr, 2, 1) = "\" Or (Asc(s) >= Asc("a") And Asc(s) <= Asc("z")) And Mid(locationstr, 2, 1) = "\" Then
                If oai.sulam <> "1" Then
                    locationstr = s + "_" + Mid(locationstr, 2, Len(locationstr) - 1)
                    n = Len(locationstr)
                    i = 2
                End If
            End If
        End If

startletter:
        Do
            s = Mid(locationstr, i, 1)
            Select Case s
                Case "א" : Mid(locationstr, i, 1) = "t"
                Case "ב" : Mid(locationstr, i, 1) = "c"
                Case "ג" : Mid(locationstr, i, 1) = "d"
                Case "ד" : Mid(locationstr, i, 1) = "s"
                Case "ה" : Mid(locationstr, i, 1) = "v"
                Case "ו" : Mid(locationstr, i, 1) = "u"
                Case "ז" : Mid(locationstr, i, 1) = "z"
                Case "ח" : Mid(locationstr, i, 1) = "j"
                Case "ט" : Mid(locationstr, i, 1) = "y"
                Case "י" : Mid(locationstr, i, 1) = "h"
                Case "כ" : Mid(locationstr, i, 1) = "f"
                Case "ך" : Mid(locationstr, i, 1) = "l"
                Case "ל" : Mid(locationstr, i, 1) = "k"
                Case "מ" : Mid(locationstr, i, 1) = "n"
                Case "ם" : Mid(locationstr, i, 1) = "o"
                Case "נ" : Mid(locationstr, i, 1) = "b"
                Case "ן" : Mid(locationstr, i, 1) = "i"
                Case "ס" : Mid(locationstr, i, 1) = "x"
                Case "ע" : Mid(locationstr, i, 1) = "g"
                Case "פ" : Mid(locationstr, i, 1) = "p"
                Case "ף" : Mid(locationstr, i, 1) = "q"
                Case "צ" : Mid(locationstr, i, 1) = "m"
                Case "ק" : Mid(locationstr, i, 1) = "e"
                Case "ר" : Mid(locationstr, i, 1) = "r"
                Case "ש" : Mid(locationstr, i, 1) = "a"
                Case "ת" : Mid(locationstr, i, 1) = "w"
                Case "\" : Mid(locationstr, i, 1) = "_"
            End Select
            i = i + 1
            ' Example: with 13 characters, the 12th is converted and i becomes 13, which is still
            ' within n, so the message appears and the 13th character stays as it was.
            If i > 12 And i <= n Then
                MsgBox("תקלה בהמרת שם מחיצה")
                Exit Do
            End If

        Loop While i <= n
        f_get_mehisa = locationstr
    End Function
    ''' <summary>
    ''' Reserves a document number in TLB035_Help by appending a row under the all-nines account and
    ''' file keys, and returns it padded to seven characters. With a candidate of 42, a stored
    ''' maximum of "00000045" gives "0000046", and a stored maximum of "00000030" gives "0000042".
    ''' </summary>
    Public Function f_get_last_document(ByVal maxnum As String) As String
        On Error GoTo lerError
        Dim sSQL As String
        Dim Credit_Recordset As ADODB.Recordset
        Dim rstGetrdocno As ADODB.Recordset
        Dim maxdocno As String
        Dim a As Integer
        Dim tries As Integer
        ' The maximum covers every row under the counter keys, including rows that
        ' F_BringDocNumber adds with a trailing "0".
        sSQL = "SELECT max(Doc_No_35) as mx " & "FROM TLB035_Help " & "WHERE [Account_No_35] = '9999999999999999' and [file_no_35] = '9999999999999999999999999'"
        Credit_Recordset = New ADODB.Recordset
        Credit_Recordset.Open(sSQL, oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        If Credit_Recordset.EOF = False Then
            Credit_Recordset.MoveFirst()
            ' Takes the larger of the caller's candidate and the stored maximum plus one, so a
            ' number already recorded here is not issued again. With no counter rows yet the
            ' maximum is null and the candidate is taken.
            If IsDBNull(Credit_Recordset.Fields("mx").Value) OrElse CDbl(Credit_Recordset.Fields("mx").Value) < CDbl(maxnum) Then
                maxdocno = maxnum
                For a = maxnum.Length To 6
                    maxdocno = "0" + maxdocno
                Next
            Else
                maxdocno = CStr(CDbl(Credit_Recordset.Fields("mx").Value) + 1)
                For a = maxdocno.Length To 6
                    maxdocno = "0" + maxdocno
                Next
            End If
        Else
            ' If the query returns no row, the candidate is used as it is, padded.
            maxdocno = CStr(maxnum)
            For a = maxnum.Length To 6
                maxdocno = "0" + maxdocno
            Next
        End If
        Credit_Recordset.Close()
        Credit_Recordset = Nothing
        ' Reopened as an updatable set on the counter rows so the reserved number can be appended
        ' as a new row.
        sSQL = "SELECT * " & "FROM TLB035_Help " & "WHERE [Account_No_35] = '9999999999999999' and [file_no_35] = '9999999999999999999999999'"
        Credit_Recordset = New ADODB.Recordset
        Credit_Recordset.Open(sSQL, oai.oleDbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Credit_Recordset.AddNew()
        Credit_Recordset.Fields("Account_No_35").Value = "9999999999999999"
        Credit_Recordset.Fields("file_no_35").Value = "9999999999999999999999999"
        Credit_Recordset.Fields("Doc_No_35").Value = maxdocno
        Credit_Recordset.Update()
        f_get_last_document = maxdocno
        Credit_Recordset.Close()
        Credit_Recordset = Nothing
        Exit Function
' Any runtime error lands here. maxdocno is raised by one and written into the pending row, and
' Resume reruns the statement that failed, so a number rejected by Update is retried with the next
' one. An error that a hundred numbers do not cure goes on to the caller.
lerError:
        ' tries is a local variable, so the limit of a hundred attempts counts per call.
        tries += 1
        If tries > 100 Then Err.Raise(Err.Number, , Err.Description)
        maxdocno = CStr(CDbl(maxdocno) + 1)
        For a = maxdocno.Length To 6
            maxdocno = "0" + maxdocno
        Next
        Credit_Recordset.Fields("Doc_No_35").Value = maxdocno
        Resume
    End Function
    ''' <summary>
    ''' Labels the active Word window "DocNo - description". When AutoSimuchin is "1", it appends
    ''' the reference text at the end of the document and sets the Title, Subject, Keywords and
    ''' Comments properties again. On Error Resume Next lets any Word call fail without stopping the
    ''' rest or reaching the caller.
    ''' </summary>
    Private Sub SimuchinInsert()
        On Error Resume Next
        Dim fpath As String
        oai.wApp.ActiveWindow.Caption() = DocNo & " - " & descr
        If oai.dcfn.Fields("AutoSimuchin").Value.ToString = "1" Then
            ' EndKey(6) moves to the end of the whole document (wdStory); the four paragraph marks
            ' leave blank lines before the reference.
            oai.wApp.Selection.EndKey(6)
            oai.wApp.Selection.TypeParagraph()
            oai.wApp.Selection.TypeParagraph()
            oai.wApp.Selection.TypeParagraph()
            oai.wApp.Selection.TypeParagraph()
            If cbSimPlus = True Then
                oai.wApp.Selection.TypeText(Simuchin)
                oai.wApp.Selection.TypeParagraph()
                oai.wApp.Selection.TypeText(descr)
            Else
                oai.wApp.Selection.TypeText(Simuchin)
            End If
            ' Property 2 gets the worker field here, which holds the value the caller passed as
            ' work.
            oai.wApp.ActiveDocument.BuiltInDocumentProperties(1) = descr
            oai.wApp.ActiveDocument.BuiltInDocumentProperties(2) = worker
            oai.wApp.ActiveDocument.BuiltInDocumentProperties(5) = Simuchin
            oai.wApp.ActiveDocument.BuiltInDocumentProperties(4) = Simuchin
            ' The cursor returns to the start of its line and then moves up four lines, away from
            ' the typed reference.
            oai.wApp.Selection.HomeKey()
            oai.wApp.Selection.MoveUp()
            oai.wApp.Selection.MoveUp()
            oai.wApp.Selection.MoveUp()
            oai.wApp.Selection.MoveUp()
        End If
    End Sub

#End Region

End Class
