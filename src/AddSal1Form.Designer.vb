Partial Class AddSal1Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddSal1Form))
        Me.MSF = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmDate = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.butDisDetails = New System.Windows.Forms.Button()
        Me.butSaveAttn = New System.Windows.Forms.Button()
        Me.ButSalCal = New System.Windows.Forms.Button()
        Me.butUnitDis = New System.Windows.Forms.Button()
        Me.butUnitPrint = New System.Windows.Forms.Button()
        Me.butWagesheetNew = New System.Windows.Forms.Button()
        Me.butAddSheetPrint = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.ButNW = New System.Windows.Forms.Button()
        Me.butTDSList = New System.Windows.Forms.Button()
        Me.LblBonusMonth = New System.Windows.Forms.Label()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.LabelMsg = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.butSalSlip = New System.Windows.Forms.Button()
        Me.TxtNFH = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckDaysSel = New System.Windows.Forms.CheckBox()
        Me.ComboDaysSelection = New System.Windows.Forms.ComboBox()
        Me.PP1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ButtonForm2PrintWeb = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.f1Date = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.f2Date = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.butSalSheetDelete = New System.Windows.Forms.Button()
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MSF
        '
        Me.MSF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MSF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.MSF.Location = New System.Drawing.Point(12, 12)
        Me.MSF.Name = "MSF"
        Me.MSF.Size = New System.Drawing.Size(1001, 540)
        Me.MSF.TabIndex = 27
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 200
        '
        'cmDate
        '
        Me.cmDate.CustomFormat = "MMM/yyyy"
        Me.cmDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.cmDate.Location = New System.Drawing.Point(1022, 33)
        Me.cmDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.cmDate.Name = "cmDate"
        Me.cmDate.Size = New System.Drawing.Size(142, 26)
        Me.cmDate.TabIndex = 37
        Me.cmDate.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(1019, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 18)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Salary Month"
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(1022, 85)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(142, 26)
        Me.Combo2.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1019, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 18)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Area"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1019, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 18)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Unit Name"
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(1022, 135)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(336, 26)
        Me.Combo1.TabIndex = 42
        '
        'butDisDetails
        '
        Me.butDisDetails.Location = New System.Drawing.Point(1022, 168)
        Me.butDisDetails.Name = "butDisDetails"
        Me.butDisDetails.Size = New System.Drawing.Size(158, 30)
        Me.butDisDetails.TabIndex = 43
        Me.butDisDetails.Text = "Display"
        Me.butDisDetails.UseVisualStyleBackColor = True
        '
        'butSaveAttn
        '
        Me.butSaveAttn.Enabled = False
        Me.butSaveAttn.Location = New System.Drawing.Point(1022, 204)
        Me.butSaveAttn.Name = "butSaveAttn"
        Me.butSaveAttn.Size = New System.Drawing.Size(158, 30)
        Me.butSaveAttn.TabIndex = 44
        Me.butSaveAttn.Text = "Save Attn"
        Me.butSaveAttn.UseVisualStyleBackColor = True
        '
        'ButSalCal
        '
        Me.ButSalCal.Enabled = False
        Me.ButSalCal.Location = New System.Drawing.Point(1022, 240)
        Me.ButSalCal.Name = "ButSalCal"
        Me.ButSalCal.Size = New System.Drawing.Size(158, 30)
        Me.ButSalCal.TabIndex = 45
        Me.ButSalCal.Text = "Calculate Sal"
        Me.ButSalCal.UseVisualStyleBackColor = True
        '
        'butUnitDis
        '
        Me.butUnitDis.Location = New System.Drawing.Point(1022, 276)
        Me.butUnitDis.Name = "butUnitDis"
        Me.butUnitDis.Size = New System.Drawing.Size(158, 30)
        Me.butUnitDis.TabIndex = 46
        Me.butUnitDis.Text = "Display Sal"
        Me.butUnitDis.UseVisualStyleBackColor = True
        '
        'butUnitPrint
        '
        Me.butUnitPrint.Location = New System.Drawing.Point(1022, 321)
        Me.butUnitPrint.Name = "butUnitPrint"
        Me.butUnitPrint.Size = New System.Drawing.Size(158, 30)
        Me.butUnitPrint.TabIndex = 47
        Me.butUnitPrint.Text = "Sal Slip Print"
        Me.butUnitPrint.UseVisualStyleBackColor = True
        Me.butUnitPrint.Visible = False
        '
        'butWagesheetNew
        '
        Me.butWagesheetNew.Location = New System.Drawing.Point(1022, 357)
        Me.butWagesheetNew.Name = "butWagesheetNew"
        Me.butWagesheetNew.Size = New System.Drawing.Size(158, 30)
        Me.butWagesheetNew.TabIndex = 48
        Me.butWagesheetNew.Text = "Form2 Print"
        Me.butWagesheetNew.UseVisualStyleBackColor = True
        '
        'butAddSheetPrint
        '
        Me.butAddSheetPrint.Location = New System.Drawing.Point(1022, 393)
        Me.butAddSheetPrint.Name = "butAddSheetPrint"
        Me.butAddSheetPrint.Size = New System.Drawing.Size(158, 30)
        Me.butAddSheetPrint.TabIndex = 49
        Me.butAddSheetPrint.Text = "Additional Sheet"
        Me.butAddSheetPrint.UseVisualStyleBackColor = True
        Me.butAddSheetPrint.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(1022, 522)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(158, 30)
        Me.Button7.TabIndex = 50
        Me.Button7.Text = "Close"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ButNW
        '
        Me.ButNW.Location = New System.Drawing.Point(1235, 29)
        Me.ButNW.Name = "ButNW"
        Me.ButNW.Size = New System.Drawing.Size(123, 30)
        Me.ButNW.TabIndex = 51
        Me.ButNW.Text = "Emp Dis"
        Me.ButNW.UseVisualStyleBackColor = True
        Me.ButNW.Visible = False
        '
        'butTDSList
        '
        Me.butTDSList.Location = New System.Drawing.Point(1235, 81)
        Me.butTDSList.Name = "butTDSList"
        Me.butTDSList.Size = New System.Drawing.Size(123, 30)
        Me.butTDSList.TabIndex = 52
        Me.butTDSList.Text = "TDS List"
        Me.butTDSList.UseVisualStyleBackColor = True
        Me.butTDSList.Visible = False
        '
        'LblBonusMonth
        '
        Me.LblBonusMonth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBonusMonth.Location = New System.Drawing.Point(1200, 164)
        Me.LblBonusMonth.Name = "LblBonusMonth"
        Me.LblBonusMonth.Size = New System.Drawing.Size(158, 25)
        Me.LblBonusMonth.TabIndex = 53
        Me.LblBonusMonth.Text = "Bonus Month"
        Me.LblBonusMonth.Visible = False
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Location = New System.Drawing.Point(1206, 203)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(96, 22)
        Me.Check1.TabIndex = 54
        Me.Check1.Text = "Single OT"
        Me.Check1.UseVisualStyleBackColor = True
        Me.Check1.Visible = False
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Location = New System.Drawing.Point(1206, 231)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(117, 22)
        Me.Check2.TabIndex = 55
        Me.Check2.Text = "Leave Wage"
        Me.Check2.UseVisualStyleBackColor = True
        Me.Check2.Visible = False
        '
        'LabelMsg
        '
        Me.LabelMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelMsg.Location = New System.Drawing.Point(1019, 497)
        Me.LabelMsg.Name = "LabelMsg"
        Me.LabelMsg.Size = New System.Drawing.Size(339, 22)
        Me.LabelMsg.TabIndex = 56
        '
        'Timer1
        '
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(1022, 429)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(158, 26)
        Me.Text1.TabIndex = 57
        Me.Text1.Visible = False
        '
        'butSalSlip
        '
        Me.butSalSlip.Location = New System.Drawing.Point(1022, 461)
        Me.butSalSlip.Name = "butSalSlip"
        Me.butSalSlip.Size = New System.Drawing.Size(158, 30)
        Me.butSalSlip.TabIndex = 58
        Me.butSalSlip.Text = "ESSNo - Print"
        Me.butSalSlip.UseVisualStyleBackColor = True
        Me.butSalSlip.Visible = False
        '
        'TxtNFH
        '
        Me.TxtNFH.Location = New System.Drawing.Point(1170, 85)
        Me.TxtNFH.Name = "TxtNFH"
        Me.TxtNFH.Size = New System.Drawing.Size(59, 26)
        Me.TxtNFH.TabIndex = 59
        Me.TxtNFH.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(1167, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 18)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "NFH"
        Me.Label4.Visible = False
        '
        'CheckDaysSel
        '
        Me.CheckDaysSel.AutoSize = True
        Me.CheckDaysSel.Location = New System.Drawing.Point(7, 670)
        Me.CheckDaysSel.Name = "CheckDaysSel"
        Me.CheckDaysSel.Size = New System.Drawing.Size(110, 22)
        Me.CheckDaysSel.TabIndex = 61
        Me.CheckDaysSel.Text = "No of Days"
        Me.CheckDaysSel.UseVisualStyleBackColor = True
        '
        'ComboDaysSelection
        '
        Me.ComboDaysSelection.FormattingEnabled = True
        Me.ComboDaysSelection.Items.AddRange(New Object() {"31", "30", "29", "28", "27", "26", "25"})
        Me.ComboDaysSelection.Location = New System.Drawing.Point(123, 668)
        Me.ComboDaysSelection.Name = "ComboDaysSelection"
        Me.ComboDaysSelection.Size = New System.Drawing.Size(68, 26)
        Me.ComboDaysSelection.TabIndex = 62
        '
        'PP1
        '
        Me.PP1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PP1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PP1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PP1.Document = Me.PrintDocument1
        Me.PP1.Enabled = True
        Me.PP1.Icon = CType(resources.GetObject("PP1.Icon"), System.Drawing.Icon)
        Me.PP1.Name = "PP1"
        Me.PP1.Visible = False
        '
        'PrintDocument1
        '
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(1203, 321)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(155, 94)
        Me.WebBrowser1.TabIndex = 63
        Me.WebBrowser1.Visible = False
        '
        'ButtonForm2PrintWeb
        '
        Me.ButtonForm2PrintWeb.Location = New System.Drawing.Point(1201, 373)
        Me.ButtonForm2PrintWeb.Name = "ButtonForm2PrintWeb"
        Me.ButtonForm2PrintWeb.Size = New System.Drawing.Size(122, 30)
        Me.ButtonForm2PrintWeb.TabIndex = 64
        Me.ButtonForm2PrintWeb.Text = "P"
        Me.ButtonForm2PrintWeb.UseVisualStyleBackColor = True
        Me.ButtonForm2PrintWeb.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(1203, 259)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(155, 95)
        Me.TextBox1.TabIndex = 65
        Me.TextBox1.Visible = False
        '
        'f1Date
        '
        Me.f1Date.CustomFormat = "MMM/yyyy"
        Me.f1Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.f1Date.Location = New System.Drawing.Point(197, 556)
        Me.f1Date.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.f1Date.Name = "f1Date"
        Me.f1Date.Size = New System.Drawing.Size(142, 26)
        Me.f1Date.TabIndex = 66
        Me.f1Date.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(143, 562)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 18)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "From"
        '
        'f2Date
        '
        Me.f2Date.CustomFormat = "MMM/yyyy"
        Me.f2Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.f2Date.Location = New System.Drawing.Point(386, 558)
        Me.f2Date.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.f2Date.Name = "f2Date"
        Me.f2Date.Size = New System.Drawing.Size(142, 26)
        Me.f2Date.TabIndex = 68
        Me.f2Date.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(345, 566)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 18)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "To"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(15, 583)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(773, 26)
        Me.TextBox2.TabIndex = 70
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(534, 556)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 24)
        Me.Button1.TabIndex = 71
        Me.Button1.Text = "Duty"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 612)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(492, 18)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "Petrol Allowance and Washing Allowance will not attract ESI or PF"
        '
        'butSalSheetDelete
        '
        Me.butSalSheetDelete.Location = New System.Drawing.Point(15, 556)
        Me.butSalSheetDelete.Name = "butSalSheetDelete"
        Me.butSalSheetDelete.Size = New System.Drawing.Size(110, 30)
        Me.butSalSheetDelete.TabIndex = 74
        Me.butSalSheetDelete.Text = "Delete"
        Me.butSalSheetDelete.UseVisualStyleBackColor = True
        '
        'AddSal1Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1354, 733)
        Me.Controls.Add(Me.butSalSheetDelete)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.f2Date)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.f1Date)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ButtonForm2PrintWeb)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ComboDaysSelection)
        Me.Controls.Add(Me.CheckDaysSel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtNFH)
        Me.Controls.Add(Me.butSalSlip)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.LabelMsg)
        Me.Controls.Add(Me.Check2)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.LblBonusMonth)
        Me.Controls.Add(Me.butTDSList)
        Me.Controls.Add(Me.ButNW)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.butAddSheetPrint)
        Me.Controls.Add(Me.butWagesheetNew)
        Me.Controls.Add(Me.butUnitPrint)
        Me.Controls.Add(Me.butUnitDis)
        Me.Controls.Add(Me.ButSalCal)
        Me.Controls.Add(Me.butSaveAttn)
        Me.Controls.Add(Me.butDisDetails)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmDate)
        Me.Controls.Add(Me.MSF)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AddSal1Form"
        Me.Text = "Additional / Arriers Salary Sheet 1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MSF As System.Windows.Forms.DataGridView
    Friend WithEvents cmDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents butDisDetails As System.Windows.Forms.Button
    Friend WithEvents butSaveAttn As System.Windows.Forms.Button
    Friend WithEvents ButSalCal As System.Windows.Forms.Button

End Class
