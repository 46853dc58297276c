<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmpDetEntryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmpDetEntryForm))
        Me.butDisDetails = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PP1 = New System.Windows.Forms.PrintPreviewDialog
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MSF = New System.Windows.Forms.DataGridView
        Me.Text0 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonDis1 = New System.Windows.Forms.Button
        Me.ButDisAll = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonExcel = New System.Windows.Forms.Button
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'butDisDetails
        '
        Me.butDisDetails.Location = New System.Drawing.Point(391, 15)
        Me.butDisDetails.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.butDisDetails.Name = "butDisDetails"
        Me.butDisDetails.Size = New System.Drawing.Size(83, 33)
        Me.butDisDetails.TabIndex = 51
        Me.butDisDetails.Text = "Display"
        Me.butDisDetails.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(1216, 15)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(142, 33)
        Me.ButtonClose.TabIndex = 53
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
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
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 200
        '
        'MSF
        '
        Me.MSF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MSF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.MSF.Location = New System.Drawing.Point(5, 53)
        Me.MSF.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.MSF.Name = "MSF"
        Me.MSF.Size = New System.Drawing.Size(1353, 557)
        Me.MSF.TabIndex = 28
        '
        'Text0
        '
        Me.Text0.Location = New System.Drawing.Point(549, 20)
        Me.Text0.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Text0.Name = "Text0"
        Me.Text0.Size = New System.Drawing.Size(143, 26)
        Me.Text0.TabIndex = 62
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(481, 29)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 18)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "ESS No"
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(49, 20)
        Me.Combo1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(336, 26)
        Me.Combo1.TabIndex = 64
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 29)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 18)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "Unit"
        '
        'ButtonDis1
        '
        Me.ButtonDis1.Location = New System.Drawing.Point(697, 15)
        Me.ButtonDis1.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ButtonDis1.Name = "ButtonDis1"
        Me.ButtonDis1.Size = New System.Drawing.Size(92, 34)
        Me.ButtonDis1.TabIndex = 65
        Me.ButtonDis1.Text = "Display"
        Me.ButtonDis1.UseVisualStyleBackColor = True
        '
        'ButDisAll
        '
        Me.ButDisAll.Location = New System.Drawing.Point(797, 15)
        Me.ButDisAll.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ButDisAll.Name = "ButDisAll"
        Me.ButDisAll.Size = New System.Drawing.Size(119, 34)
        Me.ButDisAll.TabIndex = 66
        Me.ButDisAll.Text = "Display All"
        Me.ButDisAll.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(924, 15)
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(142, 34)
        Me.ButtonSave.TabIndex = 67
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonExcel
        '
        Me.ButtonExcel.Location = New System.Drawing.Point(1074, 15)
        Me.ButtonExcel.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.ButtonExcel.Name = "ButtonExcel"
        Me.ButtonExcel.Size = New System.Drawing.Size(106, 34)
        Me.ButtonExcel.TabIndex = 68
        Me.ButtonExcel.Text = "Excel"
        Me.ButtonExcel.UseVisualStyleBackColor = True
        '
        'EmpDetEntryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1370, 749)
        Me.Controls.Add(Me.ButtonExcel)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButDisAll)
        Me.Controls.Add(Me.ButtonDis1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.butDisDetails)
        Me.Controls.Add(Me.MSF)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "EmpDetEntryForm"
        Me.Text = "Employee Details Entry Form"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MSF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents butDisDetails As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PP1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MSF As System.Windows.Forms.DataGridView
    Friend WithEvents Text0 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonDis1 As System.Windows.Forms.Button
    Friend WithEvents ButDisAll As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonExcel As System.Windows.Forms.Button


End Class
