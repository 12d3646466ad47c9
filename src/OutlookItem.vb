''' <summary>
''' Wraps any Outlook item so that its kind can be asked in one way: ObjectClass is the item's
''' Class property, read late-bound because the item kinds share no common type.
''' </summary>
Public Class OutlookItem
    Private ReadOnly item As Object

    Public Sub New(ByVal item As Object)
        Me.item = item
    End Sub

    Public ReadOnly Property ObjectClass As Outlook.OlObjectClass
        Get
            Return CType(CallByName(item, "Class", CallType.Get), Outlook.OlObjectClass)
        End Get
    End Property
End Class
