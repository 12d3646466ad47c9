' Stand-in for Add-in Express, the framework that loads MelleDex into Outlook: the add-in module,
' its commands, the Outlook form (pane) that sits in a compose window, and the items events that
' watch a folder. The host example plays Outlook's part and drives these.
Imports System.Windows.Forms

Namespace AddinExpress.MSO

    ''' <summary>A command the add-in offers to Outlook's user; Outlook raises Click.</summary>
    Public Class ADXCommand
        Public Caption As String
        Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A pane: the form type the add-in shows inside the windows of one Outlook item type.</summary>
    Public Class ADXOlPane
        Public FormType As Type
        Public InspectorItemType As Microsoft.Office.Interop.Outlook.OlItemType

        ''' <summary>Creates the pane's form for a new window, hands it the module and raises ADXBeforeFormShow.</summary>
        Public Function CreateForm(ByVal addin As ADXAddinModule) As AddinExpress.OL.ADXOlForm
            Dim f As AddinExpress.OL.ADXOlForm = CType(Activator.CreateInstance(FormType), AddinExpress.OL.ADXOlForm)
            f.AddinModule = addin
            f.RaiseBeforeFormShow()
            Return f
        End Function
    End Class

    Public Class ADXAddinModule

        Public ReadOnly Commands As New List(Of ADXCommand)
        Public ReadOnly Panes As New List(Of ADXOlPane)
        Public Event AddinStartupComplete(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>The Outlook application that loaded the add-in.</summary>
        Public Property OutlookApp As Object

        ''' <summary>Outlook calls this once the add-in is loaded.</summary>
        Public Sub Connect(ByVal application As Object)
            OutlookApp = application
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ADXCancelEventArgs
        Inherits EventArgs
        Public Cancel As Boolean
    End Class

    ''' <summary>Watches one folder and calls the overridable handlers for its events.</summary>
    Public MustInherit Class ADXOutlookItemsEvents
        Private WithEvents folder As Microsoft.Office.Interop.Outlook.MAPIFolder

        Public Sub New(ByVal ADXModule As ADXAddinModule)
        End Sub

        Public Sub ConnectTo(ByVal SourceFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
            folder = SourceFolder
        End Sub

        Private Sub folder_ItemAdd(ByVal Item As Object) Handles folder.ItemAdd
            ItemAdd(Item, folder)
        End Sub

        Public MustOverride Sub ItemAdd(ByVal Item As Object, ByVal SourceFolder As Object)
        Public MustOverride Sub ItemChange(ByVal Item As Object, ByVal SourceFolder As Object)
        Public MustOverride Sub ItemRemove(ByVal SourceFolder As Object)
        Public MustOverride Sub BeforeFolderMove(ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
        Public MustOverride Sub BeforeItemMove(ByVal item As Object, ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
    End Class

End Namespace

Namespace AddinExpress.OL

    ''' <summary>A form shown inside an Outlook window. AddinModule is set before ADXBeforeFormShow.</summary>
    Public Class ADXOlForm
        Inherits Form

        Public Property AddinModule As Object
        Public Event ADXBeforeFormShow()

        Friend Sub RaiseBeforeFormShow()
            RaiseEvent ADXBeforeFormShow()
        End Sub
    End Class

End Namespace
