Partial Class Form1
    Inherits System.Windows.Forms.Form

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Grid1 = New FlexCell.Grid
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Labver = New System.Windows.Forms.Label
        Me.Labproname = New System.Windows.Forms.Label
        Me.Labcopy = New System.Windows.Forms.Label
        Me.Labecomname = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Butexit = New System.Windows.Forms.Button
        Me.Butreg = New System.Windows.Forms.Button
        Me.Buthelp = New System.Windows.Forms.Button
        Me.Butour = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.GrBoxxr = New System.Windows.Forms.GroupBox
        Me.Chefmkzm = New System.Windows.Forms.CheckBox
        Me.cbowrfnm = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.checfed = New System.Windows.Forms.CheckBox
        Me.cbokey = New System.Windows.Forms.ComboBox
        Me.cbowrfed = New System.Windows.Forms.ComboBox
        Me.GrBoxsel = New System.Windows.Forms.GroupBox
        Me.Butsx = New System.Windows.Forms.Button
        Me.Butall = New System.Windows.Forms.Button
        Me.cboValue = New System.Windows.Forms.ComboBox
        Me.cboOperator = New System.Windows.Forms.ComboBox
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboSheets = New System.Windows.Forms.ComboBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.TexBoxopexcel = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Labpreg = New System.Windows.Forms.Label
        Me.Labpregbj = New System.Windows.Forms.Label
        Me.CheBautosave = New System.Windows.Forms.CheckBox
        Me.Butsavepath = New System.Windows.Forms.Button
        Me.CheBautocut = New System.Windows.Forms.CheckBox
        Me.btnStartCamera = New System.Windows.Forms.Button
        Me.btnStopCamera = New System.Windows.Forms.Button
        Me.btnCrop = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCapture = New System.Windows.Forms.Button
        Me.picdisBox = New System.Windows.Forms.PictureBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.AtexGroBox = New System.Windows.Forms.GroupBox
        Me.atxtText = New System.Windows.Forms.TextBox
        Me.Chepaddtxt = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.leftBox = New System.Windows.Forms.TextBox
        Me.topBox = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.texCobBox1 = New System.Windows.Forms.ComboBox
        Me.texCobBox2 = New System.Windows.Forms.ComboBox
        Me.textaddlj = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Combaddtext = New System.Windows.Forms.ComboBox
        Me.Butfont = New System.Windows.Forms.Button
        Me.NameGroBox = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.textbh = New System.Windows.Forms.TextBox
        Me.Texphname = New System.Windows.Forms.TextBox
        Me.CheBoxadd = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.phsjCobBox1 = New System.Windows.Forms.ComboBox
        Me.phsjCobBox2 = New System.Windows.Forms.ComboBox
        Me.textlj = New System.Windows.Forms.TextBox
        Me.phonameCobBox = New System.Windows.Forms.ComboBox
        Me.Labphname = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.SaveGroBox = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.pathTexBox = New System.Windows.Forms.TextBox
        Me.btnSetPath = New System.Windows.Forms.Button
        Me.CutGroBox = New System.Windows.Forms.GroupBox
        Me.rbScreen = New System.Windows.Forms.RadioButton
        Me.rbPrint = New System.Windows.Forms.RadioButton
        Me.texth = New System.Windows.Forms.TextBox
        Me.textw = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SizeCobBox = New System.Windows.Forms.ComboBox
        Me.lblText = New System.Windows.Forms.Label
        Me.btnAddText = New System.Windows.Forms.Button
        Me.pictureBox = New System.Windows.Forms.PictureBox
        Me.zbzxLabname = New System.Windows.Forms.Label
        Me.aczxLabname = New System.Windows.Forms.Label
        Me.lblStatus1 = New System.Windows.Forms.Label
        Me.Labphtho = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.Labyzx = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GrBoxxr.SuspendLayout()
        Me.GrBoxsel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.picdisBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.AtexGroBox.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.NameGroBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SaveGroBox.SuspendLayout()
        Me.CutGroBox.SuspendLayout()
        CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(892, 519)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(884, 493)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "数据表"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Grid1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblStatus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GrBoxxr)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GrBoxsel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(878, 487)
        Me.SplitContainer1.SplitterDistance = 615
        Me.SplitContainer1.TabIndex = 0
        '
        'Grid1
        '
        Me.Grid1.BackColor1 = System.Drawing.Color.Gainsboro
        Me.Grid1.CheckedImage = CType(resources.GetObject("Grid1.CheckedImage"), System.Drawing.Bitmap)
        Me.Grid1.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.Grid1.DisplayRowArrow = True
        Me.Grid1.DisplayRowNumber = True
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Grid1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Grid1.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Grid1.Location = New System.Drawing.Point(0, 0)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.NullText = ""
        Me.Grid1.Size = New System.Drawing.Size(615, 502)
        Me.Grid1.TabIndex = 1
        Me.Grid1.UncheckedImage = CType(resources.GetObject("Grid1.UncheckedImage"), System.Drawing.Bitmap)
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Panel5)
        Me.GroupBox2.Controls.Add(Me.Butexit)
        Me.GroupBox2.Controls.Add(Me.Butreg)
        Me.GroupBox2.Controls.Add(Me.Buthelp)
        Me.GroupBox2.Controls.Add(Me.Butour)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 311)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(242, 173)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "关于"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.Labver)
        Me.Panel5.Controls.Add(Me.Labproname)
        Me.Panel5.Controls.Add(Me.Labcopy)
        Me.Panel5.Controls.Add(Me.Labecomname)
        Me.Panel5.Controls.Add(Me.LinkLabel1)
        Me.Panel5.Location = New System.Drawing.Point(14, 45)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(199, 104)
        Me.Panel5.TabIndex = 3
        '
        'Labver
        '
        Me.Labver.AutoSize = True
        Me.Labver.Location = New System.Drawing.Point(10, 25)
        Me.Labver.Name = "Labver"
        Me.Labver.Size = New System.Drawing.Size(29, 12)
        Me.Labver.TabIndex = 0
        Me.Labver.Text = "版本"
        '
        'Labproname
        '
        Me.Labproname.AutoSize = True
        Me.Labproname.Location = New System.Drawing.Point(10, 8)
        Me.Labproname.Name = "Labproname"
        Me.Labproname.Size = New System.Drawing.Size(53, 12)
        Me.Labproname.TabIndex = 0
        Me.Labproname.Text = "产品名称"
        '
        'Labcopy
        '
        Me.Labcopy.AutoSize = True
        Me.Labcopy.Location = New System.Drawing.Point(10, 42)
        Me.Labcopy.Name = "Labcopy"
        Me.Labcopy.Size = New System.Drawing.Size(29, 12)
        Me.Labcopy.TabIndex = 0
        Me.Labcopy.Text = "版权"
        '
        'Labecomname
        '
        Me.Labecomname.AutoSize = True
        Me.Labecomname.Location = New System.Drawing.Point(10, 59)
        Me.Labecomname.Name = "Labecomname"
        Me.Labecomname.Size = New System.Drawing.Size(53, 12)
        Me.Labecomname.TabIndex = 0
        Me.Labecomname.Text = "公司名称"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(10, 76)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(137, 12)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "网站:www.photo-studio.example"
        '
        'Butexit
        '
        Me.Butexit.Location = New System.Drawing.Point(170, 19)
        Me.Butexit.Name = "Butexit"
        Me.Butexit.Size = New System.Drawing.Size(43, 20)
        Me.Butexit.TabIndex = 2
        Me.Butexit.Text = "退出"
        Me.Butexit.UseVisualStyleBackColor = True
        '
        'Butreg
        '
        Me.Butreg.Location = New System.Drawing.Point(119, 19)
        Me.Butreg.Name = "Butreg"
        Me.Butreg.Size = New System.Drawing.Size(43, 20)
        Me.Butreg.TabIndex = 2
        Me.Butreg.Text = "注册"
        Me.Butreg.UseVisualStyleBackColor = True
        '
        'Buthelp
        '
        Me.Buthelp.Location = New System.Drawing.Point(65, 19)
        Me.Buthelp.Name = "Buthelp"
        Me.Buthelp.Size = New System.Drawing.Size(45, 20)
        Me.Buthelp.TabIndex = 2
        Me.Buthelp.Text = "帮助"
        Me.Buthelp.UseVisualStyleBackColor = True
        '
        'Butour
        '
        Me.Butour.Location = New System.Drawing.Point(14, 19)
        Me.Butour.Name = "Butour"
        Me.Butour.Size = New System.Drawing.Size(43, 20)
        Me.Butour.TabIndex = 2
        Me.Butour.Text = "我们"
        Me.Butour.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(16, 104)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(53, 12)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "数据信息"
        '
        'GrBoxxr
        '
        Me.GrBoxxr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrBoxxr.Controls.Add(Me.Chefmkzm)
        Me.GrBoxxr.Controls.Add(Me.cbowrfnm)
        Me.GrBoxxr.Controls.Add(Me.Label13)
        Me.GrBoxxr.Controls.Add(Me.Label14)
        Me.GrBoxxr.Controls.Add(Me.Label9)
        Me.GrBoxxr.Controls.Add(Me.checfed)
        Me.GrBoxxr.Controls.Add(Me.cbokey)
        Me.GrBoxxr.Controls.Add(Me.cbowrfed)
        Me.GrBoxxr.Location = New System.Drawing.Point(15, 207)
        Me.GrBoxxr.Name = "GrBoxxr"
        Me.GrBoxxr.Size = New System.Drawing.Size(239, 98)
        Me.GrBoxxr.TabIndex = 1
        Me.GrBoxxr.TabStop = False
        Me.GrBoxxr.Text = "已照相及文件名记到Excel表格"
        '
        'Chefmkzm
        '
        Me.Chefmkzm.AutoSize = True
        Me.Chefmkzm.Location = New System.Drawing.Point(131, 71)
        Me.Chefmkzm.Name = "Chefmkzm"
        Me.Chefmkzm.Size = New System.Drawing.Size(108, 16)
        Me.Chefmkzm.TabIndex = 7
        Me.Chefmkzm.Text = "文件名含扩展名"
        Me.Chefmkzm.UseVisualStyleBackColor = True
        '
        'cbowrfnm
        '
        Me.cbowrfnm.Enabled = False
        Me.cbowrfnm.FormattingEnabled = True
        Me.cbowrfnm.Location = New System.Drawing.Point(48, 68)
        Me.cbowrfnm.Name = "cbowrfnm"
        Me.cbowrfnm.Size = New System.Drawing.Size(81, 20)
        Me.cbowrfnm.TabIndex = 6
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "已照相"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(144, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "主键列"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "文件名"
        '
        'checfed
        '
        Me.checfed.AutoSize = True
        Me.checfed.Location = New System.Drawing.Point(11, 23)
        Me.checfed.Name = "checfed"
        Me.checfed.Size = New System.Drawing.Size(72, 16)
        Me.checfed.TabIndex = 2
        Me.checfed.Text = "写入  列"
        Me.checfed.UseVisualStyleBackColor = True
        '
        'cbokey
        '
        Me.cbokey.Enabled = False
        Me.cbokey.FormattingEnabled = True
        Me.cbokey.Location = New System.Drawing.Point(135, 44)
        Me.cbokey.Name = "cbokey"
        Me.cbokey.Size = New System.Drawing.Size(95, 20)
        Me.cbokey.TabIndex = 1
        '
        'cbowrfed
        '
        Me.cbowrfed.Enabled = False
        Me.cbowrfed.FormattingEnabled = True
        Me.cbowrfed.Location = New System.Drawing.Point(48, 45)
        Me.cbowrfed.Name = "cbowrfed"
        Me.cbowrfed.Size = New System.Drawing.Size(81, 20)
        Me.cbowrfed.TabIndex = 1
        '
        'GrBoxsel
        '
        Me.GrBoxsel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrBoxsel.Controls.Add(Me.Butsx)
        Me.GrBoxsel.Controls.Add(Me.Butall)
        Me.GrBoxsel.Controls.Add(Me.cboValue)
        Me.GrBoxsel.Controls.Add(Me.cboOperator)
        Me.GrBoxsel.Controls.Add(Me.cboField)
        Me.GrBoxsel.Enabled = False
        Me.GrBoxsel.Location = New System.Drawing.Point(15, 122)
        Me.GrBoxsel.Name = "GrBoxsel"
        Me.GrBoxsel.Size = New System.Drawing.Size(239, 82)
        Me.GrBoxsel.TabIndex = 1
        Me.GrBoxsel.TabStop = False
        Me.GrBoxsel.Text = "筛选"
        '
        'Butsx
        '
        Me.Butsx.Location = New System.Drawing.Point(146, 46)
        Me.Butsx.Name = "Butsx"
        Me.Butsx.Size = New System.Drawing.Size(64, 25)
        Me.Butsx.TabIndex = 1
        Me.Butsx.Text = "筛选"
        Me.Butsx.UseVisualStyleBackColor = True
        '
        'Butall
        '
        Me.Butall.Location = New System.Drawing.Point(69, 46)
        Me.Butall.Name = "Butall"
        Me.Butall.Size = New System.Drawing.Size(64, 25)
        Me.Butall.TabIndex = 1
        Me.Butall.Text = "恢复"
        Me.Butall.UseVisualStyleBackColor = True
        '
        'cboValue
        '
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Location = New System.Drawing.Point(139, 20)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(74, 20)
        Me.cboValue.TabIndex = 0
        '
        'cboOperator
        '
        Me.cboOperator.FormattingEnabled = True
        Me.cboOperator.Location = New System.Drawing.Point(86, 20)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(43, 20)
        Me.cboOperator.TabIndex = 0
        '
        'cboField
        '
        Me.cboField.FormattingEnabled = True
        Me.cboField.Location = New System.Drawing.Point(15, 20)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(65, 20)
        Me.cboField.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cboSheets)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.btnOpen)
        Me.GroupBox1.Controls.Add(Me.TexBoxopexcel)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "打开Excel表格"
        '
        'cboSheets
        '
        Me.cboSheets.FormattingEnabled = True
        Me.cboSheets.Location = New System.Drawing.Point(83, 60)
        Me.cboSheets.Name = "cboSheets"
        Me.cboSheets.Size = New System.Drawing.Size(76, 20)
        Me.cboSheets.TabIndex = 2
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(6, 58)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(71, 25)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "选择Excel"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(165, 57)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(65, 25)
        Me.btnOpen.TabIndex = 1
        Me.btnOpen.Text = "打开"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'TexBoxopexcel
        '
        Me.TexBoxopexcel.Location = New System.Drawing.Point(6, 16)
        Me.TexBoxopexcel.Multiline = True
        Me.TexBoxopexcel.Name = "TexBoxopexcel"
        Me.TexBoxopexcel.Size = New System.Drawing.Size(227, 35)
        Me.TexBoxopexcel.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Controls.Add(Me.pictureBox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(884, 493)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "照相"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Location = New System.Drawing.Point(649, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(227, 484)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Labpreg)
        Me.TabPage3.Controls.Add(Me.Labpregbj)
        Me.TabPage3.Controls.Add(Me.CheBautosave)
        Me.TabPage3.Controls.Add(Me.Butsavepath)
        Me.TabPage3.Controls.Add(Me.CheBautocut)
        Me.TabPage3.Controls.Add(Me.btnStartCamera)
        Me.TabPage3.Controls.Add(Me.btnStopCamera)
        Me.TabPage3.Controls.Add(Me.btnCrop)
        Me.TabPage3.Controls.Add(Me.btnSave)
        Me.TabPage3.Controls.Add(Me.btnCapture)
        Me.TabPage3.Controls.Add(Me.picdisBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(219, 458)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "拍照"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Labpreg
        '
        Me.Labpreg.BackColor = System.Drawing.Color.Red
        Me.Labpreg.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Labpreg.ForeColor = System.Drawing.Color.White
        Me.Labpreg.Location = New System.Drawing.Point(3, 425)
        Me.Labpreg.Name = "Labpreg"
        Me.Labpreg.Size = New System.Drawing.Size(210, 20)
        Me.Labpreg.TabIndex = 14
        Me.Labpreg.Text = "50"
        Me.Labpreg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Labpreg.Visible = False
        '
        'Labpregbj
        '
        Me.Labpregbj.BackColor = System.Drawing.Color.Gainsboro
        Me.Labpregbj.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Labpregbj.Location = New System.Drawing.Point(6, 425)
        Me.Labpregbj.Name = "Labpregbj"
        Me.Labpregbj.Size = New System.Drawing.Size(207, 20)
        Me.Labpregbj.TabIndex = 14
        Me.Labpregbj.Visible = False
        '
        'CheBautosave
        '
        Me.CheBautosave.AutoSize = True
        Me.CheBautosave.Enabled = False
        Me.CheBautosave.Location = New System.Drawing.Point(19, 357)
        Me.CheBautosave.Name = "CheBautosave"
        Me.CheBautosave.Size = New System.Drawing.Size(132, 16)
        Me.CheBautosave.TabIndex = 13
        Me.CheBautosave.Text = "裁剪时自动保存照片"
        Me.CheBautosave.UseVisualStyleBackColor = True
        '
        'Butsavepath
        '
        Me.Butsavepath.Location = New System.Drawing.Point(123, 276)
        Me.Butsavepath.Name = "Butsavepath"
        Me.Butsavepath.Size = New System.Drawing.Size(82, 31)
        Me.Butsavepath.TabIndex = 11
        Me.Butsavepath.Text = "打开文件夹"
        Me.Butsavepath.UseVisualStyleBackColor = True
        '
        'CheBautocut
        '
        Me.CheBautocut.AutoSize = True
        Me.CheBautocut.Location = New System.Drawing.Point(19, 326)
        Me.CheBautocut.Name = "CheBautocut"
        Me.CheBautocut.Size = New System.Drawing.Size(132, 16)
        Me.CheBautocut.TabIndex = 13
        Me.CheBautocut.Text = "拍照时自动裁剪照片"
        Me.CheBautocut.UseVisualStyleBackColor = True
        '
        'btnStartCamera
        '
        Me.btnStartCamera.Location = New System.Drawing.Point(123, 205)
        Me.btnStartCamera.Name = "btnStartCamera"
        Me.btnStartCamera.Size = New System.Drawing.Size(77, 30)
        Me.btnStartCamera.TabIndex = 1
        Me.btnStartCamera.Text = "打开摄像头"
        '
        'btnStopCamera
        '
        Me.btnStopCamera.Enabled = False
        Me.btnStopCamera.Location = New System.Drawing.Point(123, 240)
        Me.btnStopCamera.Name = "btnStopCamera"
        Me.btnStopCamera.Size = New System.Drawing.Size(78, 30)
        Me.btnStopCamera.TabIndex = 2
        Me.btnStopCamera.Text = "关闭摄像头"
        '
        'btnCrop
        '
        Me.btnCrop.Enabled = False
        Me.btnCrop.Location = New System.Drawing.Point(10, 241)
        Me.btnCrop.Name = "btnCrop"
        Me.btnCrop.Size = New System.Drawing.Size(77, 30)
        Me.btnCrop.TabIndex = 4
        Me.btnCrop.Text = "裁剪照片"
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(10, 277)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(77, 30)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "保存照片"
        '
        'btnCapture
        '
        Me.btnCapture.Enabled = False
        Me.btnCapture.Location = New System.Drawing.Point(10, 205)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(77, 30)
        Me.btnCapture.TabIndex = 3
        Me.btnCapture.Text = "拍照"
        '
        'picdisBox
        '
        Me.picdisBox.BackColor = System.Drawing.Color.CornflowerBlue
        Me.picdisBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picdisBox.Location = New System.Drawing.Point(10, 3)
        Me.picdisBox.Name = "picdisBox"
        Me.picdisBox.Size = New System.Drawing.Size(195, 196)
        Me.picdisBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picdisBox.TabIndex = 12
        Me.picdisBox.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.AtexGroBox)
        Me.TabPage4.Controls.Add(Me.NameGroBox)
        Me.TabPage4.Controls.Add(Me.SaveGroBox)
        Me.TabPage4.Controls.Add(Me.CutGroBox)
        Me.TabPage4.Controls.Add(Me.lblText)
        Me.TabPage4.Controls.Add(Me.btnAddText)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(219, 458)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "设置"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'AtexGroBox
        '
        Me.AtexGroBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtexGroBox.Controls.Add(Me.atxtText)
        Me.AtexGroBox.Controls.Add(Me.Chepaddtxt)
        Me.AtexGroBox.Controls.Add(Me.Panel4)
        Me.AtexGroBox.Controls.Add(Me.Panel3)
        Me.AtexGroBox.Controls.Add(Me.Label5)
        Me.AtexGroBox.Controls.Add(Me.Combaddtext)
        Me.AtexGroBox.Controls.Add(Me.Butfont)
        Me.AtexGroBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AtexGroBox.Location = New System.Drawing.Point(8, 287)
        Me.AtexGroBox.Name = "AtexGroBox"
        Me.AtexGroBox.Size = New System.Drawing.Size(205, 154)
        Me.AtexGroBox.TabIndex = 15
        Me.AtexGroBox.TabStop = False
        Me.AtexGroBox.Text = "照片上添加文字"
        '
        'atxtText
        '
        Me.atxtText.ForeColor = System.Drawing.Color.Yellow
        Me.atxtText.Location = New System.Drawing.Point(8, 69)
        Me.atxtText.Name = "atxtText"
        Me.atxtText.Size = New System.Drawing.Size(178, 21)
        Me.atxtText.TabIndex = 17
        '
        'Chepaddtxt
        '
        Me.Chepaddtxt.AutoSize = True
        Me.Chepaddtxt.Location = New System.Drawing.Point(7, 17)
        Me.Chepaddtxt.Name = "Chepaddtxt"
        Me.Chepaddtxt.Size = New System.Drawing.Size(48, 16)
        Me.Chepaddtxt.TabIndex = 16
        Me.Chepaddtxt.Text = "添加"
        Me.Chepaddtxt.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.leftBox)
        Me.Panel4.Controls.Add(Me.topBox)
        Me.Panel4.Location = New System.Drawing.Point(5, 95)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(141, 30)
        Me.Panel4.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "位置 左-顶"
        '
        'leftBox
        '
        Me.leftBox.Location = New System.Drawing.Point(70, 3)
        Me.leftBox.Name = "leftBox"
        Me.leftBox.Size = New System.Drawing.Size(31, 21)
        Me.leftBox.TabIndex = 13
        '
        'topBox
        '
        Me.topBox.Location = New System.Drawing.Point(104, 3)
        Me.topBox.Name = "topBox"
        Me.topBox.Size = New System.Drawing.Size(31, 21)
        Me.topBox.TabIndex = 13
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.texCobBox1)
        Me.Panel3.Controls.Add(Me.texCobBox2)
        Me.Panel3.Controls.Add(Me.textaddlj)
        Me.Panel3.ForeColor = System.Drawing.Color.Black
        Me.Panel3.Location = New System.Drawing.Point(6, 39)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(182, 25)
        Me.Panel3.TabIndex = 14
        '
        'texCobBox1
        '
        Me.texCobBox1.FormattingEnabled = True
        Me.texCobBox1.Location = New System.Drawing.Point(3, 2)
        Me.texCobBox1.Name = "texCobBox1"
        Me.texCobBox1.Size = New System.Drawing.Size(70, 20)
        Me.texCobBox1.TabIndex = 2
        '
        'texCobBox2
        '
        Me.texCobBox2.FormattingEnabled = True
        Me.texCobBox2.Location = New System.Drawing.Point(101, 3)
        Me.texCobBox2.Name = "texCobBox2"
        Me.texCobBox2.Size = New System.Drawing.Size(77, 20)
        Me.texCobBox2.TabIndex = 2
        '
        'textaddlj
        '
        Me.textaddlj.Location = New System.Drawing.Point(76, 2)
        Me.textaddlj.Name = "textaddlj"
        Me.textaddlj.Size = New System.Drawing.Size(23, 21)
        Me.textaddlj.TabIndex = 3
        Me.textaddlj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(65, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "内容"
        '
        'Combaddtext
        '
        Me.Combaddtext.Enabled = False
        Me.Combaddtext.FormattingEnabled = True
        Me.Combaddtext.Items.AddRange(New Object() {"照片文件名", "从数据表提取", "手动输入"})
        Me.Combaddtext.Location = New System.Drawing.Point(97, 17)
        Me.Combaddtext.Name = "Combaddtext"
        Me.Combaddtext.Size = New System.Drawing.Size(87, 20)
        Me.Combaddtext.TabIndex = 11
        '
        'Butfont
        '
        Me.Butfont.Location = New System.Drawing.Point(148, 98)
        Me.Butfont.Name = "Butfont"
        Me.Butfont.Size = New System.Drawing.Size(40, 24)
        Me.Butfont.TabIndex = 10
        Me.Butfont.Text = "字体"
        Me.Butfont.UseVisualStyleBackColor = True
        '
        'NameGroBox
        '
        Me.NameGroBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameGroBox.Controls.Add(Me.Panel2)
        Me.NameGroBox.Controls.Add(Me.Panel1)
        Me.NameGroBox.Controls.Add(Me.phonameCobBox)
        Me.NameGroBox.Controls.Add(Me.Labphname)
        Me.NameGroBox.Controls.Add(Me.Label7)
        Me.NameGroBox.Location = New System.Drawing.Point(6, 183)
        Me.NameGroBox.Name = "NameGroBox"
        Me.NameGroBox.Size = New System.Drawing.Size(207, 98)
        Me.NameGroBox.TabIndex = 14
        Me.NameGroBox.TabStop = False
        Me.NameGroBox.Text = "照片文件名设置"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.textbh)
        Me.Panel2.Controls.Add(Me.Texphname)
        Me.Panel2.Controls.Add(Me.CheBoxadd)
        Me.Panel2.Location = New System.Drawing.Point(2, 69)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(184, 25)
        Me.Panel2.TabIndex = 6
        '
        'textbh
        '
        Me.textbh.Location = New System.Drawing.Point(133, 2)
        Me.textbh.Name = "textbh"
        Me.textbh.Size = New System.Drawing.Size(51, 21)
        Me.textbh.TabIndex = 6
        '
        'Texphname
        '
        Me.Texphname.Location = New System.Drawing.Point(2, 2)
        Me.Texphname.Name = "Texphname"
        Me.Texphname.Size = New System.Drawing.Size(102, 21)
        Me.Texphname.TabIndex = 4
        '
        'CheBoxadd
        '
        Me.CheBoxadd.AutoSize = True
        Me.CheBoxadd.Location = New System.Drawing.Point(107, 6)
        Me.CheBoxadd.Name = "CheBoxadd"
        Me.CheBoxadd.Size = New System.Drawing.Size(30, 16)
        Me.CheBoxadd.TabIndex = 5
        Me.CheBoxadd.Text = "+"
        Me.CheBoxadd.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.phsjCobBox1)
        Me.Panel1.Controls.Add(Me.phsjCobBox2)
        Me.Panel1.Controls.Add(Me.textlj)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(2, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 25)
        Me.Panel1.TabIndex = 5
        '
        'phsjCobBox1
        '
        Me.phsjCobBox1.FormattingEnabled = True
        Me.phsjCobBox1.Location = New System.Drawing.Point(3, 2)
        Me.phsjCobBox1.Name = "phsjCobBox1"
        Me.phsjCobBox1.Size = New System.Drawing.Size(74, 20)
        Me.phsjCobBox1.TabIndex = 2
        '
        'phsjCobBox2
        '
        Me.phsjCobBox2.FormattingEnabled = True
        Me.phsjCobBox2.Location = New System.Drawing.Point(110, 3)
        Me.phsjCobBox2.Name = "phsjCobBox2"
        Me.phsjCobBox2.Size = New System.Drawing.Size(71, 20)
        Me.phsjCobBox2.TabIndex = 2
        '
        'textlj
        '
        Me.textlj.Location = New System.Drawing.Point(81, 1)
        Me.textlj.Name = "textlj"
        Me.textlj.Size = New System.Drawing.Size(23, 21)
        Me.textlj.TabIndex = 3
        Me.textlj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'phonameCobBox
        '
        Me.phonameCobBox.AutoCompleteCustomSource.AddRange(New String() {"从数据表自动提取", "以日期时间自动命名", "手动命名"})
        Me.phonameCobBox.FormattingEnabled = True
        Me.phonameCobBox.Items.AddRange(New Object() {"从数据表提取", "自动命名", "手动命名"})
        Me.phonameCobBox.Location = New System.Drawing.Point(43, 17)
        Me.phonameCobBox.Name = "phonameCobBox"
        Me.phonameCobBox.Size = New System.Drawing.Size(143, 20)
        Me.phonameCobBox.TabIndex = 1
        '
        'Labphname
        '
        Me.Labphname.AutoSize = True
        Me.Labphname.ForeColor = System.Drawing.Color.Blue
        Me.Labphname.Location = New System.Drawing.Point(4, 42)
        Me.Labphname.Name = "Labphname"
        Me.Labphname.Size = New System.Drawing.Size(29, 12)
        Me.Labphname.TabIndex = 0
        Me.Labphname.Text = "示例"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "内容"
        '
        'SaveGroBox
        '
        Me.SaveGroBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveGroBox.Controls.Add(Me.Label8)
        Me.SaveGroBox.Controls.Add(Me.cmbFormat)
        Me.SaveGroBox.Controls.Add(Me.pathTexBox)
        Me.SaveGroBox.Controls.Add(Me.btnSetPath)
        Me.SaveGroBox.Location = New System.Drawing.Point(6, 99)
        Me.SaveGroBox.Name = "SaveGroBox"
        Me.SaveGroBox.Size = New System.Drawing.Size(207, 78)
        Me.SaveGroBox.TabIndex = 13
        Me.SaveGroBox.TabStop = False
        Me.SaveGroBox.Text = "照片保存目录设置"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "照片格式"
        '
        'cmbFormat
        '
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Items.AddRange(New Object() {".jpg", ".png", ".bmp"})
        Me.cmbFormat.Location = New System.Drawing.Point(69, 52)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(48, 20)
        Me.cmbFormat.TabIndex = 8
        '
        'pathTexBox
        '
        Me.pathTexBox.Location = New System.Drawing.Point(6, 15)
        Me.pathTexBox.Multiline = True
        Me.pathTexBox.Name = "pathTexBox"
        Me.pathTexBox.Size = New System.Drawing.Size(195, 33)
        Me.pathTexBox.TabIndex = 7
        '
        'btnSetPath
        '
        Me.btnSetPath.Location = New System.Drawing.Point(123, 54)
        Me.btnSetPath.Name = "btnSetPath"
        Me.btnSetPath.Size = New System.Drawing.Size(78, 20)
        Me.btnSetPath.TabIndex = 6
        Me.btnSetPath.Text = "选择目录"
        '
        'CutGroBox
        '
        Me.CutGroBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CutGroBox.Controls.Add(Me.rbScreen)
        Me.CutGroBox.Controls.Add(Me.rbPrint)
        Me.CutGroBox.Controls.Add(Me.texth)
        Me.CutGroBox.Controls.Add(Me.textw)
        Me.CutGroBox.Controls.Add(Me.Label3)
        Me.CutGroBox.Controls.Add(Me.Label2)
        Me.CutGroBox.Controls.Add(Me.Label4)
        Me.CutGroBox.Controls.Add(Me.Label1)
        Me.CutGroBox.Controls.Add(Me.SizeCobBox)
        Me.CutGroBox.Location = New System.Drawing.Point(7, 2)
        Me.CutGroBox.Name = "CutGroBox"
        Me.CutGroBox.Size = New System.Drawing.Size(206, 94)
        Me.CutGroBox.TabIndex = 12
        Me.CutGroBox.TabStop = False
        Me.CutGroBox.Text = "照片裁剪设置"
        '
        'rbScreen
        '
        Me.rbScreen.AutoSize = True
        Me.rbScreen.Location = New System.Drawing.Point(41, 13)
        Me.rbScreen.Name = "rbScreen"
        Me.rbScreen.Size = New System.Drawing.Size(119, 16)
        Me.rbScreen.TabIndex = 3
        Me.rbScreen.TabStop = True
        Me.rbScreen.Tag = "96"
        Me.rbScreen.Text = "电子照片 (96dpi)"
        Me.rbScreen.UseVisualStyleBackColor = True
        '
        'rbPrint
        '
        Me.rbPrint.AutoSize = True
        Me.rbPrint.Location = New System.Drawing.Point(41, 28)
        Me.rbPrint.Name = "rbPrint"
        Me.rbPrint.Size = New System.Drawing.Size(125, 16)
        Me.rbPrint.TabIndex = 3
        Me.rbPrint.TabStop = True
        Me.rbPrint.Tag = "300"
        Me.rbPrint.Text = "打印照片 (300dpi)"
        Me.rbPrint.UseVisualStyleBackColor = True
        '
        'texth
        '
        Me.texth.Location = New System.Drawing.Point(139, 69)
        Me.texth.Name = "texth"
        Me.texth.Size = New System.Drawing.Size(39, 21)
        Me.texth.TabIndex = 2
        '
        'textw
        '
        Me.textw.Location = New System.Drawing.Point(40, 69)
        Me.textw.Name = "textw"
        Me.textw.Size = New System.Drawing.Size(39, 21)
        Me.textw.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(118, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "高"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "宽"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "用途"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "常用"
        '
        'SizeCobBox
        '
        Me.SizeCobBox.FormattingEnabled = True
        Me.SizeCobBox.Items.AddRange(New Object() {"一寸", "小二寸", "二寸", "大一寸", "身份证", "护照", "签证", "驾照", "自定义"})
        Me.SizeCobBox.Location = New System.Drawing.Point(38, 46)
        Me.SizeCobBox.Name = "SizeCobBox"
        Me.SizeCobBox.Size = New System.Drawing.Size(140, 20)
        Me.SizeCobBox.TabIndex = 0
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(14, 425)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(70, 20)
        Me.lblText.TabIndex = 7
        Me.lblText.Text = "添加文字:"
        '
        'btnAddText
        '
        Me.btnAddText.Enabled = False
        Me.btnAddText.Location = New System.Drawing.Point(92, 421)
        Me.btnAddText.Name = "btnAddText"
        Me.btnAddText.Size = New System.Drawing.Size(40, 20)
        Me.btnAddText.TabIndex = 9
        Me.btnAddText.Text = "添加文字到照片"
        '
        'pictureBox
        '
        Me.pictureBox.BackColor = System.Drawing.Color.Black
        Me.pictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox.Location = New System.Drawing.Point(3, 3)
        Me.pictureBox.Name = "pictureBox"
        Me.pictureBox.Size = New System.Drawing.Size(640, 480)
        Me.pictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox.TabIndex = 0
        Me.pictureBox.TabStop = False
        '
        'zbzxLabname
        '
        Me.zbzxLabname.ForeColor = System.Drawing.Color.Blue
        Me.zbzxLabname.Location = New System.Drawing.Point(239, 521)
        Me.zbzxLabname.Name = "zbzxLabname"
        Me.zbzxLabname.Size = New System.Drawing.Size(260, 24)
        Me.zbzxLabname.TabIndex = 14
        Me.zbzxLabname.Text = "准备照相"
        '
        'aczxLabname
        '
        Me.aczxLabname.AutoSize = True
        Me.aczxLabname.Font = New System.Drawing.Font("宋体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.aczxLabname.ForeColor = System.Drawing.Color.Blue
        Me.aczxLabname.Location = New System.Drawing.Point(67, 521)
        Me.aczxLabname.Name = "aczxLabname"
        Me.aczxLabname.Size = New System.Drawing.Size(110, 24)
        Me.aczxLabname.TabIndex = 13
        Me.aczxLabname.Text = "当前照相"
        '
        'lblStatus1
        '
        Me.lblStatus1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus1.AutoSize = True
        Me.lblStatus1.Location = New System.Drawing.Point(650, 522)
        Me.lblStatus1.Name = "lblStatus1"
        Me.lblStatus1.Size = New System.Drawing.Size(77, 12)
        Me.lblStatus1.TabIndex = 12
        Me.lblStatus1.Text = "摄像头未启动"
        '
        'Labphtho
        '
        Me.Labphtho.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Labphtho.ForeColor = System.Drawing.Color.Blue
        Me.Labphtho.Location = New System.Drawing.Point(650, 543)
        Me.Labphtho.Name = "Labphtho"
        Me.Labphtho.Size = New System.Drawing.Size(230, 32)
        Me.Labphtho.TabIndex = 12
        Me.Labphtho.Text = "照片保存路径"
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(515, 556)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(112, 20)
        Me.lblPath.TabIndex = 11
        Me.lblPath.Text = "保存目录"
        Me.lblPath.Visible = False
        '
        'Labyzx
        '
        Me.Labyzx.AutoSize = True
        Me.Labyzx.Location = New System.Drawing.Point(240, 545)
        Me.Labyzx.Name = "Labyzx"
        Me.Labyzx.Size = New System.Drawing.Size(41, 12)
        Me.Labyzx.TabIndex = 15
        Me.Labyzx.Text = "刚照过"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("宋体", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label10.Location = New System.Drawing.Point(2, 521)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 24)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "照相："
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(181, 545)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "刚照过："
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label12.Location = New System.Drawing.Point(181, 522)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "准  备："
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 577)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Labyzx)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.Labphtho)
        Me.Controls.Add(Me.lblStatus1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.aczxLabname)
        Me.Controls.Add(Me.zbzxLabname)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "电脑照相"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.GrBoxxr.ResumeLayout(False)
        Me.GrBoxxr.PerformLayout()
        Me.GrBoxsel.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.picdisBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.AtexGroBox.ResumeLayout(False)
        Me.AtexGroBox.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.NameGroBox.ResumeLayout(False)
        Me.NameGroBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SaveGroBox.ResumeLayout(False)
        Me.SaveGroBox.PerformLayout()
        Me.CutGroBox.ResumeLayout(False)
        Me.CutGroBox.PerformLayout()
        CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
