' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is the host that
' loads MelleDex; here its items live in memory, as the host example builds them. Only the members
' that MelleDex and the host example call are here.
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlObjectClass
        olAppointment = 26
        olContact = 40
        olDistributionList = 69
        olDocument = 41
        olJournal = 42
        olMail = 43
        olMeetingRequest = 53
        olNote = 44
        olPost = 45
        olReport = 46
        olTask = 48
    End Enum

    Public Enum OlSaveAsType
        olMSG = 3
    End Enum

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlDefaultFolders
        olFolderSentMail = 5
    End Enum

    Public Class Attachment
        Public FileName As String
        Public Data As Byte()

        Public Sub SaveAsFile(ByVal Path As String)
            IO.File.WriteAllBytes(Path, Data)
        End Sub
    End Class

    Public Class Attachments
        Inherits List(Of Attachment)

        Public Shadows ReadOnly Property Item(ByVal Index As Integer) As Attachment
            Get
                Return MyBase.Item(Index - 1)
            End Get
        End Property

        Public Shadows Function Add(ByVal Source As Object) As Attachment
            Dim a As New Attachment With {.FileName = IO.Path.GetFileName(CStr(Source)), .Data = IO.File.ReadAllBytes(CStr(Source))}
            MyBase.Add(a)
            Return a
        End Function
    End Class

    ''' <summary>What every item kind shares. Class tells the kind, as Outlook's Class property does.</summary>
    Public MustInherit Class OutlookItemBase
        Public Subject As String
        Public CreationTime As Date = Now
        Public Body As String = ""
        Public ReadOnly Attachments As New Attachments
        Public Saved As Boolean

        Public MustOverride ReadOnly Property [Class] As OlObjectClass

        ''' <summary>
        ''' Save only sets Saved and writes nothing anywhere, while Outlook stores the item in its
        ''' folder.
        ''' </summary>
        Public Sub Save()
            Saved = True
        End Sub

        ''' <summary>Writes the item as text: its kind, subject, the lines that Describe adds, and the names of its attachments.</summary>
        Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As OlSaveAsType = OlSaveAsType.olMSG)
            ' Type is ignored: the file is always plain text, never the .msg format Outlook writes
            ' for olMSG.
            Dim text As New Text.StringBuilder
            text.AppendLine("Class: " & [Class].ToString())
            text.AppendLine("Subject: " & Subject)
            Describe(text)
            For Each a As Attachment In Attachments
                text.AppendLine("Attachment: " & a.FileName)
            Next
            text.AppendLine()
            text.Append(Body)
            IO.File.WriteAllText(Path, text.ToString())
        End Sub

        Protected Overridable Sub Describe(ByVal text As Text.StringBuilder)
        End Sub

        ''' <summary>Shows the item in a small window; modal when asked.</summary>
        Public Sub Display(Optional ByVal Modal As Object = False)
            Dim f As New Form With {.Text = Subject, .Width = 500, .Height = 300}
            Dim t As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
            Dim text As New Text.StringBuilder
            Describe(text)
            t.Text = text.ToString() & Environment.NewLine & Body
            f.Controls.Add(t)
            If CBool(Modal) Then
                f.ShowDialog()
                f.Dispose()
            Else
                f.Show()
            End If
        End Sub
    End Class

    Public Class _MailItem
        Inherits OutlookItemBase
        Public SenderName As String
        Public [To] As String = ""
        Public ReceivedTime As Date = Now

        ''' <summary>
        ''' HTMLBody and Body are one text here; Outlook keeps them apart and converts between HTML
        ''' and plain text.
        ''' </summary>
        Public Property HTMLBody As String
            Get
                Return Body
            End Get
            Set(ByVal value As String)
                Body = value
            End Set
        End Property

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olMail
            End Get
        End Property

        Protected Overrides Sub Describe(ByVal text As Text.StringBuilder)
            text.AppendLine("From: " & SenderName)
            text.AppendLine("To: " & [To])
            text.AppendLine("Received: " & ReceivedTime.ToString("yyyy-MM-dd HH:mm"))
        End Sub

        ''' <summary>
        ''' The body is copied without the original message header Outlook puts into a forward, and
        ''' the forward shares the same Attachment objects.
        ''' </summary>
        Public Function Forward() As MailItem
            Dim m As New MailItem With {.Subject = "FW: " & Subject, .Body = Body}
            m.Attachments.AddRange(Attachments)
            Return m
        End Function

        ''' <summary>
        ''' Only the sender's name is addressed; Outlook's ReplyAll also addresses the original
        ''' recipients.
        ''' </summary>
        Public Function ReplyAll() As MailItem
            Return New MailItem With {.Subject = "RE: " & Subject, .To = SenderName, .Body = Body}
        End Function
    End Class

    Public Class MailItem
        Inherits _MailItem
    End Class

    Public Class ReportItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olReport
            End Get
        End Property
    End Class

    Public Class DocumentItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olDocument
            End Get
        End Property
    End Class

    Public Class PostItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olPost
            End Get
        End Property
    End Class

    Public Class ContactItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olContact
            End Get
        End Property
    End Class

    Public Class AppointmentItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olAppointment
            End Get
        End Property
    End Class

    Public Class TaskItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olTask
            End Get
        End Property
    End Class

    Public Class JournalItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olJournal
            End Get
        End Property
    End Class

    Public Class DistListItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olDistributionList
            End Get
        End Property
    End Class

    Public Class NoteItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olNote
            End Get
        End Property
    End Class

    Public Class MeetingItem
        Inherits OutlookItemBase
        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olMeetingRequest
            End Get
        End Property
    End Class

    Public Class Selection
        Inherits List(Of Object)

        Public Shadows ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return MyBase.Item(Index - 1)
            End Get
        End Property
    End Class

    Public Class Explorer
        Public ReadOnly Selection As New Selection
    End Class

    ''' <summary>A folder of items. Add raises ItemAdd, as Outlook does when a sent mail lands in Sent Items.</summary>
    Public Class MAPIFolder
        Public Name As String
        Public ReadOnly Items As New List(Of Object)
        ''' <summary>
        ''' Outlook raises ItemAdd on the folder's Items collection; here the folder itself raises
        ''' it, from Add.
        ''' </summary>
        Public Event ItemAdd(ByVal Item As Object)

        Public Sub Add(ByVal Item As Object)
            Items.Add(Item)
            RaiseEvent ItemAdd(Item)
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class [NameSpace]
        Friend ReadOnly SentMail As New MAPIFolder With {.Name = "Sent Items"}

        ''' <summary>
        ''' Every FolderType gives Sent Items, where Outlook returns the folder asked for.
        ''' </summary>
        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Return SentMail
        End Function
    End Class

    Public Class Application
        Private ReadOnly explorer As New Explorer
        Private ReadOnly mapi As New [NameSpace]

        Public Function ActiveExplorer() As Explorer
            Return explorer
        End Function

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return mapi
        End Function

        ''' <summary>
        ''' Always a MailItem, whatever ItemType asks for, unlike Outlook.
        ''' </summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Return New MailItem
        End Function
    End Class

End Namespace
