<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvAmtPaidForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvAmtPaidForm))
        Me.MSF = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butDisAll = New System.Windows.Forms.Button()
        Me.butDisDetails = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmDate = New System.Windows.Forms.DateTimePicker()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PP1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.ButExcel = New System.Windows.Forms.Button()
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
        Me.butDisAll.Location = New System.Drawing.Point(1022, 230)
        Me.butDisAll.Name = "butDisAll"
        Me.butDisAll.Size = New System.Drawing.Size(142, 30)
        Me.butDisAll.TabIndex = 52
        Me.butDisAll.Text = "Dis All Units"
        Me.butDisAll.UseVisualStyleBackColor = True
        Me.butDisAll.Visible = False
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
        Me.Label12.Size = New System.Drawing.Size(106, 18)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Salary Month"
        '
        'cmDate
        '
        Me.cmDate.CustomFormat = "MMM/yyyy"
        Me.cmDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.cmDate.Location = New System.Drawing.Point(1022, 30)
        Me.cmDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.cmDate.Name = "cmDate"
        Me.cmDate.Size = New System.Drawing.Size(142, 26)
        Me.cmDate.TabIndex = 45
        Me.cmDate.Value = New Date(2019, 5, 8, 0, 0, 0, 0)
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
        Me.ButtonPrint.Location = New System.Drawing.Point(1022, 294)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(142, 30)
        Me.ButtonPrint.TabIndex = 54
        Me.ButtonPrint.Text = "Print"
        Me.ButtonPrint.UseVisualStyleBackColor = True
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
        Me.ButExcel.Location = New System.Drawing.Point(1022, 356)
        Me.ButExcel.Name = "ButExcel"
        Me.ButExcel.Size = New System.Drawing.Size(142, 30)
        Me.ButExcel.TabIndex = 59
        Me.ButExcel.Text = "Excel"
        Me.ButExcel.UseVisualStyleBackColor = True
        '
        'AdvAmtPaidForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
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
        Me.Controls.Add(Me.cmDate)
        Me.Controls.Add(Me.MSF)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AdvAmtPaidForm"
        Me.Text = "Bonus Payment"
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
    Friend WithEvents cmDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PP1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ButExcel As System.Windows.Forms.Button
End Class
