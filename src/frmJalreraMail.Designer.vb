Imports System.Globalization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSysFile As System.Windows.Forms.Label
    Friend WithEvents lblSystem As System.Windows.Forms.Label
    Friend WithEvents lblCust As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSub As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbltype As System.Windows.Forms.Label
    Friend WithEvents lblto As System.Windows.Forms.Label
    Friend WithEvents lblsubj As System.Windows.Forms.Label
    Friend WithEvents lblsubsubj As System.Windows.Forms.Label
    Friend WithEvents lbldescr As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cbSysFile As System.Windows.Forms.ComboBox
    Friend WithEvents cbSystem As System.Windows.Forms.ComboBox
    Friend WithEvents Custcmb As System.Windows.Forms.ComboBox
    Friend WithEvents Filecmb As System.Windows.Forms.ComboBox
    Friend WithEvents AccountCbm As System.Windows.Forms.ComboBox
    Friend WithEvents tatcmb As System.Windows.Forms.ComboBox
    Friend WithEvents FileBimshTB As System.Windows.Forms.TextBox
    Friend WithEvents incCloseFile As System.Windows.Forms.CheckBox
    Friend WithEvents ImportMailBtn As System.Windows.Forms.RadioButton
    Friend WithEvents ImportAttchBtn As System.Windows.Forms.RadioButton
    Friend WithEvents ImportBothBtn As System.Windows.Forms.RadioButton
    Friend WithEvents DocTypecmb As System.Windows.Forms.ComboBox
    Friend WithEvents Subjectcmb As System.Windows.Forms.ComboBox
    Friend WithEvents TatSbjcmb As System.Windows.Forms.ComboBox
    Friend WithEvents txttobox As System.Windows.Forms.TextBox
    Friend WithEvents Descrtxt As System.Windows.Forms.TextBox
    Friend WithEvents Date_18msk As System.Windows.Forms.TextBox
    Friend WithEvents AttchDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cbSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cbFileName As System.Windows.Forms.CheckBox
    Friend WithEvents searchPos As System.Windows.Forms.CheckBox
    Friend WithEvents regKeyNum As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents BtnSaveandSign As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbMsgWorker As System.Windows.Forms.ComboBox
    Friend WithEvents cbIsSecretDoc As System.Windows.Forms.CheckBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Dim arrSysFile As New ArrayList
    Dim arrSys As New ArrayList
    Dim arrSubject As New ArrayList


    Public AccDataPath As String = ""
    Dim OdbcDataPath As String = ""
    Public oleDbConn As ADODB.Connection
    Dim codbc As Boolean
    Public oai As AddinModule
    Private firstrun As Boolean
    Private changedatabase As Boolean

    Private colchk As New DataGridViewCheckBoxColumn
    Private colatttxt As New DataGridViewTextBoxColumn
    Private coldoctypeb As New DataGridViewComboBoxColumn
    Private WithEvents colsubj As New DataGridViewComboBoxColumn
    Private subjTemp As String = ""
    Private rowTemp As Integer = -1
    Private WithEvents colsubsubj As New DataGridViewComboBoxColumn
    Private colniman As New DataGridViewTextBoxColumn
    Private coldescr As New DataGridViewTextBoxColumn
    Private hitTestGrid As System.Windows.Forms.DataGrid.HitTestInfo
    Private WithEvents dtp As New DateTimePicker
    Private WithEvents txtbx As New TextBox
    Friend WithEvents comboControl2 As ComboBox
    Friend WithEvents comboControl3 As ComboBox
    Friend WithEvents comboControl4 As ComboBox
    Private WithEvents txtBoxCntrl1 As New TextBox
    Private WithEvents txtBoxCntrl5 As New TextBox
    Private WithEvents txtBoxCntrl6 As New TextBox

    Private arrstr() As String
    Private arrobj() As Object
    Private numOfColInGrid As Integer
    Private numOfRowInGrid As Integer
    Private disabledBackBrush As Brush
    Private disabledTextBrush As Brush
    Private alertBackBrush As Brush
    Private alertFont As Font
    Private alertTextBrush As Brush
    Private currentRowFont As Font
    Private currentRowBackBrush As Brush
    Public Rs As New ADODB.Recordset
    Private RsType As New ADODB.Recordset
    Private RsSubj As New ADODB.Recordset
    Private RsSubSubj As New ADODB.Recordset
    Private custRs As New ADODB.Recordset
    Private fileRs As New ADODB.Recordset
    Private tatRs As New ADODB.Recordset
    Private accountRs As New ADODB.Recordset
    Private RsEfunDoc As New ADODB.Recordset
    Public DocData As New JalreraDocData
    Private arrCust As New ArrayList
    Private arrFile As New ArrayList
    Private arrSub As New ArrayList
    Private arrSubSubj As New ArrayList
    Private arrAccount As New ArrayList
    Private arrSendAccount As New ArrayList
    Private arrEfunDoc As New ArrayList
    Private TypeDoc() As String
    Private SubjDoc() As String
    Private aBool As Boolean

    Private numSelectedMails As Integer
    Private MyItem As OutlookItem
    Private oMI As Outlook.MailItem
    Private oRI As Outlook.ReportItem
    Private itemType As Integer
    Private MyItemDoc As Outlook.DocumentItem
    Private myAI As Outlook.AppointmentItem
    Private myMI As Outlook.MeetingItem
    Private myPI As Outlook.PostItem
    Private myCI As Outlook.ContactItem
    Private myTI As Outlook.TaskItem
    Private myJI As Outlook.JournalItem
    Private myDLI As Outlook.DistListItem
    Private myNI As Outlook.NoteItem
    Public FaxProperties As ClsFax
    Dim calendar1 As New GregorianCalendar


End Class
