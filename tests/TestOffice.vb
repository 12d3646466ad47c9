Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One office for a test: a database made from src/schema.sql with a few seed rows, a stand-in
''' Outlook, and the add-in loaded into it as Outlook does, pointed at that database.
''' </summary>
Friend Class TestOffice
    ''' <summary>
    ''' A fresh folder per instance (a Guid in "N" format, with no hyphens), so tests never share a
    ''' database; the sign and filed folders also live under it.
    ''' </summary>
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "melledex-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' No file exists here until the first Exec opens a connection, which lets SQLite create it.
    ''' </summary>
    Public ReadOnly DbPath As String = IO.Path.Combine(Folder, "office.db")
    Public ReadOnly App As New Outlook.Application
    Public ReadOnly Addin As New MelleDex.AddinModule

    ''' <summary>
    ''' The order matters: the schema must exist before the seed rows, and the add-in properties are
    ''' set after Connect, so these values are the ones in place when a test starts.
    ''' </summary>
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "sign"))
        ' schema.sql is read from the test output directory, not from the source tree.
        Exec(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")))
        ' The DCFN row points Word_Dir at Folder\filed, which FiledFiles reads; W101 in system 01
        ' matches the currSys and currAccountNo set below.
        Exec("INSERT INTO Systems VALUES ('01','ראשי'),('02','נזיקין');
INSERT INTO THA001_Av (Tax_Year,System_No,Account_No,Name_009,FrmtAccountNo,E_Mail,Status,Credit) VALUES
 ('0001','01','W101','דנה','W101','dana@x','1',NULL),('0001','01','W102','משה','W102','moshe@x','1',NULL),('0001','02','W103','רות','W103','',  '1',NULL),
 ('0001','01','W109','עזב','W109','','0',NULL),('0001','01','glblawyer999','מונה',NULL,NULL,NULL,'0000100'),
 ('0002','01','100','ישראל ישראלי','100',NULL,NULL,NULL),('0002','01','200','חברת הדוגמה','200',NULL,NULL,NULL),
 ('0002','01','300','ישראל ותיק','300',NULL,NULL,NULL),('0002','02','400','נפגע','400',NULL,NULL,NULL);
INSERT INTO TLA011_File (File_No,FrmtFileNo,Description,System_No_001,Account_No_001,Main_File_No,Closed,Civil_File_No,Policy_No,Claim_No) VALUES
 ('100-1','100-1','תביעת שכר','01','100',NULL,0,'123-01','P-7','CL-9'),('100-2','100-2','ייעוץ','01','100',NULL,1,'124-01',NULL,NULL),
 ('100-1-1','100-1-1','ערעור','01','100','100-1',0,NULL,NULL,NULL),('200-1','200-1','רישום','01','200',NULL,0,NULL,'P-8',NULL),
 ('300-1','300-1','סגור','01','300',NULL,1,NULL,NULL,NULL),('400-1','400-1','תאונה','02','400',NULL,0,NULL,NULL,NULL);
INSERT INTO tlb015 VALUES ('100-1','0001','01','W102',-1);
INSERT INTO DocTypes VALUES ('01','מכתב'),('01','חוזה'),('02','חוות דעת');
INSERT INTO Subjects VALUES ('01','S1','דיונים'),('02','S3','רפואי');
INSERT INTO SubSubjects VALUES ('S1','הוכחות'),('S1','דיון מוקדם');
INSERT INTO EfunDoc VALUES ('01','100-1','A1','מסמכי בית משפט');
INSERT INTO DCFN (ID,Office_Name,Word_Dir,DocCount,Simuchin,Compatibale,New020_3,AutoSimuchin,MustDocType,MustSubject,MustSubsubject,MustDescription,MustOfficeName)
 VALUES ('1','משרד','" & IO.Path.Combine(Folder, "filed") & "','1','3','0','0','0','True','False','False','True','False');")
        Addin.Connect(App)
        Addin.AccDataPath = DbPath
        Addin.DataFiles = {DbPath}
        Addin.currSys = "01"
        Addin.currAccountNo = "W101"
        Addin.SignFolder = IO.Path.Combine(Folder, "sign")
    End Sub

    ''' <summary>
    ''' Each call opens and closes its own connection and returns nothing; values bind in order to
    ''' unnamed parameters.
    ''' </summary>
    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Using conn As New SqliteConnection("Data Source=" & DbPath)
            conn.Open()
            Using cmd As SqliteCommand = conn.CreateCommand()
                cmd.CommandText = sql
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>The rows of a query, each as column name to value.</summary>
    Public Function Rows(ByVal sql As String) As List(Of Dictionary(Of String, Object))
        Dim result As New List(Of Dictionary(Of String, Object))
        Using conn As New SqliteConnection("Data Source=" & DbPath)
            conn.Open()
            Using cmd As SqliteCommand = conn.CreateCommand()
                cmd.CommandText = sql
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        ' Keys ignore case, so tests may spell column names either way; if a query
                        ' repeats a column name, the later value overwrites the earlier one.
                        Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                        For i As Integer = 0 To r.FieldCount - 1
                            row(r.GetName(i)) = r.GetValue(i)
                        Next
                        result.Add(row)
                    End While
                End Using
            End Using
        End Using
        ' A query with no rows gives an empty list, not Nothing.
        Return result
    End Function

    ''' <summary>A mail put into Outlook's selection, with attachments made as small files.</summary>
    Public Function SelectMail(ByVal subject As String, ByVal sender As String, ByVal ParamArray attachments() As String) As Outlook.MailItem
        ' Fixed dates keep results independent of today's date.
        Dim m As New Outlook.MailItem With {.Subject = subject, .SenderName = sender, .ReceivedTime = New Date(2026, 11, 3), .CreationTime = New Date(2026, 11, 3)}
        For Each name As String In attachments
            ' The cast only works because the Attachments collection here is a List; each file
            ' holds "content of " plus its name, e.g. "content of a.pdf".
            CType(m.Attachments, List(Of Outlook.Attachment)).Add(New Outlook.Attachment With {.FileName = name, .Data = Text.Encoding.UTF8.GetBytes("content of " & name)})
        Next
        ' Added to the active explorer's selection, so code that reads the selection sees this
        ' mail.
        App.ActiveExplorer().Selection.Add(m)
        Return m
    End Function

    ''' <summary>
    ''' Paths come back relative to the filed folder and sorted, e.g. Folder\filed\100-1\a.txt gives
    ''' "100-1\a.txt"; the +1 drops the separator.
    ''' </summary>
    Public Function FiledFiles() As String()
        Dim dir As String = IO.Path.Combine(Folder, "filed")
        ' Nothing has been filed until the folder exists, so this returns an empty array rather
        ' than throwing.
        If Not IO.Directory.Exists(dir) Then Return {}
        Return IO.Directory.GetFiles(dir, "*", IO.SearchOption.AllDirectories).Select(Function(f) f.Substring(dir.Length + 1)).OrderBy(Function(f) f).ToArray()
    End Function
