Partial Class frmJalreraMail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJalreraMail))
        Me.lblSysFile = New System.Windows.Forms.Label()
        Me.lblSystem = New System.Windows.Forms.Label()
        Me.lblCust = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSub = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbltype = New System.Windows.Forms.Label()
        Me.lblto = New System.Windows.Forms.Label()
        Me.lblsubj = New System.Windows.Forms.Label()
        Me.lblsubsubj = New System.Windows.Forms.Label()
        Me.lbldescr = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cbSysFile = New System.Windows.Forms.ComboBox()
        Me.cbSystem = New System.Windows.Forms.ComboBox()
        Me.Custcmb = New System.Windows.Forms.ComboBox()
        Me.Filecmb = New System.Windows.Forms.ComboBox()
        Me.AccountCbm = New System.Windows.Forms.ComboBox()
        Me.tatcmb = New System.Windows.Forms.ComboBox()
        Me.FileBimshTB = New System.Windows.Forms.TextBox()
        Me.incCloseFile = New System.Windows.Forms.CheckBox()
        Me.ImportMailBtn = New System.Windows.Forms.RadioButton()
        Me.ImportAttchBtn = New System.Windows.Forms.RadioButton()
        Me.ImportBothBtn = New System.Windows.Forms.RadioButton()
        Me.DocTypecmb = New System.Windows.Forms.ComboBox()
        Me.Subjectcmb = New System.Windows.Forms.ComboBox()
        Me.TatSbjcmb = New System.Windows.Forms.ComboBox()
        Me.txttobox = New System.Windows.Forms.TextBox()
        Me.Descrtxt = New System.Windows.Forms.TextBox()
        Me.Date_18msk = New System.Windows.Forms.TextBox()
        Me.AttchDataGrid = New System.Windows.Forms.DataGridView()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.cbFileName = New System.Windows.Forms.CheckBox()
        Me.searchPos = New System.Windows.Forms.CheckBox()
        Me.regKeyNum = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.BtnSaveandSign = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbMsgWorker = New System.Windows.Forms.ComboBox()
        Me.cbIsSecretDoc = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.AttchDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSysFile
        '
        Me.lblSysFile.AutoSize = True
        Me.lblSysFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSysFile.Location = New System.Drawing.Point(701, 10)
        Me.lblSysFile.Name = "lblSysFile"
        Me.lblSysFile.Size = New System.Drawing.Size(60, 15)
        Me.lblSysFile.TabIndex = 0
        Me.lblSysFile.Text = "בחר קובץ"
        '
        'lblSystem
        '
        Me.lblSystem.AutoSize = True
        Me.lblSystem.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSystem.Location = New System.Drawing.Point(314, 13)
        Me.lblSystem.Name = "lblSystem"
        Me.lblSystem.Size = New System.Drawing.Size(71, 15)
        Me.lblSystem.TabIndex = 1
        Me.lblSystem.Text = "בחר מערכת"
        '
        'lblCust
        '
        Me.lblCust.AutoSize = True
        Me.lblCust.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCust.ForeColor = System.Drawing.Color.Red
        Me.lblCust.Location = New System.Drawing.Point(707, 66)
        Me.lblCust.Name = "lblCust"
        Me.lblCust.Size = New System.Drawing.Size(57, 15)
        Me.lblCust.TabIndex = 2
        Me.lblCust.Text = "שם לקוח"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblFile.ForeColor = System.Drawing.Color.Red
        Me.lblFile.Location = New System.Drawing.Point(401, 69)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(51, 15)
        Me.lblFile.TabIndex = 3
        Me.lblFile.Text = "שם תיק"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(115, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "תיק אזרחי"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.Location = New System.Drawing.Point(33, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "כולל תיקים סגורים"
        '
        'lblSub
        '
        Me.lblSub.AutoSize = True
        Me.lblSub.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSub.Location = New System.Drawing.Point(401, 93)
        Me.lblSub.Name = "lblSub"
        Me.lblSub.Size = New System.Drawing.Size(46, 15)
        Me.lblSub.TabIndex = 6
        Me.lblSub.Text = "שם תת"
        Me.lblSub.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(671, 439)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "שם עובד"
        '
        'lbltype
        '
        Me.lbltype.AutoSize = True
        Me.lbltype.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lbltype.Location = New System.Drawing.Point(701, 121)
        Me.lbltype.Name = "lbltype"
        Me.lbltype.Size = New System.Drawing.Size(63, 15)
        Me.lbltype.TabIndex = 8
        Me.lbltype.Text = "סוג מסמך"
        '
        'lblto
        '
        Me.lblto.AutoSize = True
        Me.lblto.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblto.Location = New System.Drawing.Point(704, 150)
        Me.lblto.Name = "lblto"
        Me.lblto.Size = New System.Drawing.Size(67, 15)
        Me.lblto.TabIndex = 9
        Me.lblto.Text = "נמען/שולח"
        '
        'lblsubj
        '
        Me.lblsubj.AutoSize = True
        Me.lblsubj.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblsubj.Location = New System.Drawing.Point(401, 125)
        Me.lblsubj.Name = "lblsubj"
        Me.lblsubj.Size = New System.Drawing.Size(35, 15)
        Me.lblsubj.TabIndex = 10
        Me.lblsubj.Text = "נושא"
        '
        'lblsubsubj
        '
        Me.lblsubsubj.AutoSize = True
        Me.lblsubsubj.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblsubsubj.Location = New System.Drawing.Point(401, 150)
        Me.lblsubsubj.Name = "lblsubsubj"
        Me.lblsubsubj.Size = New System.Drawing.Size(56, 15)
        Me.lblsubsubj.TabIndex = 11
        Me.lblsubsubj.Text = "תת נושא"
        '
        'lbldescr
        '
        Me.lbldescr.AutoSize = True
        Me.lbldescr.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lbldescr.Location = New System.Drawing.Point(671, 179)
        Me.lbldescr.Name = "lbldescr"
        Me.lbldescr.Size = New System.Drawing.Size(37, 15)
        Me.lbldescr.TabIndex = 12
        Me.lbldescr.Text = "תאור"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label14.Location = New System.Drawing.Point(33, 125)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 15)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "יבוא מייל"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label15.Location = New System.Drawing.Point(33, 144)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 15)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "יבוא צרופה"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label16.Location = New System.Drawing.Point(33, 165)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 15)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "שניהם"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label17.Location = New System.Drawing.Point(665, 204)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 15)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "בחר הכל"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label18.Location = New System.Drawing.Point(415, 203)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 15)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "עדכן תאור מסמך כשם קובץ מצורף"
        '
        'cbSysFile
        '
        Me.cbSysFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSysFile.FormattingEnabled = True
        Me.cbSysFile.Location = New System.Drawing.Point(393, 7)
        Me.cbSysFile.Name = "cbSysFile"
        Me.cbSysFile.Size = New System.Drawing.Size(305, 23)
        Me.cbSysFile.TabIndex = 18
        '
        'cbSystem
        '
        Me.cbSystem.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSystem.FormattingEnabled = True
        Me.cbSystem.Location = New System.Drawing.Point(12, 7)
        Me.cbSystem.Name = "cbSystem"
        Me.cbSystem.Size = New System.Drawing.Size(296, 23)
        Me.cbSystem.TabIndex = 19
        '
        'Custcmb
        '
        Me.Custcmb.DropDownWidth = 350
        Me.Custcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Custcmb.FormattingEnabled = True
        Me.Custcmb.Location = New System.Drawing.Point(466, 62)
        Me.Custcmb.Name = "Custcmb"
        Me.Custcmb.Size = New System.Drawing.Size(232, 23)
        Me.Custcmb.TabIndex = 20
        '
        'Filecmb
        '
        Me.Filecmb.DropDownHeight = 400
        Me.Filecmb.DropDownWidth = 400
        Me.Filecmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Filecmb.FormattingEnabled = True
        Me.Filecmb.IntegralHeight = False
        Me.Filecmb.Location = New System.Drawing.Point(183, 62)
        Me.Filecmb.Name = "Filecmb"
        Me.Filecmb.Size = New System.Drawing.Size(212, 23)
        Me.Filecmb.TabIndex = 21
        '
        'AccountCbm
        '
        Me.AccountCbm.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.AccountCbm.FormattingEnabled = True
        Me.AccountCbm.Location = New System.Drawing.Point(466, 433)
        Me.AccountCbm.Name = "AccountCbm"
        Me.AccountCbm.Size = New System.Drawing.Size(199, 23)
        Me.AccountCbm.TabIndex = 22
        '
        'tatcmb
        '
        Me.tatcmb.DropDownWidth = 600
        Me.tatcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tatcmb.FormattingEnabled = True
        Me.tatcmb.Location = New System.Drawing.Point(183, 87)
        Me.tatcmb.Name = "tatcmb"
        Me.tatcmb.Size = New System.Drawing.Size(212, 23)
        Me.tatcmb.TabIndex = 23
        Me.tatcmb.Visible = False
        '
        'FileBimshTB
        '
        Me.FileBimshTB.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FileBimshTB.Location = New System.Drawing.Point(12, 63)
        Me.FileBimshTB.Name = "FileBimshTB"
        Me.FileBimshTB.Size = New System.Drawing.Size(99, 22)
        Me.FileBimshTB.TabIndex = 24
        '
        'incCloseFile
        '
        Me.incCloseFile.AutoSize = True
        Me.incCloseFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.incCloseFile.Location = New System.Drawing.Point(12, 91)
        Me.incCloseFile.Name = "incCloseFile"
        Me.incCloseFile.Size = New System.Drawing.Size(15, 14)
        Me.incCloseFile.TabIndex = 25
        Me.incCloseFile.UseVisualStyleBackColor = True
        '
        'ImportMailBtn
        '
        Me.ImportMailBtn.AutoSize = True
        Me.ImportMailBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportMailBtn.Location = New System.Drawing.Point(13, 122)
        Me.ImportMailBtn.Name = "ImportMailBtn"
        Me.ImportMailBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportMailBtn.TabIndex = 26
        Me.ImportMailBtn.TabStop = True
        Me.ImportMailBtn.UseVisualStyleBackColor = True
        '
        'ImportAttchBtn
        '
        Me.ImportAttchBtn.AutoSize = True
        Me.ImportAttchBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportAttchBtn.Location = New System.Drawing.Point(13, 144)
        Me.ImportAttchBtn.Name = "ImportAttchBtn"
        Me.ImportAttchBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportAttchBtn.TabIndex = 27
        Me.ImportAttchBtn.TabStop = True
        Me.ImportAttchBtn.UseVisualStyleBackColor = True
        '
        'ImportBothBtn
        '
        Me.ImportBothBtn.AutoSize = True
        Me.ImportBothBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportBothBtn.Location = New System.Drawing.Point(13, 165)
        Me.ImportBothBtn.Name = "ImportBothBtn"
        Me.ImportBothBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportBothBtn.TabIndex = 28
        Me.ImportBothBtn.TabStop = True
        Me.ImportBothBtn.UseVisualStyleBackColor = True
        '
        'DocTypecmb
        '
        Me.DocTypecmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.DocTypecmb.FormattingEnabled = True
        Me.DocTypecmb.Location = New System.Drawing.Point(466, 120)
        Me.DocTypecmb.Name = "DocTypecmb"
        Me.DocTypecmb.Size = New System.Drawing.Size(232, 23)
        Me.DocTypecmb.TabIndex = 29
        '
        'Subjectcmb
        '
        Me.Subjectcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Subjectcmb.FormattingEnabled = True
        Me.Subjectcmb.Location = New System.Drawing.Point(183, 119)
        Me.Subjectcmb.Name = "Subjectcmb"
        Me.Subjectcmb.Size = New System.Drawing.Size(212, 23)
        Me.Subjectcmb.TabIndex = 30
        '
        'TatSbjcmb
        '
        Me.TatSbjcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.TatSbjcmb.FormattingEnabled = True
        Me.TatSbjcmb.Location = New System.Drawing.Point(183, 144)
        Me.TatSbjcmb.Name = "TatSbjcmb"
        Me.TatSbjcmb.Size = New System.Drawing.Size(212, 23)
        Me.TatSbjcmb.TabIndex = 31
        '
        'txttobox
        '
        Me.txttobox.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txttobox.Location = New System.Drawing.Point(466, 145)
        Me.txttobox.Name = "txttobox"
        Me.txttobox.Size = New System.Drawing.Size(232, 22)
        Me.txttobox.TabIndex = 32
        '
        'Descrtxt
        '
        Me.Descrtxt.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Descrtxt.Location = New System.Drawing.Point(183, 175)
        Me.Descrtxt.Name = "Descrtxt"
        Me.Descrtxt.Size = New System.Drawing.Size(482, 22)
        Me.Descrtxt.TabIndex = 33
        '
        'Date_18msk
        '
        Me.Date_18msk.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Date_18msk.Location = New System.Drawing.Point(13, 197)
        Me.Date_18msk.Name = "Date_18msk"
        Me.Date_18msk.Size = New System.Drawing.Size(87, 22)
        Me.Date_18msk.TabIndex = 34
        '
        'AttchDataGrid
        '
        Me.AttchDataGrid.AllowUserToAddRows = False
        Me.AttchDataGrid.AllowUserToDeleteRows = False
        Me.AttchDataGrid.AllowUserToOrderColumns = True
        Me.AttchDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.AttchDataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.AttchDataGrid.BackgroundColor = System.Drawing.Color.White
        Me.AttchDataGrid.Location = New System.Drawing.Point(13, 228)
        Me.AttchDataGrid.Name = "AttchDataGrid"
        Me.AttchDataGrid.RowTemplate.Height = 32
        Me.AttchDataGrid.Size = New System.Drawing.Size(719, 130)
        Me.AttchDataGrid.TabIndex = 35
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("David", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Button2.Location = New System.Drawing.Point(13, 367)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(87, 32)
        Me.Button2.TabIndex = 37
        Me.Button2.Text = "סגור"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("David", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Button1.Location = New System.Drawing.Point(108, 369)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 29)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "שמור"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbSelectAll
        '
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSelectAll.Location = New System.Drawing.Point(632, 204)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.cbSelectAll.TabIndex = 39
        Me.cbSelectAll.UseVisualStyleBackColor = True
        '
        'cbFileName
        '
        Me.cbFileName.AutoSize = True
        Me.cbFileName.Checked = True
        Me.cbFileName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFileName.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbFileName.Location = New System.Drawing.Point(393, 202)
        Me.cbFileName.Name = "cbFileName"
        Me.cbFileName.Size = New System.Drawing.Size(15, 14)
        Me.cbFileName.TabIndex = 40
        Me.cbFileName.UseVisualStyleBackColor = True
        '
        'searchPos
        '
        Me.searchPos.AutoSize = True
        Me.searchPos.Location = New System.Drawing.Point(131, 116)
        Me.searchPos.Name = "searchPos"
        Me.searchPos.Size = New System.Drawing.Size(15, 14)
        Me.searchPos.TabIndex = 41
        Me.searchPos.UseVisualStyleBackColor = True
        Me.searchPos.Visible = False
        '
        'regKeyNum
        '
        Me.regKeyNum.FormattingEnabled = True
        Me.regKeyNum.Location = New System.Drawing.Point(136, 176)
        Me.regKeyNum.Name = "regKeyNum"
        Me.regKeyNum.Size = New System.Drawing.Size(15, 21)
        Me.regKeyNum.TabIndex = 42
        Me.regKeyNum.Visible = False
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Location = New System.Drawing.Point(709, 28)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(52, 25)
        Me.Button3.TabIndex = 43
        Me.Button3.Text = "נקה"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'BtnSaveandSign
        '
        Me.BtnSaveandSign.Font = New System.Drawing.Font("David", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnSaveandSign.Location = New System.Drawing.Point(571, 369)
        Me.BtnSaveandSign.Name = "BtnSaveandSign"
        Me.BtnSaveandSign.Size = New System.Drawing.Size(150, 29)
        Me.BtnSaveandSign.TabIndex = 44
        Me.BtnSaveandSign.Text = "שמור וחתום"
        Me.BtnSaveandSign.UseVisualStyleBackColor = True
        Me.BtnSaveandSign.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(590, 402)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "עבור קבצי PDF בלבד"
        Me.Label3.Visible = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("David", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Button4.Location = New System.Drawing.Point(227, 369)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(113, 29)
        Me.Button4.TabIndex = 46
        Me.Button4.Text = "שמור והעבר"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label5.Location = New System.Drawing.Point(78, 411)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(143, 15)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "שלח הודעה במשפטית ל:"
        Me.Label5.Visible = False
        '
        'cbMsgWorker
        '
        Me.cbMsgWorker.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbMsgWorker.FormattingEnabled = True
        Me.cbMsgWorker.Location = New System.Drawing.Point(13, 433)
        Me.cbMsgWorker.Name = "cbMsgWorker"
        Me.cbMsgWorker.Size = New System.Drawing.Size(207, 23)
        Me.cbMsgWorker.TabIndex = 48
        Me.cbMsgWorker.Visible = False
        '
        'cbIsSecretDoc
        '
        Me.cbIsSecretDoc.AutoSize = True
        Me.cbIsSecretDoc.Location = New System.Drawing.Point(183, 203)
        Me.cbIsSecretDoc.Name = "cbIsSecretDoc"
        Me.cbIsSecretDoc.Size = New System.Drawing.Size(50, 17)
        Me.cbIsSecretDoc.TabIndex = 49
        Me.cbIsSecretDoc.Text = "סודי"
        Me.cbIsSecretDoc.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Font = New System.Drawing.Font("David", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Button5.Location = New System.Drawing.Point(346, 369)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(113, 29)
        Me.Button5.TabIndex = 50
        Me.Button5.Text = "שמור והשב"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(466, 89)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(232, 23)
        Me.ComboBox1.TabIndex = 51
        Me.ComboBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.Location = New System.Drawing.Point(700, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "אפיון מסמך"
        Me.Label6.Visible = False
        '
        'frmJalreraMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(782, 466)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.cbIsSecretDoc)
        Me.Controls.Add(Me.cbMsgWorker)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnSaveandSign)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.regKeyNum)
        Me.Controls.Add(Me.searchPos)
        Me.Controls.Add(Me.cbFileName)
        Me.Controls.Add(Me.cbSelectAll)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.AttchDataGrid)
        Me.Controls.Add(Me.Date_18msk)
        Me.Controls.Add(Me.Descrtxt)
        Me.Controls.Add(Me.txttobox)
        Me.Controls.Add(Me.TatSbjcmb)
        Me.Controls.Add(Me.Subjectcmb)
        Me.Controls.Add(Me.DocTypecmb)
        Me.Controls.Add(Me.ImportBothBtn)
        Me.Controls.Add(Me.ImportAttchBtn)
        Me.Controls.Add(Me.ImportMailBtn)
        Me.Controls.Add(Me.incCloseFile)
        Me.Controls.Add(Me.FileBimshTB)
        Me.Controls.Add(Me.tatcmb)
        Me.Controls.Add(Me.AccountCbm)
        Me.Controls.Add(Me.Filecmb)
        Me.Controls.Add(Me.Custcmb)
        Me.Controls.Add(Me.cbSystem)
        Me.Controls.Add(Me.cbSysFile)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lbldescr)
        Me.Controls.Add(Me.lblsubsubj)
        Me.Controls.Add(Me.lblsubj)
        Me.Controls.Add(Me.lblto)
        Me.Controls.Add(Me.lbltype)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblSub)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.lblCust)
        Me.Controls.Add(Me.lblSystem)
        Me.Controls.Add(Me.lblSysFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJalreraMail"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "שמירת מייל במשפטית"
        CType(Me.AttchDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
