' Holds the fields of a form that Add-in Express hosts in Outlook: an ADODB connection and the
' recordsets and array lists read through it, the DataGridView columns, and controls declared
' WithEvents so that handlers in the other parts of this partial class can attach to them with
' Handles clauses. The imports let CheckState and Marshal members be used without qualification,
' and Outlook is an alias for the interop namespace.
#Region "Imports"
Imports System.Data.OleDb
Imports System.Windows.Forms.CheckState
Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices.Marshal
Imports AddinExpress.OL


#End Region

Partial Public Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm
#Region "Private Variables"

    Private arrSysFile As ArrayList
    Private arrSys As ArrayList
    Private arrSubject As ArrayList
    Public AccDataPath As String

    Private OdbcDataPath As String
    ''' <summary>
    ''' This connection is Public, so code outside the form can use it; the recordsets below are
    ''' ADODB types as well, not OleDb ones.
    ''' </summary>
    Public oleDbConn As ADODB.Connection
    Private codbc As Boolean
    Public oai As AddinModule
    Private firstrun As Boolean
    Private changedatabase As Boolean
    Private colchk As DataGridViewCheckBoxColumn
    Private colatttxt As DataGridViewTextBoxColumn
    Private coldoctypeb As DataGridViewComboBoxColumn
    ''' <summary>
    ''' The column and its combo editing control are separate WithEvents references, because a
    ''' DataGridView combo cell edits through an editing control that is a different object from its
    ''' column.
    ''' </summary>
    Private WithEvents colsubj As DataGridViewComboBoxColumn
    Private WithEvents colsubjCombo As DataGridViewComboBoxEditingControl
    Private subjTemp As String
    Private rowTemp As Integer

    Private WithEvents colsubsubj As DataGridViewComboBoxColumn
    Private WithEvents colsubsubjCombo As DataGridViewComboBoxEditingControl

    Private colniman As DataGridViewTextBoxColumn
    Private coldescr As DataGridViewTextBoxColumn

    Private hitTestGrid As DataGrid.HitTestInfo
    ''' <summary>
    ''' Because this field is WithEvents, assigning a different table to it moves the Handles-bound
    ''' event handlers from the old table to the new one.
    ''' </summary>
    Private WithEvents dataTable As DataTable

    Private WithEvents dtp As DateTimePicker
    Private WithEvents txtbx As TextBox

    Private WithEvents comboControl2 As ComboBox
    Private WithEvents comboControl3 As ComboBox
    Private WithEvents comboControl4 As ComboBox

    Private WithEvents txtBoxCntrl1 As TextBox
    Private WithEvents txtBoxCntrl5 As TextBox
    Private WithEvents txtBoxCntrl6 As TextBox

    Private arrstr() As String
    Private arrobj() As Object
    Private numOfColInGrid As Integer
    Private numOfRowInGrid As Integer
    Private components As System.ComponentModel.Container

#End Region
#Region "Public Variables"

    Public Rs As ADODB.Recordset
    Private RsType As ADODB.Recordset
    Private RsSubj As ADODB.Recordset
    Private RsSubSubj As ADODB.Recordset
    Private custRs As ADODB.Recordset
    Private fileRs As ADODB.Recordset
    Private tatRs As ADODB.Recordset
    Private accountRs As ADODB.Recordset
    Private RsEfunDoc As ADODB.Recordset

    Private arrEfunDoc As ArrayList
    Public DocData As JalreraDocData

    Private arrCust As ArrayList
    Private arrFile As ArrayList
    Private arrSub As ArrayList
    Private arrSubSubj As ArrayList
    Private arrAccount As ArrayList
    Private arrSendAccount As ArrayList


    Private TypeDoc() As String
    Private SubjDoc() As String
#End Region

    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents BtnSaveandSign As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button

    ''' <summary>
    ''' A Dim at class level is Private in Visual Basic, so only the parts of this partial class can
    ''' see this flag.
    ''' </summary>
    Dim aBool As Boolean
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbMsgWorker As System.Windows.Forms.ComboBox
    Friend WithEvents cbIsSecretDoc As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Public FaxProperties As ClsFax
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Private calendar1 As System.Globalization.GregorianCalendar

End Class
