''' <summary>The office database as the forms read and write it: the lists, the document numbers and the document rows.</summary>
Public Class DataTests

    ''' <summary>
    ''' Reads the named field of every remaining row as text by moving forward to EOF, then closes
    ''' the recordset, so a recordset passed in is used up once. Rows come back in the recordset's
    ''' own order, which is why some callers sort before they compare.
    ''' </summary>
    Private Shared Function Column(ByVal rs As ADODB.Recordset, ByVal name As String) As List(Of String)
        Dim values As New List(Of String)
        Do While Not rs.EOF
            values.Add(rs.Fields(name).Value.ToString())
            rs.MoveNext()
        Loop
        rs.Close()
        Return values
    End Function

    ''' <summary>
    ''' Asks the add-in for the "Filecmb" list with the search text, search kind, customer key and
    ''' closed-file flag. It joins the File_No values with commas, so one string compare checks both
    ''' the files found and their order.
    ''' </summary>
    Private Shared Function Files(ByVal office As TestOffice, ByVal text As String, ByVal type As Integer, ByVal key1 As String, ByVal withClosed As Boolean) As String
        Return String.Join(",", Column(office.Addin.GetRecordsetToForm(text, "Filecmb", type, key1, "", withClosed), "File_No"))
    End Function

    <Fact>
    Public Sub WorkersAndCustomersAreListedForTheCurrentSystem()
        Dim office As New TestOffice
        Dim a As MelleDex.AddinModule = office.Addin
        ' Sorted first, so the check does not depend on the order the query returns the workers
        ' in.
        Assert.Equal({"W101", "W102"}, Column(a.GetRecordsetToForm("", "AccountCmb", 1, "", "", False), "Account_No").OrderBy(Function(x) x))
        ' Without closed files a customer whose files are all closed is left out.
        Assert.Equal({"100"}, Column(a.GetRecordsetToForm("ישראל", "Custcmb", 1, "", "", False), "Account_No"))
        ' With withClosed True the same name search also finds customer 300, whose files are all
        ' closed.
        Assert.Equal({"100", "300"}, Column(a.GetRecordsetToForm("ישראל", "Custcmb", 1, "", "", True), "Account_No").OrderBy(Function(x) x))
        ' The kind argument switches the search: text "2" with kind 2 yields only customer 200,
        ' and the check reads FrmtAccountNo rather than Account_No.
        Assert.Equal({"200"}, Column(a.GetRecordsetToForm("2", "Custcmb", 2, "", "", False), "FrmtAccountNo"))
        ' Kinds 3 and 4 given the file number "100-1" both lead back to customer 100.
        Assert.Equal({"100"}, Column(a.GetRecordsetToForm("100-1", "Custcmb", 3, "", "", False), "Account_No"))
        Assert.Equal({"100"}, Column(a.GetRecordsetToForm("100-1", "Custcmb", 4, "", "", False), "Account_No"))
        ' Changing currSys to "02" changes the lists: that system's worker W103 and customer 400
        ' replace those of "01".
        a.currSys = "02"
        Assert.Equal({"W103"}, Column(a.GetRecordsetToForm("", "AccountCmb", 1, "", "", False), "Account_No"))
        Assert.Equal({"400"}, Column(a.GetRecordsetToForm("", "Custcmb", 1, "", "", False), "Account_No"))
    End Sub

    <Fact>
    Public Sub FilesAreFoundByCustomerOverAllCustomersAndByCivilPolicyAndClaimNumber()
        Dim office As New TestOffice
        ' Main files only; closed ones when asked.
        Assert.Equal("100-1", Files(office, "", 1, "100", False))
        Assert.Equal("100-1,100-2", Files(office, "", 2, "100", True))
        ' The text narrows the files of customer 100: only 100-2 matches it, and it is found
        ' because closed files are asked for.
        Assert.Equal("100-2", Files(office, "ייעוץ", 1, "100", True))
        ' Kind 10 with an empty customer key searches over every customer, so 100-1 and 200-1 both
        ' appear; kind 9 narrows this by text.
        Assert.Equal("100-1,200-1", Files(office, "", 10, "", False))
        Assert.Equal("200-1", Files(office, "רישום", 9, "", False))
        ' Kinds 3 and 4 search by civil number text "12"; kind 6 searches by the policy prefix
        ' "P-" and kind 7 by the claim text "CL".
        Assert.Equal("100-1", Files(office, "12", 3, "", False))
        Assert.Equal("100-1,100-2", Files(office, "12", 4, "", True))
        Assert.Equal("100-1,200-1", Files(office, "P-", 6, "", False))
        Assert.Equal("100-1", Files(office, "CL", 7, "", False))
        ' Sub-files of a main file.
        Assert.Equal({"100-1-1"}, Column(office.Addin.GetRecordsetToForm("", "tatcmb", 2, "100-1", "100", False), "File_No"))
    End Sub

    <Fact>
    Public Sub ListsFollowTheSystemAndTheSubject()
        Dim office As New TestOffice
        Dim a As MelleDex.AddinModule = office.Addin
        ' Lists asked for with kind 0 take their filter from currSys or key1, not from the search
        ' text.
        Assert.Equal({"חוזה", "מכתב"}, Column(a.GetRecordsetToForm("", "DocTypecmb", 0, "", "", False), "Description"))
        Assert.Equal({"S1"}, Column(a.GetRecordsetToForm("", "Subjectcmb", 0, "", "", False), "TableCode"))
        ' TatSbjcmb takes the subject code "S1" in key1 and returns its two sub-subjects.
        Assert.Equal(2, Column(a.GetRecordsetToForm("", "TatSbjcmb", 0, "S1", "", False), "SubDescription").Count)
        ' EfunDoc takes the file number in key1 and returns the linked folder A1 for 100-1.
        Assert.Equal({"A1"}, Column(a.GetRecordsetToForm("", "EfunDoc", 0, "100-1", "", False), "Fldra"))
        ' The system list holds both systems, "01" and "02", while currSys is still "01".
        Assert.Equal({"01", "02"}, Column(a.GetRecordsetToForm("", "cbSystem", 0, "", "", False), "System_No"))
        a.currSys = "02"
        ' After the switch to "02" the document types are that system's alone.
        Assert.Equal({"חוות דעת"}, Column(a.GetRecordsetToForm("", "DocTypecmb", 0, "", "", False), "Description"))
    End Sub

    ''' <summary>Files a mail of customer 100, file 100-1, with the given numbering scheme, and returns its row.</summary>
    Private Shared Function FileMail(ByVal office As TestOffice, ByVal docCount As String) As Dictionary(Of String, Object)
        ' The scheme is written to every DCFN row and Setdcfn2 is called before filing. The tests
        ' in these files call Setdcfn2 after each DCFN change and before they file.
        office.Exec("UPDATE DCFN SET DocCount=?", docCount)
        office.Addin.Setdcfn2()
        ' itemType 1 with the selected mail files that mail; the arguments on the next line are
        ' its customer, file, extension, type, subject, sub-subject, description, recipient,
        ' sender name, a flag and date.
        Dim data As New MelleDex.JalreraDocData With {.oai = office.Addin, .mailItemDD = office.SelectMail("דיון", "בית משפט"), .itemType = 1}
        Using d As New Dialogs
            data.SaveFileInJalrera("100", "100-1", "msg", "מכתב", "דיונים", "הוכחות", "פרוטוקול", "השופט", "דנה", 0, "03/11/2026")
            ' The Dialogs scope collects every message shown; an empty Seen means filing ended
            ' without any message.
            Assert.Empty(d.Seen)
        End Using
        ' Each call adds one row, so the highest rowid is the row just filed.
        Return office.Rows("SELECT * FROM TLB035_Word_doc ORDER BY rowid DESC").First()
    End Function

    <Fact>
    Public Sub OfficeWideNumberingTakesTheCounterAndFilesTheMailWithItsRow()
        OnUi(Sub()
                 Dim office As New TestOffice
                 Dim row = FileMail(office, "1")
                 ' Scheme "1" takes the next office-wide number, 0000101, and the same value is
                 ' expected as the Credit of account glblawyer999.
                 Assert.Equal("0000101", row("Doc_No"))
                 Assert.Equal("0000101", office.Rows("SELECT Credit FROM THA001_Av WHERE Account_No='glblawyer999'").Single()("Credit"))
                 ' The filed path is customer, then the file's suffix ("1" of "100-1"), then the
                 ' seven-digit number and the extension: 100/1/0000101.msg.
                 Assert.Equal({"100/1/0000101.msg"}, office.FiledFiles().Select(Function(f) f.Replace("\", "/")))
                 Assert.Equal("01", row("System_No"))
                 Assert.Equal("100-1", row("File_No"))
                 Assert.Equal("03/11/2026", row("Doc_Date"))
                 Assert.Equal("בית משפט", row("Doc_Author"))
                 Assert.Equal("פרוטוקול", row("Doc_Description"))
                 Assert.Equal("השופט", row("ToWhom"))
                 Assert.Equal("הוכחות", row("DocSubsubject"))
                 ' Under the default DCFN the reference joins customer, file suffix and the number
                 ' without its leading zeros: 100\1\101.
                 Assert.Equal("100\1\101", row("Simuchin"))
                 Assert.Equal("msg", row("extantion"))
                 ' EditTime stays null for a newly filed mail.
                 Assert.Equal(DBNull.Value, row("EditTime"))
             End Sub)
    End Sub

    <Fact>
    Public Sub NumberingPerAccountAndPerFileCountsOnFromTheirOwnDocuments()
        OnUi(Sub()
                 Dim office As New TestOffice
                 ' Seeds the highest numbers: 0000007 in file 100-1, 0000030 for customer 100 (in
                 ' 100-2) and 0000090 for customer 200.
                 office.Exec("INSERT INTO TLB035_Word_doc (System_No, Account_No_001, File_No, Doc_No) VALUES ('01','100','100-1','0000007'),('01','100','100-2','0000030'),('01','200','200-1','0000090')")
                 ' Scheme 2 counts per account. Customer 100's highest is 30, so it files 31, and
                 ' then 32 once 31 is stored; customer 200's 90 is not counted.
                 Assert.Equal("0000031", FileMail(office, "2")("Doc_No"))
                 Assert.Equal("0000032", FileMail(office, "2")("Doc_No"))
                 ' Scheme 3 counts per file. After 31 and 32 went into 100-1, that file's highest
                 ' is 32, so it files 33.
                 Assert.Equal("0000033", FileMail(office, "3")("Doc_No"))
                 office.Exec("DELETE FROM TLB035_Word_doc WHERE Account_No_001='100'")
                 ' With every row of customer 100 deleted, numbering starts again at 0000001.
                 Assert.Equal("0000001", FileMail(office, "3")("Doc_No"))
             End Sub)
    End Sub

    <Fact>
    Public Sub OdbcNumberingSkipsANumberAlreadyTaken()
        OnUi(Sub()
                 Dim office As New TestOffice
                 ' Setting codbc makes the numbers come from the TLB035_Help counter rows, which
                 ' the closing check reads back.
                 office.Addin.codbc = True
                 ' With no counter rows yet the candidate is taken.
                 Assert.Equal("0000101", FileMail(office, "1")("Doc_No"))
                 ' A counter row above the candidate: the next number follows it.
                 office.Exec("INSERT INTO TLB035_Help VALUES ('9999999999999999','9999999999999999999999999','0000105'),('100','100-1','0000107')")
                 ' The highest office-wide counter is 105, so 106 is used. The next candidate,
                 ' 107, is already held by the 100-1 row, so 108 follows.
                 Assert.Equal("0000106", FileMail(office, "1")("Doc_No"))
                 ' The candidate is taken by another row: the next one is used.
                 Assert.Equal("0000108", FileMail(office, "1")("Doc_No"))
                 ' Every number used or seeded under the office-wide key is kept as its own row:
                 ' 101, 105, 106 and 108.
                 Assert.Equal({"0000101", "0000105", "0000106", "0000108"}, office.Rows("SELECT Doc_No_35 FROM TLB035_Help WHERE Account_No_35='9999999999999999' ORDER BY 1").Select(Function(r) CStr(r("Doc_No_35"))))
             End Sub)
    End Sub

End Class
