''' <summary>
''' Acts as the program's MDI container window. Most menu items have a Click handler that takes a
''' form's default instance, makes this window its MDI parent and shows it, so the entry screens and
''' reports open as child windows inside it. The handlers keep no state of their own. The only
''' shared objects are the project's default form instances, so a second click on the same item
''' reuses the window already open rather than creating another. One item ends the whole program,
''' and one opens a form outside the container.
''' </summary>
Public Class MDIParent1

    Private Sub MDIParent1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SalSchemeEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub EmpDetEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpDetEntryToolStripMenuItem.Click
        ' EmpForm is the project's default instance, so repeated clicks reuse the same window. If
        ' the user has closed it, the next access builds a fresh instance in its initial state.
        ' MdiParent is assigned before Show so the form first appears inside this container rather
        ' than as a top-level window.
        EmpForm.MdiParent = Me
        EmpForm.Show()
    End Sub

    Private Sub AttnAndSalaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttnAndSalaryToolStripMenuItem.Click
        AttForm.MdiParent = Me
        AttForm.Show()
    End Sub

    Private Sub FormT1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormT1ToolStripMenuItem.Click
        DetailAttForm.MdiParent = Me
        DetailAttForm.Show()
    End Sub

    Private Sub PFDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PFDetailsToolStripMenuItem.Click
        PFRepForm.MdiParent = Me
        PFRepForm.Show()
    End Sub

    Private Sub ESIDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESIDetailsToolStripMenuItem.Click
        ESIRepForm.MdiParent = Me
        ESIRepForm.Show()
    End Sub

    Private Sub MasterListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MasterListToolStripMenuItem.Click
        PTRepForm.MdiParent = Me
        PTRepForm.Show()
    End Sub

    Private Sub AditionalSalary1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AditionalSalary1ToolStripMenuItem.Click
        AddSal1Form.MdiParent = Me
        AddSal1Form.Show()
    End Sub

    Private Sub EmpEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The Handles clause wires this to ToolStripMenuItem1's Click, so this handler is the one that
    ''' opens the customer main form for that item.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        CustMainForm.MdiParent = Me
        CustMainForm.Show()
    End Sub

    Private Sub SalSchemeEntryToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalSchemeEntryToolStripMenuItem.Click
        SalSchemeForm.MdiParent = Me
        SalSchemeForm.Show()
    End Sub

    Private Sub BonusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BonusToolStripMenuItem.Click
        ' Going by the code, the Bonus item opens AdvAmtPaidForm. The bonus payslip and Form C
        ' report is opened by the BonusPayslipAndFormC item further down.
        AdvAmtPaidForm.MdiParent = Me
        AdvAmtPaidForm.Show()
    End Sub

    Private Sub ESIPeriodwiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESIPeriodwiseToolStripMenuItem.Click
        ESIPeriodwiseForm.MdiParent = Me
        ESIPeriodwiseForm.Show()
    End Sub

    Private Sub PFPeriodwiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PFPeriodwiseToolStripMenuItem.Click
        PFPeriodwiseForm.MdiParent = Me
        PFPeriodwiseForm.Show()
    End Sub

    Private Sub BonusPeriodwiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BonusPeriodwiseToolStripMenuItem.Click
        LBPeriodwiseForm.MdiParent = Me
        LBPeriodwiseForm.Show()
    End Sub

    Private Sub UnitWiseSalaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitWiseSalaryToolStripMenuItem.Click
        TotalSalForm.MdiParent = Me
        TotalSalForm.Show()
    End Sub

    Private Sub JoinAndLeftListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoinAndLeftListToolStripMenuItem.Click
        EmpJoinForm.MdiParent = Me
        EmpJoinForm.Show()
    End Sub

    Private Sub MasterListToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MasterListToolStripMenuItem1.Click
        ' MasterListToolStripMenuItem1 opens a different report form than
        ' MasterListToolStripMenuItem, which opens PTRepForm. Only the trailing 1 tells the two
        ' menu entries apart, so check which one a change is meant for.
        HDFCRepForm.MdiParent = Me
        HDFCRepForm.Show()
    End Sub

    Private Sub BonusPayslipAndFormCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BonusPayslipAndFormCToolStripMenuItem.Click
        BonusReportForm.MdiParent = Me
        BonusReportForm.Show()
    End Sub

    Private Sub SalESIPFSummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalESIPFSummaryToolStripMenuItem.Click
        SummaryReportForm.MdiParent = Me
        SummaryReportForm.Show()
    End Sub

    Private Sub ChangeEESNoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeEESNoToolStripMenuItem.Click
        ChangeEssNoForm.MdiParent = Me
        ChangeEssNoForm.Show()
    End Sub

    Private Sub NFHAmountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NFHAmountToolStripMenuItem.Click
        NFHForm.MdiParent = Me
        NFHForm.Show()
    End Sub

    Private Sub InsuranceAmtReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsuranceAmtReportToolStripMenuItem.Click
        InsPolicyRepForm.MdiParent = Me
        InsPolicyRepForm.Show()
    End Sub

    Private Sub EmpwiseSalaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpwiseSalaryToolStripMenuItem.Click
        EmpwiseSalRep.MdiParent = Me
        EmpwiseSalRep.Show()
    End Sub

    Private Sub EmpModificationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpModificationsToolStripMenuItem.Click
        ' The EmpModifications item opens EmpDetEntryForm, while the EmpDetEntry item opens
        ' EmpForm. Menu names and form names don't line up here, so follow the Handles clause
        ' rather than the name when changing an item.
        EmpDetEntryForm.MdiParent = Me
        EmpDetEntryForm.Show()
    End Sub

    ''' <summary>
    ''' End stops the process at once. Open child forms get no FormClosing or FormClosed events, so
    ''' any cleanup in those handlers does not run.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub

    Private Sub AditionalSalary2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AditionalSalary2ToolStripMenuItem.Click
        AddSal2Form.MdiParent = Me
        AddSal2Form.Show()
    End Sub

    Private Sub ZFormToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZFormToolStripMenuItem.Click
        ' No MdiParent is set, so this form opens as a separate top-level window outside the
        ' container, unlike every other form opened from this menu.
        zzTestForm.Show()
    End Sub
End Class
