<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmpForm
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Text0 = New System.Windows.Forms.TextBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text7 = New System.Windows.Forms.TextBox
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.ComSalScheme = New System.Windows.Forms.ComboBox
        Me.ComboQ = New System.Windows.Forms.ComboBox
        Me.ComboActive = New System.Windows.Forms.ComboBox
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.ComboGender = New System.Windows.Forms.ComboBox
        Me.DG1 = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButClose = New System.Windows.Forms.Button
        Me.ButList = New System.Windows.Forms.Button
        Me.ButDelete = New System.Windows.Forms.Button
        Me.ButModify = New System.Windows.Forms.Button
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButNew = New System.Windows.Forms.Button
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Combo3 = New System.Windows.Forms.ComboBox
        Me.TxtFName = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Text9 = New System.Windows.Forms.TextBox
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.eDOJ = New System.Windows.Forms.DateTimePicker
        Me.eDOL = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.TxtDAVDA = New System.Windows.Forms.TextBox
        Me.Text14 = New System.Windows.Forms.TextBox
        Me.Text15 = New System.Windows.Forms.TextBox
        Me.TxtWA = New System.Windows.Forms.TextBox
        Me.Text16 = New System.Windows.Forms.TextBox
        Me.Text17 = New System.Windows.Forms.TextBox
        Me.Text18 = New System.Windows.Forms.TextBox
        Me.Text23 = New System.Windows.Forms.TextBox
        Me.Text19 = New System.Windows.Forms.TextBox
        Me.Text24 = New System.Windows.Forms.TextBox
        Me.Text25 = New System.Windows.Forms.TextBox
        Me.txtPolicyNo = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.TextNewPFNo = New System.Windows.Forms.TextBox
        Me.Text20 = New System.Windows.Forms.TextBox
        Me.Text21 = New System.Windows.Forms.TextBox
        Me.Text22 = New System.Windows.Forms.TextBox
        Me.tRefNo = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextFindNames = New System.Windows.Forms.TextBox
        Me.butDisNames = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.butDisAllNames = New System.Windows.Forms.Button
        Me.LabelLeaveWag = New System.Windows.Forms.Label
        Me.LabelTotal = New System.Windows.Forms.Label
        Me.LabelBonusAmt = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ESS No"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Emp Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Address"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Phone No"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 306)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 18)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Mobile No"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 338)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 18)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Ref Name && No"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 370)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 18)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Date of Birth"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 402)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 18)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Qualification"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(34, 434)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 18)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Join Date"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(32, 466)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 18)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Date of Left"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(34, 497)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(62, 18)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Gender"
        '
        'Text0
        '
        Me.Text0.Location = New System.Drawing.Point(142, 42)
        Me.Text0.Name = "Text0"
        Me.Text0.Size = New System.Drawing.Size(156, 26)
        Me.Text0.TabIndex = 11
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(142, 106)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(265, 26)
        Me.Text1.TabIndex = 12
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(142, 165)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(265, 26)
        Me.Text2.TabIndex = 13
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(142, 188)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(265, 26)
        Me.Text3.TabIndex = 14
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(142, 211)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(265, 26)
        Me.Text4.TabIndex = 15
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(142, 234)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(147, 26)
        Me.Text5.TabIndex = 16
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(310, 234)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(97, 26)
        Me.Text6.TabIndex = 17
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(142, 266)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(265, 26)
        Me.Text7.TabIndex = 18
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(142, 298)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(265, 26)
        Me.Text8.TabIndex = 19
        '
        'ComSalScheme
        '
        Me.ComSalScheme.FormattingEnabled = True
        Me.ComSalScheme.Location = New System.Drawing.Point(533, 42)
        Me.ComSalScheme.Name = "ComSalScheme"
        Me.ComSalScheme.Size = New System.Drawing.Size(265, 26)
        Me.ComSalScheme.TabIndex = 20
        '
        'ComboQ
        '
        Me.ComboQ.FormattingEnabled = True
        Me.ComboQ.Items.AddRange(New Object() {"7TH", "SSLC", "PUC", "B.A", "B.Com", "B.Sc", "DEGREE", "DIPLOMA"})
        Me.ComboQ.Location = New System.Drawing.Point(142, 394)
        Me.ComboQ.Name = "ComboQ"
        Me.ComboQ.Size = New System.Drawing.Size(265, 26)
        Me.ComboQ.TabIndex = 21
        '
        'ComboActive
        '
        Me.ComboActive.FormattingEnabled = True
        Me.ComboActive.Items.AddRange(New Object() {"YES", "NO"})
        Me.ComboActive.Location = New System.Drawing.Point(142, 521)
        Me.ComboActive.Name = "ComboActive"
        Me.ComboActive.Size = New System.Drawing.Size(116, 26)
        Me.ComboActive.TabIndex = 22
        Me.ComboActive.Text = "YES"
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(787, 458)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(183, 26)
        Me.Combo2.TabIndex = 24
        '
        'ComboGender
        '
        Me.ComboGender.FormattingEnabled = True
        Me.ComboGender.Items.AddRange(New Object() {"M", "F"})
        Me.ComboGender.Location = New System.Drawing.Point(142, 489)
        Me.ComboGender.Name = "ComboGender"
        Me.ComboGender.Size = New System.Drawing.Size(116, 26)
        Me.ComboGender.TabIndex = 25
        Me.ComboGender.Text = "M"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(976, 42)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(382, 509)
        Me.DG1.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.ButClose)
        Me.GroupBox1.Controls.Add(Me.ButList)
        Me.GroupBox1.Controls.Add(Me.ButDelete)
        Me.GroupBox1.Controls.Add(Me.ButModify)
        Me.GroupBox1.Controls.Add(Me.ButSave)
        Me.GroupBox1.Controls.Add(Me.ButNew)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 557)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1384, 73)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        '
        'ButClose
        '
        Me.ButClose.Location = New System.Drawing.Point(1265, 25)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(93, 38)
        Me.ButClose.TabIndex = 5
        Me.ButClose.Text = "Close"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'ButList
        '
        Me.ButList.Location = New System.Drawing.Point(976, 25)
        Me.ButList.Name = "ButList"
        Me.ButList.Size = New System.Drawing.Size(93, 38)
        Me.ButList.TabIndex = 4
        Me.ButList.Text = "List"
        Me.ButList.UseVisualStyleBackColor = True
        '
        'ButDelete
        '
        Me.ButDelete.Enabled = False
        Me.ButDelete.Location = New System.Drawing.Point(360, 25)
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(93, 38)
        Me.ButDelete.TabIndex = 3
        Me.ButDelete.Text = "Delete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'ButModify
        '
        Me.ButModify.Enabled = False
        Me.ButModify.Location = New System.Drawing.Point(251, 25)
        Me.ButModify.Name = "ButModify"
        Me.ButModify.Size = New System.Drawing.Size(93, 38)
        Me.ButModify.TabIndex = 2
        Me.ButModify.Text = "Modify"
        Me.ButModify.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Enabled = False
        Me.ButSave.Location = New System.Drawing.Point(142, 25)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(93, 38)
        Me.ButSave.TabIndex = 1
        Me.ButSave.Text = "Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButNew
        '
        Me.ButNew.Location = New System.Drawing.Point(34, 25)
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(93, 38)
        Me.ButNew.TabIndex = 0
        Me.ButNew.Text = "New"
        Me.ButNew.UseVisualStyleBackColor = True
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(142, 10)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(656, 26)
        Me.Combo1.TabIndex = 28
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(31, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 18)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Unit Name"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(31, 82)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 18)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "Desg"
        '
        'Combo3
        '
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Items.AddRange(New Object() {"HG", "LG", "OTH", "SG", "SO", "SS"})
        Me.Combo3.Location = New System.Drawing.Point(142, 74)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(156, 26)
        Me.Combo3.TabIndex = 31
        '
        'TxtFName
        '
        Me.TxtFName.Location = New System.Drawing.Point(142, 133)
        Me.TxtFName.Name = "TxtFName"
        Me.TxtFName.Size = New System.Drawing.Size(265, 26)
        Me.TxtFName.TabIndex = 32
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(31, 141)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 18)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "Parent Name"
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(142, 330)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(265, 26)
        Me.Text9.TabIndex = 34
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(142, 362)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(265, 26)
        Me.Text10.TabIndex = 35
        '
        'eDOJ
        '
        Me.eDOJ.CustomFormat = "dd/MMM/yyyy"
        Me.eDOJ.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.eDOJ.Location = New System.Drawing.Point(142, 426)
        Me.eDOJ.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.eDOJ.Name = "eDOJ"
        Me.eDOJ.Size = New System.Drawing.Size(147, 26)
        Me.eDOJ.TabIndex = 36
        '
        'eDOL
        '
        Me.eDOL.CustomFormat = "dd/MMM/yyyy"
        Me.eDOL.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.eDOL.Location = New System.Drawing.Point(142, 458)
        Me.eDOL.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.eDOL.Name = "eDOL"
        Me.eDOL.Size = New System.Drawing.Size(147, 26)
        Me.eDOL.TabIndex = 37
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(36, 524)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 18)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "Active"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(431, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 18)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Sal Scheme"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(432, 335)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(131, 18)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "Travel Allowance"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(432, 308)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(141, 18)
        Me.Label18.TabIndex = 47
        Me.Label18.Text = "Medical Allowance"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(432, 276)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(98, 18)
        Me.Label19.TabIndex = 46
        Me.Label19.Text = "Leave Wage"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(431, 244)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 18)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "R/W 00"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(432, 212)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 18)
        Me.Label21.TabIndex = 44
        Me.Label21.Text = "Washing Allw"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(431, 180)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 18)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "Conv"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(432, 148)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(39, 18)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "HRA"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(431, 116)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(29, 18)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "DA"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(431, 84)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 18)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "Basic"
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(533, 74)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(138, 26)
        Me.Text13.TabIndex = 49
        '
        'TxtDAVDA
        '
        Me.TxtDAVDA.Location = New System.Drawing.Point(532, 106)
        Me.TxtDAVDA.Name = "TxtDAVDA"
        Me.TxtDAVDA.Size = New System.Drawing.Size(138, 26)
        Me.TxtDAVDA.TabIndex = 50
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(533, 136)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(138, 26)
        Me.Text14.TabIndex = 51
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(532, 168)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(138, 26)
        Me.Text15.TabIndex = 52
        '
        'TxtWA
        '
        Me.TxtWA.Location = New System.Drawing.Point(532, 200)
        Me.TxtWA.Name = "TxtWA"
        Me.TxtWA.Size = New System.Drawing.Size(138, 26)
        Me.TxtWA.TabIndex = 53
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(532, 232)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(138, 26)
        Me.Text16.TabIndex = 54
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(533, 266)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(138, 26)
        Me.Text17.TabIndex = 55
        '
        'Text18
        '
        Me.Text18.Location = New System.Drawing.Point(532, 298)
        Me.Text18.Name = "Text18"
        Me.Text18.Size = New System.Drawing.Size(138, 26)
        Me.Text18.TabIndex = 56
        '
        'Text23
        '
        Me.Text23.Location = New System.Drawing.Point(533, 330)
        Me.Text23.Name = "Text23"
        Me.Text23.Size = New System.Drawing.Size(138, 26)
        Me.Text23.TabIndex = 57
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(532, 391)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(138, 26)
        Me.Text19.TabIndex = 58
        '
        'Text24
        '
        Me.Text24.Location = New System.Drawing.Point(533, 456)
        Me.Text24.Name = "Text24"
        Me.Text24.Size = New System.Drawing.Size(138, 26)
        Me.Text24.TabIndex = 59
        '
        'Text25
        '
        Me.Text25.Location = New System.Drawing.Point(534, 488)
        Me.Text25.Name = "Text25"
        Me.Text25.Size = New System.Drawing.Size(138, 26)
        Me.Text25.TabIndex = 60
        '
        'txtPolicyNo
        '
        Me.txtPolicyNo.Location = New System.Drawing.Point(534, 520)
        Me.txtPolicyNo.Name = "txtPolicyNo"
        Me.txtPolicyNo.Size = New System.Drawing.Size(138, 26)
        Me.txtPolicyNo.TabIndex = 61
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(431, 401)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 18)
        Me.Label26.TabIndex = 62
        Me.Label26.Text = "Bonus Amt"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(432, 464)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(38, 18)
        Me.Label27.TabIndex = 63
        Me.Label27.Text = "TDS"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(432, 498)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(66, 18)
        Me.Label28.TabIndex = 64
        Me.Label28.Text = "Ins Amt"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(432, 530)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(76, 18)
        Me.Label29.TabIndex = 65
        Me.Label29.Text = "Policy No"
        '
        'TextNewPFNo
        '
        Me.TextNewPFNo.Location = New System.Drawing.Point(787, 300)
        Me.TextNewPFNo.Name = "TextNewPFNo"
        Me.TextNewPFNo.Size = New System.Drawing.Size(138, 26)
        Me.TextNewPFNo.TabIndex = 66
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(787, 332)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(138, 26)
        Me.Text20.TabIndex = 67
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(787, 362)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(138, 26)
        Me.Text21.TabIndex = 68
        '
        'Text22
        '
        Me.Text22.Location = New System.Drawing.Point(787, 394)
        Me.Text22.Name = "Text22"
        Me.Text22.Size = New System.Drawing.Size(138, 26)
        Me.Text22.TabIndex = 69
        '
        'tRefNo
        '
        Me.tRefNo.Location = New System.Drawing.Point(787, 426)
        Me.tRefNo.Name = "tRefNo"
        Me.tRefNo.Size = New System.Drawing.Size(138, 26)
        Me.tRefNo.TabIndex = 70
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(691, 306)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(90, 18)
        Me.Label30.TabIndex = 71
        Me.Label30.Text = "New PF No"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(691, 340)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 18)
        Me.Label31.TabIndex = 72
        Me.Label31.Text = "PF No"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(691, 372)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(58, 18)
        Me.Label32.TabIndex = 73
        Me.Label32.Text = "ESI No"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(691, 402)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(101, 18)
        Me.Label33.TabIndex = 74
        Me.Label33.Text = "Bank A/c No"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(691, 436)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(58, 18)
        Me.Label34.TabIndex = 75
        Me.Label34.Text = "Ref No"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(691, 464)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(89, 18)
        Me.Label35.TabIndex = 76
        Me.Label35.Text = "Dispencery"
        '
        'TextFindNames
        '
        Me.TextFindNames.Location = New System.Drawing.Point(976, 10)
        Me.TextFindNames.Name = "TextFindNames"
        Me.TextFindNames.Size = New System.Drawing.Size(215, 26)
        Me.TextFindNames.TabIndex = 77
        '
        'butDisNames
        '
        Me.butDisNames.Location = New System.Drawing.Point(1184, 10)
        Me.butDisNames.Name = "butDisNames"
        Me.butDisNames.Size = New System.Drawing.Size(54, 26)
        Me.butDisNames.TabIndex = 78
        Me.butDisNames.Text = "Dis"
        Me.butDisNames.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(1244, 10)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(54, 26)
        Me.Command1.TabIndex = 79
        Me.Command1.Text = "ID"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'butDisAllNames
        '
        Me.butDisAllNames.Location = New System.Drawing.Point(1304, 10)
        Me.butDisAllNames.Name = "butDisAllNames"
        Me.butDisAllNames.Size = New System.Drawing.Size(54, 26)
        Me.butDisAllNames.TabIndex = 80
        Me.butDisAllNames.Text = "All"
        Me.butDisAllNames.UseVisualStyleBackColor = True
        '
        'LabelLeaveWag
        '
        Me.LabelLeaveWag.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelLeaveWag.Location = New System.Drawing.Point(668, 274)
        Me.LabelLeaveWag.Name = "LabelLeaveWag"
        Me.LabelLeaveWag.Size = New System.Drawing.Size(81, 18)
        Me.LabelLeaveWag.TabIndex = 81
        Me.LabelLeaveWag.Text = "."
        '
        'LabelTotal
        '
        Me.LabelTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelTotal.Location = New System.Drawing.Point(530, 365)
        Me.LabelTotal.Name = "LabelTotal"
        Me.LabelTotal.Size = New System.Drawing.Size(140, 18)
        Me.LabelTotal.TabIndex = 82
        Me.LabelTotal.Text = "."
        '
        'LabelBonusAmt
        '
        Me.LabelBonusAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelBonusAmt.Location = New System.Drawing.Point(531, 426)
        Me.LabelBonusAmt.Name = "LabelBonusAmt"
        Me.LabelBonusAmt.Size = New System.Drawing.Size(140, 18)
        Me.LabelBonusAmt.TabIndex = 83
        Me.LabelBonusAmt.Text = "."
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(431, 365)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(79, 18)
        Me.Label36.TabIndex = 84
        Me.Label36.Text = "Total Amt"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(432, 426)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(90, 18)
        Me.Label37.TabIndex = 85
        Me.Label37.Text = "Bonus Amt"
        '
        'EmpForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.LabelBonusAmt)
        Me.Controls.Add(Me.LabelTotal)
        Me.Controls.Add(Me.LabelLeaveWag)
        Me.Controls.Add(Me.butDisAllNames)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.butDisNames)
        Me.Controls.Add(Me.TextFindNames)
        Me.Controls.Add(Me.Text22)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.tRefNo)
        Me.Controls.Add(Me.Text21)
        Me.Controls.Add(Me.Text20)
        Me.Controls.Add(Me.TextNewPFNo)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.txtPolicyNo)
        Me.Controls.Add(Me.Text25)
        Me.Controls.Add(Me.Text24)
        Me.Controls.Add(Me.Text19)
        Me.Controls.Add(Me.Text23)
        Me.Controls.Add(Me.Text18)
        Me.Controls.Add(Me.Text17)
        Me.Controls.Add(Me.Text16)
        Me.Controls.Add(Me.TxtWA)
        Me.Controls.Add(Me.Text15)
        Me.Controls.Add(Me.Text14)
        Me.Controls.Add(Me.TxtDAVDA)
        Me.Controls.Add(Me.Text13)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.eDOL)
        Me.Controls.Add(Me.eDOJ)
        Me.Controls.Add(Me.Text10)
        Me.Controls.Add(Me.Text9)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TxtFName)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.ComboGender)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.ComboActive)
        Me.Controls.Add(Me.ComboQ)
        Me.Controls.Add(Me.ComSalScheme)
        Me.Controls.Add(Me.Text8)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Text0)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "EmpForm"
        Me.Text = "Emp Details Entry Form"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Text0 As System.Windows.Forms.TextBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Text6 As System.Windows.Forms.TextBox
    Friend WithEvents Text7 As System.Windows.Forms.TextBox
    Friend WithEvents Text8 As System.Windows.Forms.TextBox
    Friend WithEvents ComSalScheme As System.Windows.Forms.ComboBox
    Friend WithEvents ComboQ As System.Windows.Forms.ComboBox
    Friend WithEvents ComboActive As System.Windows.Forms.ComboBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboGender As System.Windows.Forms.ComboBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents ButList As System.Windows.Forms.Button
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents ButModify As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButNew As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents TxtFName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Text9 As System.Windows.Forms.TextBox
    Friend WithEvents Text10 As System.Windows.Forms.TextBox
    Friend WithEvents eDOJ As System.Windows.Forms.DateTimePicker
    Friend WithEvents eDOL As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Text13 As System.Windows.Forms.TextBox
    Friend WithEvents TxtDAVDA As System.Windows.Forms.TextBox
    Friend WithEvents Text14 As System.Windows.Forms.TextBox
    Friend WithEvents Text15 As System.Windows.Forms.TextBox
    Friend WithEvents TxtWA As System.Windows.Forms.TextBox
    Friend WithEvents Text16 As System.Windows.Forms.TextBox
    Friend WithEvents Text17 As System.Windows.Forms.TextBox
    Friend WithEvents Text18 As System.Windows.Forms.TextBox
    Friend WithEvents Text23 As System.Windows.Forms.TextBox
    Friend WithEvents Text19 As System.Windows.Forms.TextBox
    Friend WithEvents Text24 As System.Windows.Forms.TextBox
    Friend WithEvents Text25 As System.Windows.Forms.TextBox
    Friend WithEvents txtPolicyNo As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextNewPFNo As System.Windows.Forms.TextBox
    Friend WithEvents Text20 As System.Windows.Forms.TextBox
    Friend WithEvents Text21 As System.Windows.Forms.TextBox
    Friend WithEvents Text22 As System.Windows.Forms.TextBox
    Friend WithEvents tRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextFindNames As System.Windows.Forms.TextBox
    Friend WithEvents butDisNames As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents butDisAllNames As System.Windows.Forms.Button
    Friend WithEvents LabelLeaveWag As System.Windows.Forms.Label
    Friend WithEvents LabelTotal As System.Windows.Forms.Label
    Friend WithEvents LabelBonusAmt As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
End Class
