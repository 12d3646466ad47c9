''' <summary>
''' Groups thirteen public String fields with no methods, constructor or checks, so callers set and
''' read each value directly, and any field left unset stays Nothing.
''' </summary>
Public Class MailRecord
    Public custNum As String
    Public fileNum As String
    Public extn As String
    Public docType As String
    Public subj As String
    Public tatSubj As String
    Public descr As String
    Public niman As String
    Public account As String
    Public myDate As String
    Public chkSubj As String
    Public chkMail As String
    Public efunDoc As String
End Class