End Class

''' <summary>
''' Answers the modal windows that open while it is in use (message boxes, items shown with
''' Display(True), the dialog that a command opens): it records each one and closes it, or hands it
''' to OnOpen first.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    ''' <summary>
    ''' Message-box text or window captions, in the order the windows were found.
    ''' </summary>
    Public ReadOnly Seen As New List(Of String)
    Public OnOpen As Action(Of Form)
    ''' <summary>
    ''' Forms already open, or passed in as keep, are never recorded or closed.
    ''' </summary>
    Private ReadOnly known As New HashSet(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks on the creating thread's message loop, so it fires while a modal
    ''' window on that thread is pumping messages.
    ''' </summary>
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray keep() As Form)
        For Each f As Form In Application.OpenForms
            known.Add(f)
        Next
        For Each f As Form In keep
            known.Add(f)
        Next
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        ' The list is copied because closing a form changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Hidden forms are not added to known, so a later tick handles them once they are
            ' shown.
            If known.Contains(f) OrElse Not f.Visible Then Continue For
            known.Add(f)
            ' A form with a private msgbox_text field is treated as a message box: its text is
            ' recorded and it never reaches OnOpen.
            Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Seen.Add(If(field IsNot Nothing, CStr(field.GetValue(f)), f.Text))
            If field Is Nothing AndAlso OnOpen IsNot Nothing Then OnOpen(f)
            ' Closed only after OnOpen has run, so the handler sees the form still open.
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Stopping first means no tick runs after the test's block ends.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

Friend Module Ui
    ''' <summary>Runs a test's body on a thread of its own that Windows Forms can use.</summary>
    Public Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              body()
                                          Catch ex As Exception
                                              ' The exception is kept so it can be rethrown on the
                                              ' test's own thread; otherwise a failure here would
                                              ' be lost.
                                              failure = ex
                                          End Try
                                      End Sub)
        ' The office's Windows is Hebrew: dates are day first.
        t.CurrentCulture = New Globalization.CultureInfo("he-IL")
        ' Windows Forms needs an STA thread.
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        ' The original exception stays as the inner exception.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Opens the dialog as the add-in's command does, and answers its messages.</summary>
    Public Function Open(ByVal office As TestOffice, ByRef d As Dialogs) As MelleDex.frmJalreraMail
        ' oai is set before Setdcfn2 and Show, so the form's load code can use the add-in.
        Dim f As New MelleDex.frmJalreraMail With {.oai = office.Addin}
        office.Addin.Setdcfn2()
        ' Passing f keeps the dialog itself from being closed; the caller owns d through ByRef and
        ' must dispose it.
        d = New Dialogs(f)
        ' Show, not ShowDialog, so control returns to the test.
        f.Show()
        Return f
    End Function

    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' Calls a protected On-method by reflection; an unknown name leaves GetMethod returning
        ' Nothing, and Invoke then throws.
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Types text into a box and presses Enter.</summary>
    Public Sub Enter(ByVal c As Control, ByVal text As String)
        ' Clearing the selection first means the typed text is not tied to a previously selected
        ' item.
        If TypeOf c Is ComboBox Then DirectCast(c, ComboBox).SelectedIndex = -1
        c.Text = text
        Raise(c, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Public Function Values(ByVal cb As ComboBox) As String
        Return String.Join(",", cb.Items.Cast(Of Object)().Select(Function(i) If(TypeOf i Is MelleDex.ArrayRec5, DirectCast(i, MelleDex.ArrayRec5).v3, i.ToString())))
    End Function

    ''' <summary>Picks an entry of a list as a user does.</summary>
    Public Sub Pick(ByVal cb As ComboBox, ByVal index As Integer)
        ' Going through -1 makes the selection change fire even when index is already selected.
        cb.SelectedIndex = -1
        cb.SelectedIndex = index
        Raise(cb, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Customer 100, its file 100-1 and the first document type chosen.</summary>
    Public Sub ChooseFile(ByVal f As Form)
        Enter(Find(Of ComboBox)(f, "Custcmb"), "ישראל")
        Pick(Find(Of ComboBox)(f, "Filecmb"), 0)
        Dim types As ComboBox = Find(Of ComboBox)(f, "DocTypecmb")
        ' Focus is raised before choosing, so any focus handler has run before the first type is
        ' picked.
        Raise(types, "OnGotFocus", EventArgs.Empty)
        types.SelectedIndex = 0
    End Sub

    Public Sub Click(ByVal f As Form, ByVal button As String)
        Find(Of Button)(f, button).PerformClick()
    End Sub

    Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        ' Searches nested controls; Single throws if the name matches no control or more than one.
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function
End Module
