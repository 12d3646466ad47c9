' Files newly added Outlook mail items into Jalrera when a send-and-save is in progress, using
' Add-in Express items-event classes. ItemAdd casts the item to a MailItem and copies the pending
' sent-mail record from the shared AddinModule into a JalreraDocData. It then calls
' SaveFileInJalrera, prefixes the subject and saves the item. It clears the module's
' currentSentItemsFolder and isSendAndSave flag whether or not filing succeeded, so later
' additions are not filed until the flag is set again. The second class follows the same flow
' without the folder message and the EfunDocNo step.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class OutlookItemsEventsClass1
    Inherits AddinExpress.MSO.ADXOutlookItemsEvents
    ''' <summary>
    ''' Holds the owning add-in module, whose send-and-save flag and pending sent-mail record drive
    ''' ItemAdd.
    ''' </summary>
    Public oai As AddinModule

    Public Sub New(ByVal ADXModule As AddinExpress.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
        ' DirectCast requires the module passed in to be an AddinModule; any other type throws
        ' during construction.
        Me.oai = DirectCast(ADXModule, AddinModule)
    End Sub


    Public Overrides Sub ItemAdd(ByVal Item As Object, ByVal SourceFolder As Object)
        MsgBox(SourceFolder.ToString)
        Try
            Dim mD As New JalreraDocData
            Dim sFdr As Outlook.MAPIFolder = CType(SourceFolder, Outlook.MAPIFolder)
            ' Items that are not mail items fail this cast before the flag check, and the outer
            ' Catch swallows the error, so nothing is filed and the send-and-save state stays set.
            Dim mItem As Outlook.MailItem = CType(Item, Outlook.MailItem)
            'Are we in Send & Save
            If oai.isSendAndSave Then
                Dim filed As Boolean = False
                Try
                    mD.mailItemDD = mItem
                    mD.itemType = 1
                    mD.oai = oai
                    Try
                        ' EfunDocNo is reset first and takes the sent record's efunDoc only when
                        ' isEfunDocTik is set; an error here is ignored so filing still goes
                        ' ahead.
                        mD.EfunDocNo = ""
                        If oai.isEfunDocTik Then
                            mD.EfunDocNo = oai.sentMailRecord.efunDoc
                        End If
                    Catch ex As Exception

                    End Try
                    ' The subject is marked and saved only when this call returns without throwing;
                    ' a failed filing leaves it unchanged and shows the error instead of success.
                    mD.SaveFileInJalrera(oai.sentMailRecord.custNum, oai.sentMailRecord.fileNum, "msg", oai.sentMailRecord.docType, oai.sentMailRecord.subj, oai.sentMailRecord.tatSubj, oai.sentMailRecord.descr, oai.sentMailRecord.niman, oai.sentMailRecord.account, 0, oai.sentMailRecord.myDate)
                    ' For example, a subject of "Invoice" becomes "SentJalrera - Invoice".
                    CType(mItem, Microsoft.Office.Interop.Outlook._MailItem).Subject = "SentJalrera - " & CType(mItem, Microsoft.Office.Interop.Outlook._MailItem).Subject.ToString
                    mItem.Save()
                    filed = True
                Catch ex As Exception
                    MsgBox(ex.Message & " - ItemAdd")
                End Try

                ' Runs after the filing attempt whatever its outcome, so a failed filing still
                ' ends send-and-save mode.
                Try
                    oai.currentSentItemsFolder = Nothing
                    oai.isSendAndSave = False
                Catch ex As Exception

                End Try
                ' The confirmation shows only when filing, the subject change and the save all
                ' succeeded.
                If filed Then MsgBox("פעולה הסתיימה בהצלחה")
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The remaining overrides are empty, so changes, removals and moves in watched folders are
    ''' ignored.
    ''' </summary>
    Public Overrides Sub ItemChange(ByVal Item As Object, ByVal SourceFolder As Object)
    End Sub


    Public Overrides Sub ItemRemove(ByVal SourceFolder As Object)
    End Sub

    Public Overrides Sub BeforeFolderMove(ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
    End Sub

    Public Overrides Sub BeforeItemMove(ByVal item As Object, ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
    End Sub

End Class

Public Class OutlookItemsEventsClass2
    Inherits AddinExpress.MSO.ADXOutlookItemsEvents
    Public oai As AddinModule

    Public Sub New(ByVal ADXModule As AddinExpress.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
        Me.oai = DirectCast(ADXModule, AddinModule)
    End Sub

    ''' <summary>
    ''' Mirrors OutlookItemsEventsClass1.ItemAdd, but shows no folder message and leaves EfunDocNo
    ''' unset before filing.
    ''' </summary>
    Public Overrides Sub ItemAdd(ByVal Item As Object, ByVal SourceFolder As Object)
        Try
            Dim mD As New JalreraDocData
            Dim sFdr As Outlook.MAPIFolder = CType(SourceFolder, Outlook.MAPIFolder)
            Dim mItem As Outlook.MailItem = CType(Item, Outlook.MailItem)
            'Are we in Send & Save
            If oai.isSendAndSave Then
                Dim filed As Boolean = False
                Try
                    mD.mailItemDD = mItem
                    mD.itemType = 1
                    mD.oai = oai
                    mD.SaveFileInJalrera(oai.sentMailRecord.custNum, oai.sentMailRecord.fileNum, "msg", oai.sentMailRecord.docType, oai.sentMailRecord.subj, oai.sentMailRecord.tatSubj, oai.sentMailRecord.descr, oai.sentMailRecord.niman, oai.sentMailRecord.account, 0, oai.sentMailRecord.myDate)
                    CType(mItem, Microsoft.Office.Interop.Outlook._MailItem).Subject = "SentJalrera - " & CType(mItem, Microsoft.Office.Interop.Outlook._MailItem).Subject.ToString
                    mItem.Save()
                    filed = True
                Catch ex As Exception
                    MsgBox(ex.Message & " - ItemAdd")
                End Try
                ' Ends send-and-save mode even when filing threw, as in the first class.
                Try
                    oai.currentSentItemsFolder = Nothing
                    oai.isSendAndSave = False
                Catch ex As Exception

                End Try
                If filed Then MsgBox("פעולה הסתיימה בהצלחה")
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Empty overrides, so only item additions have any effect in this class.
    ''' </summary>
    Public Overrides Sub ItemChange(ByVal Item As Object, ByVal SourceFolder As Object)
    End Sub


    Public Overrides Sub ItemRemove(ByVal SourceFolder As Object)
    End Sub

    Public Overrides Sub BeforeFolderMove(ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
    End Sub

    Public Overrides Sub BeforeItemMove(ByVal item As Object, ByVal moveTo As Object, ByVal SourceFolder As Object, ByVal e As ADXCancelEventArgs)
    End Sub

End Class
