<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailAttForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetailAttForm))
        Me.butClose = New System.Windows.Forms.Button()
        Me.butUnitPrint = New System.Windows.Forms.Button()
        Me.butSaveDis = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.butGenerate = New System.Windows.Forms.Button()
        Me.butDisDetails = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmDate = New System.Windows.Forms.DateTimePicker()
        Me.MSF = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.butFillP = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PP1 = New System.Windows.Forms.PrintPreviewDialog()
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(1225, 585)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(142, 30)
        Me.butClose.TabIndex = 61
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butUnitPrint
        '
        Me.butUnitPrint.Location = New System.Drawing.Point(1272, 2)
        Me.butUnitPrint.Name = "butUnitPrint"
        Me.butUnitPrint.Size = New System.Drawing.Size(95, 30)
        Me.butUnitPrint.TabIndex = 60
        Me.butUnitPrint.Text = "Print"
        Me.butUnitPrint.UseVisualStyleBackColor = True
        '
        'butSaveDis
        '
        Me.butSaveDis.Location = New System.Drawing.Point(1181, 3)
        Me.butSaveDis.Name = "butSaveDis"
        Me.butSaveDis.Size = New System.Drawing.Size(85, 30)
        Me.butSaveDis.TabIndex = 59
        Me.butSaveDis.Text = "Display"
        Me.butSaveDis.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Location = New System.Drawing.Point(1091, 2)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(84, 30)
        Me.ButSave.TabIndex = 58
        Me.ButSave.Text = "Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'butGenerate
        '
        Me.butGenerate.Location = New System.Drawing.Point(997, 2)
        Me.butGenerate.Name = "butGenerate"
        Me.butGenerate.Size = New System.Drawing.Size(88, 30)
        Me.butGenerate.TabIndex = 57
        Me.butGenerate.Text = "Generate"
        Me.butGenerate.UseVisualStyleBackColor = True
        '
        'butDisDetails
        '
        Me.butDisDetails.Location = New System.Drawing.Point(898, 2)
        Me.butDisDetails.Name = "butDisDetails"
        Me.butDisDetails.Size = New System.Drawing.Size(93, 30)
        Me.butDisDetails.TabIndex = 56
        Me.butDisDetails.Text = "Dis"
        Me.butDisDetails.UseVisualStyleBackColor = True
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(556, 4)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(336, 26)
        Me.Combo1.TabIndex = 55
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(464, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 18)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Unit Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(268, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 18)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Area"
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(316, 6)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(142, 26)
        Me.Combo2.TabIndex = 52
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 18)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "Salary Month"
        '
        'cmDate
        '
        Me.cmDate.CustomFormat = "MMM/yyyy"
        Me.cmDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.cmDate.Location = New System.Drawing.Point(120, 6)
        Me.cmDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.cmDate.Name = "cmDate"
        Me.cmDate.Size = New System.Drawing.Size(131, 26)
        Me.cmDate.TabIndex = 50
        Me.cmDate.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'MSF
        '
        Me.MSF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MSF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.MSF.Location = New System.Drawing.Point(0, 38)
        Me.MSF.Name = "MSF"
        Me.MSF.Size = New System.Drawing.Size(1367, 540)
        Me.MSF.TabIndex = 49
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 200
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(0, 584)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(142, 30)
        Me.Button1.TabIndex = 62
        Me.Button1.Text = "Fill -P-"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(148, 584)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(142, 30)
        Me.Button2.TabIndex = 63
        Me.Button2.Text = "Clear"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'butFillP
        '
        Me.butFillP.Location = New System.Drawing.Point(296, 584)
        Me.butFillP.Name = "butFillP"
        Me.butFillP.Size = New System.Drawing.Size(142, 30)
        Me.butFillP.TabIndex = 64
        Me.butFillP.Text = "- P -"
        Me.butFillP.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(444, 584)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(142, 30)
        Me.Button4.TabIndex = 65
        Me.Button4.Text = "Emp Details"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'PrintDocument1
        '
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
        'DetailAttForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.butFillP)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butUnitPrint)
        Me.Controls.Add(Me.butSaveDis)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.butGenerate)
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
        Me.Name = "DetailAttForm"
        Me.Text = "DetailAttForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents butUnitPrint As System.Windows.Forms.Button
    Friend WithEvents butSaveDis As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents butGenerate As System.Windows.Forms.Button
    Friend WithEvents butDisDetails As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents MSF As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents butFillP As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents PP1 As PrintPreviewDialog
End Class
