<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent1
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
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalSchemeEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmpModificationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmpDetEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttnAndSalaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AditionalSalary1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AditionalSalary2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormT1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PFDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESIDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BonusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitWiseSalaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JoinAndLeftListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESIPeriodwiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PFPeriodwiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BonusPeriodwiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BonusPayslipAndFormCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalESIPFSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeEESNoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmpwiseSalaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsuranceAmtReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NFHAmountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZFormToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 605)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(1166, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.EmpDetEntryToolStripMenuItem, Me.SalaryToolStripMenuItem, Me.FormT1ToolStripMenuItem, Me.PFDetailsToolStripMenuItem, Me.ESIDetailsToolStripMenuItem, Me.MasterListToolStripMenuItem, Me.BonusToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.ExitToolStripMenuItem, Me.ZFormToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1166, 26)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.SalSchemeEntryToolStripMenuItem, Me.EmpModificationsToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripMenuItem2.Text = "Main"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(210, 22)
        Me.ToolStripMenuItem1.Text = "Unit Entry"
        '
        'SalSchemeEntryToolStripMenuItem
        '
        Me.SalSchemeEntryToolStripMenuItem.Name = "SalSchemeEntryToolStripMenuItem"
        Me.SalSchemeEntryToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.SalSchemeEntryToolStripMenuItem.Text = "SalScheme Entry"
        '
        'EmpModificationsToolStripMenuItem
        '
        Me.EmpModificationsToolStripMenuItem.Name = "EmpModificationsToolStripMenuItem"
        Me.EmpModificationsToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.EmpModificationsToolStripMenuItem.Text = "Emp Modifications"
        '
        'EmpDetEntryToolStripMenuItem
        '
        Me.EmpDetEntryToolStripMenuItem.Name = "EmpDetEntryToolStripMenuItem"
        Me.EmpDetEntryToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.EmpDetEntryToolStripMenuItem.Text = "EmpDetEntry"
        '
        'SalaryToolStripMenuItem
        '
        Me.SalaryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttnAndSalaryToolStripMenuItem, Me.AditionalSalary1ToolStripMenuItem, Me.AditionalSalary2ToolStripMenuItem})
        Me.SalaryToolStripMenuItem.Name = "SalaryToolStripMenuItem"
        Me.SalaryToolStripMenuItem.Size = New System.Drawing.Size(66, 22)
        Me.SalaryToolStripMenuItem.Text = "Salary"
        '
        'AttnAndSalaryToolStripMenuItem
        '
        Me.AttnAndSalaryToolStripMenuItem.Name = "AttnAndSalaryToolStripMenuItem"
        Me.AttnAndSalaryToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.AttnAndSalaryToolStripMenuItem.Text = "Attn and Salary"
        '
        'AditionalSalary1ToolStripMenuItem
        '
        Me.AditionalSalary1ToolStripMenuItem.Name = "AditionalSalary1ToolStripMenuItem"
        Me.AditionalSalary1ToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.AditionalSalary1ToolStripMenuItem.Text = "Aditional Salary 1"
        '
        'AditionalSalary2ToolStripMenuItem
        '
        Me.AditionalSalary2ToolStripMenuItem.Name = "AditionalSalary2ToolStripMenuItem"
        Me.AditionalSalary2ToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.AditionalSalary2ToolStripMenuItem.Text = "Aditional Salary 2"
        '
        'FormT1ToolStripMenuItem
        '
        Me.FormT1ToolStripMenuItem.Name = "FormT1ToolStripMenuItem"
        Me.FormT1ToolStripMenuItem.Size = New System.Drawing.Size(84, 22)
        Me.FormT1ToolStripMenuItem.Text = "Form T1"
        '
        'PFDetailsToolStripMenuItem
        '
        Me.PFDetailsToolStripMenuItem.Name = "PFDetailsToolStripMenuItem"
        Me.PFDetailsToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.PFDetailsToolStripMenuItem.Text = "PF Details"
        '
        'ESIDetailsToolStripMenuItem
        '
        Me.ESIDetailsToolStripMenuItem.Name = "ESIDetailsToolStripMenuItem"
        Me.ESIDetailsToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.ESIDetailsToolStripMenuItem.Text = "ESI Details"
        '
        'MasterListToolStripMenuItem
        '
        Me.MasterListToolStripMenuItem.Name = "MasterListToolStripMenuItem"
        Me.MasterListToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.MasterListToolStripMenuItem.Text = "PT Details"
        '
        'BonusToolStripMenuItem
        '
        Me.BonusToolStripMenuItem.Name = "BonusToolStripMenuItem"
        Me.BonusToolStripMenuItem.Size = New System.Drawing.Size(66, 22)
        Me.BonusToolStripMenuItem.Text = "Bonus"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnitWiseSalaryToolStripMenuItem, Me.JoinAndLeftListToolStripMenuItem, Me.ESIPeriodwiseToolStripMenuItem, Me.PFPeriodwiseToolStripMenuItem, Me.BonusPeriodwiseToolStripMenuItem, Me.BonusPayslipAndFormCToolStripMenuItem, Me.SalESIPFSummaryToolStripMenuItem, Me.ChangeEESNoToolStripMenuItem, Me.EmpwiseSalaryToolStripMenuItem, Me.InsuranceAmtReportToolStripMenuItem, Me.NFHAmountToolStripMenuItem, Me.MasterListToolStripMenuItem1})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'UnitWiseSalaryToolStripMenuItem
        '
        Me.UnitWiseSalaryToolStripMenuItem.Name = "UnitWiseSalaryToolStripMenuItem"
        Me.UnitWiseSalaryToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.UnitWiseSalaryToolStripMenuItem.Text = "UnitWise Salary"
        '
        'JoinAndLeftListToolStripMenuItem
        '
        Me.JoinAndLeftListToolStripMenuItem.Name = "JoinAndLeftListToolStripMenuItem"
        Me.JoinAndLeftListToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.JoinAndLeftListToolStripMenuItem.Text = "Join and Left List"
        '
        'ESIPeriodwiseToolStripMenuItem
        '
        Me.ESIPeriodwiseToolStripMenuItem.Name = "ESIPeriodwiseToolStripMenuItem"
        Me.ESIPeriodwiseToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.ESIPeriodwiseToolStripMenuItem.Text = "ESI Periodwise"
        '
        'PFPeriodwiseToolStripMenuItem
        '
        Me.PFPeriodwiseToolStripMenuItem.Name = "PFPeriodwiseToolStripMenuItem"
        Me.PFPeriodwiseToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.PFPeriodwiseToolStripMenuItem.Text = "PF Periodwise"
        '
        'BonusPeriodwiseToolStripMenuItem
        '
        Me.BonusPeriodwiseToolStripMenuItem.Name = "BonusPeriodwiseToolStripMenuItem"
        Me.BonusPeriodwiseToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.BonusPeriodwiseToolStripMenuItem.Text = "Bonus Periodwise"
        '
        'BonusPayslipAndFormCToolStripMenuItem
        '
        Me.BonusPayslipAndFormCToolStripMenuItem.Name = "BonusPayslipAndFormCToolStripMenuItem"
        Me.BonusPayslipAndFormCToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.BonusPayslipAndFormCToolStripMenuItem.Text = "Bonus Payslip and Form C"
        '
        'SalESIPFSummaryToolStripMenuItem
        '
        Me.SalESIPFSummaryToolStripMenuItem.Name = "SalESIPFSummaryToolStripMenuItem"
        Me.SalESIPFSummaryToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.SalESIPFSummaryToolStripMenuItem.Text = "Sal, ESI, PF Summary"
        '
        'ChangeEESNoToolStripMenuItem
        '
        Me.ChangeEESNoToolStripMenuItem.Name = "ChangeEESNoToolStripMenuItem"
        Me.ChangeEESNoToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.ChangeEESNoToolStripMenuItem.Text = "Change EES No"
        '
        'EmpwiseSalaryToolStripMenuItem
        '
        Me.EmpwiseSalaryToolStripMenuItem.Name = "EmpwiseSalaryToolStripMenuItem"
        Me.EmpwiseSalaryToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.EmpwiseSalaryToolStripMenuItem.Text = "Empwise Salary"
        '
        'InsuranceAmtReportToolStripMenuItem
        '
        Me.InsuranceAmtReportToolStripMenuItem.Name = "InsuranceAmtReportToolStripMenuItem"
        Me.InsuranceAmtReportToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.InsuranceAmtReportToolStripMenuItem.Text = "Insurance Amt Report"
        '
        'NFHAmountToolStripMenuItem
        '
        Me.NFHAmountToolStripMenuItem.Name = "NFHAmountToolStripMenuItem"
        Me.NFHAmountToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.NFHAmountToolStripMenuItem.Text = "NFH Amount"
        '
        'MasterListToolStripMenuItem1
        '
        Me.MasterListToolStripMenuItem1.Name = "MasterListToolStripMenuItem1"
        Me.MasterListToolStripMenuItem1.Size = New System.Drawing.Size(270, 22)
        Me.MasterListToolStripMenuItem1.Text = "Master List"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(47, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ZFormToolStripMenuItem
        '
        Me.ZFormToolStripMenuItem.Name = "ZFormToolStripMenuItem"
        Me.ZFormToolStripMenuItem.Size = New System.Drawing.Size(69, 22)
        Me.ZFormToolStripMenuItem.Text = "zForm"
        '
        'MDIParent1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1166, 627)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MDIParent1"
        Me.Text = "Cyretia - Payroll Management - V20A"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EmpDetEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttnAndSalaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AditionalSalary1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AditionalSalary2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormT1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PFDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ESIDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BonusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitWiseSalaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JoinAndLeftListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ESIPeriodwiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PFPeriodwiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BonusPeriodwiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BonusPayslipAndFormCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalESIPFSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeEESNoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmpwiseSalaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsuranceAmtReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NFHAmountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalSchemeEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmpModificationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZFormToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
