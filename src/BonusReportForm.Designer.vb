<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BonusReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BonusReportForm))
        Me.MSF = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butDisAll = New System.Windows.Forms.Button()
        Me.butDisDetails = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.FromDate = New System.Windows.Forms.DateTimePicker()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PP1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.ButExcel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToDate = New System.Windows.Forms.DateTimePicker()
        Me.ButtonSummary = New System.Windows.Forms.Button()
        Me.butDisCFormPrint = New System.Windows.Forms.Button()
        Me.butDisCForm = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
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
        Me.MSF.TabIndex = 28
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 200
        '
        'butDisAll
        '
        Me.butDisAll.Location = New System.Drawing.Point(1022, 217)
        Me.butDisAll.Name = "butDisAll"
        Me.butDisAll.Size = New System.Drawing.Size(142, 30)
        Me.butDisAll.TabIndex = 52
        Me.butDisAll.Text = "Dis All Units"
        Me.butDisAll.UseVisualStyleBackColor = True
        '
        'butDisDetails
        '
        Me.butDisDetails.Location = New System.Drawing.Point(1022, 165)
        Me.butDisDetails.Name = "butDisDetails"
        Me.butDisDetails.Size = New System.Drawing.Size(142, 30)
        Me.butDisDetails.TabIndex = 51
        Me.butDisDetails.Text = "Display"
        Me.butDisDetails.UseVisualStyleBackColor = True
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(1022, 132)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(336, 26)
        Me.Combo1.TabIndex = 50
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1019, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 18)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Unit Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1019, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 18)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Area"
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(1022, 82)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(142, 26)
        Me.Combo2.TabIndex = 47
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(1019, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 18)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "From Month"
        '
        'FromDate
        '
        Me.FromDate.CustomFormat = "MMM/yyyy"
        Me.FromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FromDate.Location = New System.Drawing.Point(1022, 30)
        Me.FromDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(142, 26)
        Me.FromDate.TabIndex = 45
        Me.FromDate.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(1022, 522)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(142, 30)
        Me.ButtonClose.TabIndex = 53
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Location = New System.Drawing.Point(1022, 336)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(142, 30)
        Me.ButtonPrint.TabIndex = 54
        Me.ButtonPrint.Text = "Print"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        Me.ButtonPrint.Visible = False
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
        'ButExcel
        '
        Me.ButExcel.Location = New System.Drawing.Point(1022, 391)
        Me.ButExcel.Name = "ButExcel"
        Me.ButExcel.Size = New System.Drawing.Size(142, 30)
        Me.ButExcel.TabIndex = 59
        Me.ButExcel.Text = "Excel"
        Me.ButExcel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1167, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 18)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "To Month"
        '
        'ToDate
        '
        Me.ToDate.CustomFormat = "MMM/yyyy"
        Me.ToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ToDate.Location = New System.Drawing.Point(1170, 30)
        Me.ToDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(142, 26)
        Me.ToDate.TabIndex = 60
        Me.ToDate.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'ButtonSummary
        '
        Me.ButtonSummary.Location = New System.Drawing.Point(1022, 272)
        Me.ButtonSummary.Name = "ButtonSummary"
        Me.ButtonSummary.Size = New System.Drawing.Size(142, 30)
        Me.ButtonSummary.TabIndex = 62
        Me.ButtonSummary.Text = "Summary"
        Me.ButtonSummary.UseVisualStyleBackColor = True
        '
        'butDisCFormPrint
        '
        Me.butDisCFormPrint.Location = New System.Drawing.Point(1186, 217)
        Me.butDisCFormPrint.Name = "butDisCFormPrint"
        Me.butDisCFormPrint.Size = New System.Drawing.Size(142, 30)
        Me.butDisCFormPrint.TabIndex = 63
        Me.butDisCFormPrint.Text = "C Form Print"
        Me.butDisCFormPrint.UseVisualStyleBackColor = True
        '
        'butDisCForm
        '
        Me.butDisCForm.Location = New System.Drawing.Point(1186, 164)
        Me.butDisCForm.Name = "butDisCForm"
        Me.butDisCForm.Size = New System.Drawing.Size(142, 30)
        Me.butDisCForm.TabIndex = 64
        Me.butDisCForm.Text = "C Form"
        Me.butDisCForm.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd/MMM/yyyy"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(1170, 82)
        Me.DateTimePicker1.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(142, 26)
        Me.DateTimePicker1.TabIndex = 65
        Me.DateTimePicker1.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(1167, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(134, 18)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Date of Payment"
        '
        'BonusReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.butDisCForm)
        Me.Controls.Add(Me.butDisCFormPrint)
        Me.Controls.Add(Me.ButtonSummary)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ToDate)
        Me.Controls.Add(Me.ButExcel)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.butDisAll)
        Me.Controls.Add(Me.butDisDetails)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.FromDate)
        Me.Controls.Add(Me.MSF)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "BonusReportForm"
        Me.Text = "Bonus Report Form"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MSF As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butDisAll As System.Windows.Forms.Button
    Friend WithEvents butDisDetails As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PP1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ButExcel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonSummary As System.Windows.Forms.Button
    Friend WithEvents butDisCFormPrint As System.Windows.Forms.Button
    Friend WithEvents butDisCForm As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
