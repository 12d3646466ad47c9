' The host example: it plays Outlook's part and no more. It selects the items named in an input file
' (sample\items.txt unless another file is given), loads the MelleDex add-in as Outlook would and
' raises its start-up, then shows a window with the add-in's commands and a "new mail" button that
' opens a compose window holding the add-in's pane. Send puts the mail into Sent Items.
Imports Mono.Data.Sqlite

Namespace OutlookHost

    Public Module Program

        <STAThread>
        Public Sub Main(ByVal args() As String)
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            ' The office's Windows is Hebrew: dates are day first.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("he-IL")
            For Each db As String In {"office.db", "archive.db"}
                If Not IO.File.Exists(db) Then MakeDatabase(db)
            Next
            Dim app As New Outlook.Application
            ' The selection is fixed here from the input file before the add-in loads, rather than
            ' changing as an Outlook user clicks items.
            SelectItems(app, If(args.Length > 0, args(0), "sample\items.txt"))
            Dim addin As New MelleDex.AddinModule
            addin.Connect(app)
            Application.Run(New HostWindow(app, addin))
        End Sub

        ''' <summary>Makes a sample office database from the add-in's schema and the sample rows.</summary>
        Public Sub MakeDatabase(ByVal path As String)
            Using conn As New SqliteConnection("Data Source=" & path)
                conn.Open()
                For Each script As String In {"schema.sql", "sample\office.sql"}
                    Using cmd As SqliteCommand = conn.CreateCommand()
                        cmd.CommandText = IO.File.ReadAllText(script)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                ' Documents are filed in filed\ beside the host.
                Using cmd As SqliteCommand = conn.CreateCommand()
                    cmd.CommandText = "UPDATE DCFN SET Word_Dir = ?"
                    cmd.Parameters.Add(New SqliteParameter With {.Value = IO.Path.GetFullPath("filed")})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>Reads kind|subject|sender|date|attachments lines and puts those items into the explorer's selection.</summary>
        Public Sub SelectItems(ByVal app As Outlook.Application, ByVal inputFile As String)
            Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(inputFile))
            For Each line As String In IO.File.ReadAllLines(inputFile)
                If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                Dim parts() As String = (line & "||||").Split("|"c)
                Dim item As Outlook.OutlookItemBase = NewItem(parts(0).Trim().ToLower())
                item.Subject = parts(1)
                If parts(3) <> "" Then item.CreationTime = Date.ParseExact(parts(3), "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                If TypeOf item Is Outlook.MailItem Then
                    DirectCast(item, Outlook.MailItem).SenderName = parts(2)
                    DirectCast(item, Outlook.MailItem).ReceivedTime = item.CreationTime
                End If
                For Each name As String In parts(4).Split(";"c)
                    If name.Trim() <> "" Then item.Attachments.Add(IO.Path.Combine(folder, name.Trim()))
                Next
                app.ActiveExplorer().Selection.Add(item)
            Next
        End Sub

        Private Function NewItem(ByVal kind As String) As Outlook.OutlookItemBase
            Select Case kind
                Case "mail" : Return New Outlook.MailItem
                Case "report" : Return New Outlook.ReportItem
                Case "post" : Return New Outlook.PostItem
                Case "contact" : Return New Outlook.ContactItem
                Case "appointment" : Return New Outlook.AppointmentItem
                Case "task" : Return New Outlook.TaskItem
                Case "journal" : Return New Outlook.JournalItem
                Case "distlist" : Return New Outlook.DistListItem
                Case "note" : Return New Outlook.NoteItem
                Case "meeting" : Return New Outlook.MeetingItem
                Case "document" : Return New Outlook.DocumentItem
            End Select
            Throw New ArgumentException("Unknown item kind: " & kind)
        End Function
    End Module

    ''' <summary>Outlook's main window: the selected items, the add-in's commands and "new mail".</summary>
    Public Class HostWindow
        Inherits Form

        Public Sub New(ByVal app As Outlook.Application, ByVal addin As AddinExpress.MSO.ADXAddinModule)
            Text = "Outlook (stand-in)"
            Width = 500 : Height = 300
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
            For Each item As Object In app.ActiveExplorer().Selection
                panel.Controls.Add(New Label With {.AutoSize = True, .Text = TypeName(item) & ": " & CStr(CallByName(item, "Subject", CallType.Get))})
            Next
            For Each command As AddinExpress.MSO.ADXCommand In addin.Commands
                Dim c As AddinExpress.MSO.ADXCommand = command
                Dim b As New Button With {.Text = c.Caption, .AutoSize = True}
                AddHandler b.Click, Sub() c.PerformClick()
                panel.Controls.Add(b)
            Next
            Dim newMail As New Button With {.Text = "מייל חדש", .AutoSize = True, .Name = "newMail"}
            AddHandler newMail.Click, Sub() Call New ComposeWindow(app, addin).Show()
            panel.Controls.Add(newMail)
            Controls.Add(panel)
        End Sub
    End Class

    ''' <summary>A mail compose window holding the panes registered for mail; Send closes it and puts the mail into Sent Items.</summary>
    Public Class ComposeWindow
        Inherits Form

        ''' <summary>
        ''' The sender is always this fixed name, where Outlook takes it from the sending account.
        ''' </summary>
        Public ReadOnly Mail As New Outlook.MailItem With {.SenderName = "Outlook user"}
        Public ReadOnly ToBox As New TextBox With {.Dock = DockStyle.Top}
        Public ReadOnly SubjectBox As New TextBox With {.Dock = DockStyle.Top}
        Public ReadOnly Send As New Button With {.Text = "שלח", .Dock = DockStyle.Top}
        Public ReadOnly Panes As New List(Of AddinExpress.OL.ADXOlForm)

        Public Sub New(ByVal app As Outlook.Application, ByVal addin As AddinExpress.MSO.ADXAddinModule)
            Text = "הודעה חדשה"
            Width = 1100 : Height = 780
            Dim body As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
            Controls.Add(body)
            For Each pane As AddinExpress.MSO.ADXOlPane In addin.Panes
                If pane.InspectorItemType <> Outlook.OlItemType.olMailItem Then Continue For
                Dim f As AddinExpress.OL.ADXOlForm = pane.CreateForm(addin)
                f.TopLevel = False
                f.FormBorderStyle = FormBorderStyle.None
                f.Dock = DockStyle.Top
                Controls.Add(f)
                f.Show()
                Panes.Add(f)
            Next
            Controls.Add(SubjectBox) : Controls.Add(ToBox) : Controls.Add(Send)
            AddHandler Send.Click, Sub()
                                       Mail.To = ToBox.Text
                                       Mail.Subject = SubjectBox.Text
                                       Mail.Body = body.Text
                                       For Each f As Form In Panes
                                           f.Close()
                                       Next
                                       Close()
                                       ' Nothing is sent: the mail goes into Sent Items at once,
                                       ' raising ItemAdd, while Outlook files it there only after
                                       ' sending.
                                       app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Add(Mail)
                                   End Sub
        End Sub
    End Class

End Namespace
