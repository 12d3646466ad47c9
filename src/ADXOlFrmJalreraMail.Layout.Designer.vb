Partial Class ADXOlFrmJalreraMail
    Inherits AddinExpress.OL.ADXOlForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADXOlFrmJalreraMail))
        Me.regKeyNum = New System.Windows.Forms.ComboBox()
        Me.AttchDataGrid = New System.Windows.Forms.DataGridView()
        Me.Date_18msk = New System.Windows.Forms.TextBox()
        Me.cbFileName = New System.Windows.Forms.CheckBox()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.searchPos = New System.Windows.Forms.CheckBox()
        Me.Descrtxt = New System.Windows.Forms.TextBox()
        Me.txttobox = New System.Windows.Forms.TextBox()
        Me.TatSbjcmb = New System.Windows.Forms.ComboBox()
        Me.Subjectcmb = New System.Windows.Forms.ComboBox()
        Me.DocTypecmb = New System.Windows.Forms.ComboBox()
        Me.ImportBothBtn = New System.Windows.Forms.RadioButton()
        Me.ImportAttchBtn = New System.Windows.Forms.RadioButton()
        Me.ImportMailBtn = New System.Windows.Forms.RadioButton()
        Me.incCloseFile = New System.Windows.Forms.CheckBox()
        Me.FileBimshTB = New System.Windows.Forms.TextBox()
        Me.tatcmb = New System.Windows.Forms.ComboBox()
        Me.AccountCbm = New System.Windows.Forms.ComboBox()
        Me.Filecmb = New System.Windows.Forms.ComboBox()
        Me.Custcmb = New System.Windows.Forms.ComboBox()
        Me.cbSystem = New System.Windows.Forms.ComboBox()
        Me.cbSysFile = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lbldescr = New System.Windows.Forms.Label()
        Me.lblsubsubj = New System.Windows.Forms.Label()
        Me.lblsubj = New System.Windows.Forms.Label()
        Me.lblto = New System.Windows.Forms.Label()
        Me.lbltype = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSub = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.lblCust = New System.Windows.Forms.Label()
        Me.lblSystem = New System.Windows.Forms.Label()
        Me.lblSysFile = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BtnSaveandSign = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbMsgWorker = New System.Windows.Forms.ComboBox()
        Me.cbIsSecretDoc = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        CType(Me.AttchDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'regKeyNum
        '
        Me.regKeyNum.FormattingEnabled = True
        Me.regKeyNum.Location = New System.Drawing.Point(131, 172)
        Me.regKeyNum.Name = "regKeyNum"
        Me.regKeyNum.Size = New System.Drawing.Size(15, 24)
        Me.regKeyNum.TabIndex = 85
        Me.regKeyNum.Visible = False
        '
        'AttchDataGrid
        '
        Me.AttchDataGrid.AllowUserToAddRows = False
        Me.AttchDataGrid.AllowUserToDeleteRows = False
        Me.AttchDataGrid.BackgroundColor = System.Drawing.Color.White
        Me.AttchDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AttchDataGrid.Location = New System.Drawing.Point(8, 224)
        Me.AttchDataGrid.Name = "AttchDataGrid"
        Me.AttchDataGrid.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AttchDataGrid.RowTemplate.Height = 32
        Me.AttchDataGrid.Size = New System.Drawing.Size(1022, 192)
        Me.AttchDataGrid.TabIndex = 78
        '
        'Date_18msk
        '
        Me.Date_18msk.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Date_18msk.Location = New System.Drawing.Point(8, 193)
        Me.Date_18msk.Name = "Date_18msk"
        Me.Date_18msk.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Date_18msk.Size = New System.Drawing.Size(133, 22)
        Me.Date_18msk.TabIndex = 77
        '
        'cbFileName
        '
        Me.cbFileName.AutoSize = True
        Me.cbFileName.Checked = True
        Me.cbFileName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFileName.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbFileName.Location = New System.Drawing.Point(670, 198)
        Me.cbFileName.Name = "cbFileName"
        Me.cbFileName.Size = New System.Drawing.Size(15, 14)
        Me.cbFileName.TabIndex = 83
        Me.cbFileName.UseVisualStyleBackColor = True
        '
        'cbSelectAll
        '
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSelectAll.Location = New System.Drawing.Point(916, 200)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.cbSelectAll.TabIndex = 82
        Me.cbSelectAll.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("David", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Button1.Location = New System.Drawing.Point(95, 422)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(146, 41)
        Me.Button1.TabIndex = 81
        Me.Button1.Text = "שמור"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'searchPos
        '
        Me.searchPos.AutoSize = True
        Me.searchPos.Location = New System.Drawing.Point(126, 112)
        Me.searchPos.Name = "searchPos"
        Me.searchPos.Size = New System.Drawing.Size(15, 14)
        Me.searchPos.TabIndex = 84
        Me.searchPos.UseVisualStyleBackColor = True
        Me.searchPos.Visible = False
        '
        'Descrtxt
        '
        Me.Descrtxt.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Descrtxt.Location = New System.Drawing.Point(187, 171)
        Me.Descrtxt.Name = "Descrtxt"
        Me.Descrtxt.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Descrtxt.Size = New System.Drawing.Size(762, 22)
        Me.Descrtxt.TabIndex = 76
        '
        'txttobox
        '
        Me.txttobox.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txttobox.Location = New System.Drawing.Point(610, 143)
        Me.txttobox.Name = "txttobox"
        Me.txttobox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txttobox.Size = New System.Drawing.Size(339, 22)
        Me.txttobox.TabIndex = 75
        '
        'TatSbjcmb
        '
        Me.TatSbjcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.TatSbjcmb.FormattingEnabled = True
        Me.TatSbjcmb.Location = New System.Drawing.Point(187, 142)
        Me.TatSbjcmb.Name = "TatSbjcmb"
        Me.TatSbjcmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TatSbjcmb.Size = New System.Drawing.Size(333, 23)
        Me.TatSbjcmb.TabIndex = 74
        '
        'Subjectcmb
        '
        Me.Subjectcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Subjectcmb.FormattingEnabled = True
        Me.Subjectcmb.Location = New System.Drawing.Point(187, 115)
        Me.Subjectcmb.Name = "Subjectcmb"
        Me.Subjectcmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Subjectcmb.Size = New System.Drawing.Size(333, 23)
        Me.Subjectcmb.TabIndex = 73
        '
        'DocTypecmb
        '
        Me.DocTypecmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.DocTypecmb.FormattingEnabled = True
        Me.DocTypecmb.Location = New System.Drawing.Point(610, 116)
        Me.DocTypecmb.Name = "DocTypecmb"
        Me.DocTypecmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DocTypecmb.Size = New System.Drawing.Size(339, 23)
        Me.DocTypecmb.TabIndex = 72
        '
        'ImportBothBtn
        '
        Me.ImportBothBtn.AutoSize = True
        Me.ImportBothBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportBothBtn.Location = New System.Drawing.Point(8, 161)
        Me.ImportBothBtn.Name = "ImportBothBtn"
        Me.ImportBothBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportBothBtn.TabIndex = 71
        Me.ImportBothBtn.TabStop = True
        Me.ImportBothBtn.UseVisualStyleBackColor = True
        '
        'ImportAttchBtn
        '
        Me.ImportAttchBtn.AutoSize = True
        Me.ImportAttchBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportAttchBtn.Location = New System.Drawing.Point(8, 140)
        Me.ImportAttchBtn.Name = "ImportAttchBtn"
        Me.ImportAttchBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportAttchBtn.TabIndex = 70
        Me.ImportAttchBtn.TabStop = True
        Me.ImportAttchBtn.UseVisualStyleBackColor = True
        '
        'ImportMailBtn
        '
        Me.ImportMailBtn.AutoSize = True
        Me.ImportMailBtn.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ImportMailBtn.Location = New System.Drawing.Point(8, 118)
        Me.ImportMailBtn.Name = "ImportMailBtn"
        Me.ImportMailBtn.Size = New System.Drawing.Size(14, 13)
        Me.ImportMailBtn.TabIndex = 69
        Me.ImportMailBtn.TabStop = True
        Me.ImportMailBtn.UseVisualStyleBackColor = True
        '
        'incCloseFile
        '
        Me.incCloseFile.AutoSize = True
        Me.incCloseFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.incCloseFile.Location = New System.Drawing.Point(7, 62)
        Me.incCloseFile.Name = "incCloseFile"
        Me.incCloseFile.Size = New System.Drawing.Size(15, 14)
        Me.incCloseFile.TabIndex = 68
        Me.incCloseFile.UseVisualStyleBackColor = True
        '
        'FileBimshTB
        '
        Me.FileBimshTB.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FileBimshTB.Location = New System.Drawing.Point(7, 34)
        Me.FileBimshTB.Name = "FileBimshTB"
        Me.FileBimshTB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FileBimshTB.Size = New System.Drawing.Size(99, 22)
        Me.FileBimshTB.TabIndex = 67
        '
        'tatcmb
        '
        Me.tatcmb.DropDownWidth = 600
        Me.tatcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tatcmb.FormattingEnabled = True
        Me.tatcmb.Location = New System.Drawing.Point(187, 60)
        Me.tatcmb.Name = "tatcmb"
        Me.tatcmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tatcmb.Size = New System.Drawing.Size(333, 23)
        Me.tatcmb.TabIndex = 66
        Me.tatcmb.Visible = False
        '
        'AccountCbm
        '
        Me.AccountCbm.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.AccountCbm.FormattingEnabled = True
        Me.AccountCbm.Location = New System.Drawing.Point(610, 60)
        Me.AccountCbm.Name = "AccountCbm"
        Me.AccountCbm.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AccountCbm.Size = New System.Drawing.Size(339, 23)
        Me.AccountCbm.TabIndex = 65
        '
        'Filecmb
        '
        Me.Filecmb.DropDownHeight = 200
        Me.Filecmb.DropDownWidth = 400
        Me.Filecmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Filecmb.FormattingEnabled = True
        Me.Filecmb.IntegralHeight = False
        Me.Filecmb.Location = New System.Drawing.Point(187, 33)
        Me.Filecmb.Name = "Filecmb"
        Me.Filecmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Filecmb.Size = New System.Drawing.Size(333, 23)
        Me.Filecmb.TabIndex = 64
        '
        'Custcmb
        '
        Me.Custcmb.DropDownWidth = 350
        Me.Custcmb.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Custcmb.FormattingEnabled = True
        Me.Custcmb.Location = New System.Drawing.Point(610, 33)
        Me.Custcmb.Name = "Custcmb"
        Me.Custcmb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Custcmb.Size = New System.Drawing.Size(339, 23)
        Me.Custcmb.TabIndex = 63
        '
        'cbSystem
        '
        Me.cbSystem.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSystem.FormattingEnabled = True
        Me.cbSystem.Location = New System.Drawing.Point(7, 3)
        Me.cbSystem.Name = "cbSystem"
        Me.cbSystem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbSystem.Size = New System.Drawing.Size(480, 23)
        Me.cbSystem.TabIndex = 62
        '
        'cbSysFile
        '
        Me.cbSysFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbSysFile.FormattingEnabled = True
        Me.cbSysFile.Location = New System.Drawing.Point(610, 3)
        Me.cbSysFile.Name = "cbSysFile"
        Me.cbSysFile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbSysFile.Size = New System.Drawing.Size(339, 23)
        Me.cbSysFile.TabIndex = 61
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label18.Location = New System.Drawing.Point(699, 199)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 15)
        Me.Label18.TabIndex = 60
        Me.Label18.Text = "עדכן תאור מסמך כשם קובץ מצורף"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label17.Location = New System.Drawing.Point(949, 200)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 15)
        Me.Label17.TabIndex = 59
        Me.Label17.Text = "בחר הכל"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label16.Location = New System.Drawing.Point(28, 161)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 15)
        Me.Label16.TabIndex = 58
        Me.Label16.Text = "שניהם"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label15.Location = New System.Drawing.Point(28, 140)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 15)
        Me.Label15.TabIndex = 57
        Me.Label15.Text = "יבוא צרופה"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label14.Location = New System.Drawing.Point(28, 121)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 15)
        Me.Label14.TabIndex = 56
        Me.Label14.Text = "יבוא מייל"
        '
        'lbldescr
        '
        Me.lbldescr.AutoSize = True
        Me.lbldescr.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lbldescr.Location = New System.Drawing.Point(955, 175)
        Me.lbldescr.Name = "lbldescr"
        Me.lbldescr.Size = New System.Drawing.Size(37, 15)
        Me.lbldescr.TabIndex = 55
        Me.lbldescr.Text = "תאור"
        '
        'lblsubsubj
        '
        Me.lblsubsubj.AutoSize = True
        Me.lblsubsubj.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblsubsubj.Location = New System.Drawing.Point(526, 148)
        Me.lblsubsubj.Name = "lblsubsubj"
        Me.lblsubsubj.Size = New System.Drawing.Size(56, 15)
        Me.lblsubsubj.TabIndex = 54
        Me.lblsubsubj.Text = "תת נושא"
        '
        'lblsubj
        '
        Me.lblsubj.AutoSize = True
        Me.lblsubj.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblsubj.Location = New System.Drawing.Point(528, 121)
        Me.lblsubj.Name = "lblsubj"
        Me.lblsubj.Size = New System.Drawing.Size(35, 15)
        Me.lblsubj.TabIndex = 53
        Me.lblsubj.Text = "נושא"
        '
        'lblto
        '
        Me.lblto.AutoSize = True
        Me.lblto.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblto.Location = New System.Drawing.Point(955, 145)
        Me.lblto.Name = "lblto"
        Me.lblto.Size = New System.Drawing.Size(67, 15)
        Me.lblto.TabIndex = 52
        Me.lblto.Text = "נמען/שולח"
        '
        'lbltype
        '
        Me.lbltype.AutoSize = True
        Me.lbltype.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lbltype.Location = New System.Drawing.Point(955, 118)
        Me.lbltype.Name = "lbltype"
        Me.lbltype.Size = New System.Drawing.Size(63, 15)
        Me.lbltype.TabIndex = 51
        Me.lbltype.Text = "סוג מסמך"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(955, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 15)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "שם עובד"
        '
        'lblSub
        '
        Me.lblSub.AutoSize = True
        Me.lblSub.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSub.Location = New System.Drawing.Point(528, 66)
        Me.lblSub.Name = "lblSub"
        Me.lblSub.Size = New System.Drawing.Size(46, 15)
        Me.lblSub.TabIndex = 49
        Me.lblSub.Text = "שם תת"
        Me.lblSub.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.Location = New System.Drawing.Point(28, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 15)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "כולל תיקים סגורים"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(110, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 15)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "תיק אזרחי"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblFile.ForeColor = System.Drawing.Color.Red
        Me.lblFile.Location = New System.Drawing.Point(528, 40)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(51, 15)
        Me.lblFile.TabIndex = 46
        Me.lblFile.Text = "שם תיק"
        '
        'lblCust
        '
        Me.lblCust.AutoSize = True
        Me.lblCust.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCust.ForeColor = System.Drawing.Color.Red
        Me.lblCust.Location = New System.Drawing.Point(955, 40)
        Me.lblCust.Name = "lblCust"
        Me.lblCust.Size = New System.Drawing.Size(57, 15)
        Me.lblCust.TabIndex = 45
        Me.lblCust.Text = "שם לקוח"
        '
        'lblSystem
        '
        Me.lblSystem.AutoSize = True
        Me.lblSystem.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSystem.Location = New System.Drawing.Point(493, 9)
        Me.lblSystem.Name = "lblSystem"
        Me.lblSystem.Size = New System.Drawing.Size(71, 15)
        Me.lblSystem.TabIndex = 44
        Me.lblSystem.Text = "בחר מערכת"
        '
        'lblSysFile
        '
        Me.lblSysFile.AutoSize = True
        Me.lblSysFile.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSysFile.Location = New System.Drawing.Point(955, 6)
        Me.lblSysFile.Name = "lblSysFile"
        Me.lblSysFile.Size = New System.Drawing.Size(60, 15)
        Me.lblSysFile.TabIndex = 43
        Me.lblSysFile.Text = "בחר קובץ"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(7, 425)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(81, 38)
        Me.Button2.TabIndex = 86
        Me.Button2.Text = "נקה"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BtnSaveandSign
        '
        Me.BtnSaveandSign.Location = New System.Drawing.Point(860, 422)
        Me.BtnSaveandSign.Name = "BtnSaveandSign"
        Me.BtnSaveandSign.Size = New System.Drawing.Size(159, 40)
        Me.BtnSaveandSign.TabIndex = 87
        Me.BtnSaveandSign.Text = "  (PDF) שמור וחתום "
        Me.BtnSaveandSign.UseVisualStyleBackColor = True
        Me.BtnSaveandSign.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(247, 422)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(135, 40)
        Me.Button3.TabIndex = 88
        Me.Button3.Text = "שמור והעבר"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label5.Location = New System.Drawing.Point(774, 434)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label5.Size = New System.Drawing.Size(85, 15)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "שלח הודעה ל:"
        Me.Label5.Visible = False
        '
        'cbMsgWorker
        '
        Me.cbMsgWorker.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cbMsgWorker.FormattingEnabled = True
        Me.cbMsgWorker.Location = New System.Drawing.Point(542, 432)
        Me.cbMsgWorker.Name = "cbMsgWorker"
        Me.cbMsgWorker.Size = New System.Drawing.Size(226, 23)
        Me.cbMsgWorker.TabIndex = 90
        Me.cbMsgWorker.Visible = False
        '
        'cbIsSecretDoc
        '
        Me.cbIsSecretDoc.AutoSize = True
        Me.cbIsSecretDoc.Location = New System.Drawing.Point(187, 198)
        Me.cbIsSecretDoc.Name = "cbIsSecretDoc"
        Me.cbIsSecretDoc.Size = New System.Drawing.Size(54, 20)
        Me.cbIsSecretDoc.TabIndex = 91
        Me.cbIsSecretDoc.Text = "סודי"
        Me.cbIsSecretDoc.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(388, 423)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(135, 40)
        Me.Button4.TabIndex = 92
        Me.Button4.Text = "שמור והשב"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.Location = New System.Drawing.Point(951, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 94
        Me.Label6.Text = "אפיון מסמך"
        Me.Label6.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("David", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(611, 88)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ComboBox1.Size = New System.Drawing.Size(338, 23)
        Me.ComboBox1.TabIndex = 93
        Me.ComboBox1.Visible = False
        '
        'ADXOlFrmJalreraMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1042, 487)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.cbIsSecretDoc)
        Me.Controls.Add(Me.cbMsgWorker)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.BtnSaveandSign)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.regKeyNum)
        Me.Controls.Add(Me.AttchDataGrid)
        Me.Controls.Add(Me.Date_18msk)
        Me.Controls.Add(Me.cbFileName)
        Me.Controls.Add(Me.cbSelectAll)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.searchPos)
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
        Me.Font = New System.Drawing.Font("David", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ADXOlFrmJalreraMail"
        Me.RightToLeftLayout = True
        Me.Text = "שמור במשפטית"
        CType(Me.AttchDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
