Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices


Partial Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public Sub New()
        MyBase.New()
        arrSysFile = New System.Collections.ArrayList()
        arrSys = New System.Collections.ArrayList()
        arrSubject = New System.Collections.ArrayList()
        AccDataPath = ""
        OdbcDataPath = ""
        colchk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        colatttxt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        coldoctypeb = New System.Windows.Forms.DataGridViewComboBoxColumn()
        colsubj = New System.Windows.Forms.DataGridViewComboBoxColumn()
        subjTemp = ""
        rowTemp = -1
        colsubsubj = New System.Windows.Forms.DataGridViewComboBoxColumn()
        colniman = New System.Windows.Forms.DataGridViewTextBoxColumn()
        coldescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtp = New System.Windows.Forms.DateTimePicker()
        txtbx = New System.Windows.Forms.TextBox()
        txtBoxCntrl1 = New System.Windows.Forms.TextBox()
        txtBoxCntrl5 = New System.Windows.Forms.TextBox()
        txtBoxCntrl6 = New System.Windows.Forms.TextBox()
        numOfColInGrid = 6
        components = Nothing
        Rs = New ADODB.Recordset()
        RsType = New ADODB.Recordset()
        RsSubj = New ADODB.Recordset()
        RsSubSubj = New ADODB.Recordset()
        custRs = New ADODB.Recordset()
        fileRs = New ADODB.Recordset()
        tatRs = New ADODB.Recordset()
        accountRs = New ADODB.Recordset()
        RsEfunDoc = New ADODB.Recordset()
        arrEfunDoc = New System.Collections.ArrayList()
        DocData = New JalreraDocData()
        arrCust = New System.Collections.ArrayList()
        arrFile = New System.Collections.ArrayList()
        arrSub = New System.Collections.ArrayList()
        arrSubSubj = New System.Collections.ArrayList()
        arrAccount = New System.Collections.ArrayList()
        arrSendAccount = New System.Collections.ArrayList()
        calendar1 = New System.Globalization.GregorianCalendar()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents regKeyNum As System.Windows.Forms.ComboBox
    Friend WithEvents AttchDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents Date_18msk As System.Windows.Forms.TextBox
    Friend WithEvents cbFileName As System.Windows.Forms.CheckBox
    Friend WithEvents cbSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents searchPos As System.Windows.Forms.CheckBox
    Friend WithEvents Descrtxt As System.Windows.Forms.TextBox
    Friend WithEvents txttobox As System.Windows.Forms.TextBox
    Friend WithEvents TatSbjcmb As System.Windows.Forms.ComboBox
    Friend WithEvents Subjectcmb As System.Windows.Forms.ComboBox
    Friend WithEvents DocTypecmb As System.Windows.Forms.ComboBox
    Friend WithEvents ImportBothBtn As System.Windows.Forms.RadioButton
    Friend WithEvents ImportAttchBtn As System.Windows.Forms.RadioButton
    Friend WithEvents ImportMailBtn As System.Windows.Forms.RadioButton
    Friend WithEvents incCloseFile As System.Windows.Forms.CheckBox
    Friend WithEvents FileBimshTB As System.Windows.Forms.TextBox
    Friend WithEvents tatcmb As System.Windows.Forms.ComboBox
    Friend WithEvents AccountCbm As System.Windows.Forms.ComboBox
    Friend WithEvents Filecmb As System.Windows.Forms.ComboBox
    Friend WithEvents Custcmb As System.Windows.Forms.ComboBox
    Friend WithEvents cbSystem As System.Windows.Forms.ComboBox
    Friend WithEvents cbSysFile As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lbldescr As System.Windows.Forms.Label
    Friend WithEvents lblsubsubj As System.Windows.Forms.Label
    Friend WithEvents lblsubj As System.Windows.Forms.Label
    Friend WithEvents lblto As System.Windows.Forms.Label
    Friend WithEvents lbltype As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSub As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblCust As System.Windows.Forms.Label
    Friend WithEvents lblSystem As System.Windows.Forms.Label
    Friend WithEvents lblSysFile As System.Windows.Forms.Label

End Class
