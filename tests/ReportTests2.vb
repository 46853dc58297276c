Imports MiniExcelLibs
Imports PayrollMng

' Reports ▸ UnitWise Salary, Join and Left List, ESI/PF/Bonus Periodwise, Bonus Payslip and Form C,
' Sal, ESI, PF Summary, Empwise Salary and Master List, over salaries saved for Jan to Mar 2020 as
' Attn and Salary calculates them (rates: E1 Basic 10000, HRA 2000, bonus 833 a month, paid in
' March; E2 Basic 15000, HRA 3000, one extra OT day in January; E3 Basic 8000 and an additional
' sheet of 1000 in March).
Public Class ReportTests2
    Private Main As MDIParent1

    Public Sub New()
        FreshDatabase()
        Admin(TestDatabase, "insert into Customer (custNo, cName, uArea, otcaldays) values ('U1', 'North Mill', 'NORTH', '0'), ('U2', 'South Mill', 'SOUTH', '0');" &
            "insert into EmpMain (ESSNo, eName, fName, doj, dol, Unit, PFNo, ESINo, HDFCNo, ICICIRefNo, EsiHosp, eDes) values " &
            "('E1', 'Ram Kumar', 'Raja', '2020-01-10', null, 'U1', 'PF1', 'ESI1', 'AC1', 'R1', 'H1', 'Fitter')," &
            "('E2', 'Sita Devi', 'Mani', '2019-05-01', '2020-03-20', 'U1', 'PF2', 'ESI2', 'AC2', 'R2', 'H1', 'Helper')," &
            "('E3', 'John Paul', 'Paul', '2018-07-01', null, 'U2', 'PF3', 'ESI3', 'AC3', 'R3', 'H2', 'Guard');" &
            "insert into AttnSal (aMonth, EssNo, eName, Unit, salNo, wDays, exOtwdays, Basic, HRA, TotalE, PF, PFComp, ESI, ESIComp, PT, LWFAmt, TotalD, FinalSal, LBAmt, BonusPaidAmt, adOtAmt) values " &
            "('2020-01-01', 'E1', 'Ram Kumar', 'U1', 1, 31, 0, 10000, 2000, 12000, 1200, 1300, 90, 390, 0, 0, 1290, 10710, 833, 0, 0)," &
            "('2020-02-01', 'E1', 'Ram Kumar', 'U1', 1, 29, 0, 10000, 2000, 12000, 1200, 1300, 90, 390, 0, 0, 1290, 10710, 833, 0, 0)," &
            "('2020-03-01', 'E1', 'Ram Kumar', 'U1', 1, 20, 0, 6452, 1290, 9945, 774, 839, 58, 252, 0, 0, 832, 9113, 537, 2203, 0)," &
            "('2020-01-01', 'E2', 'Sita Devi', 'U1', 1, 31, 1, 15000, 3000, 18000, 1800, 1950, 135, 585, 200, 0, 2135, 15865, 0, 0, 581)," &
            "('2020-03-01', 'E2', 'Sita Devi', 'U1', 1, 31, 0, 15000, 3000, 18000, 1800, 1950, 135, 585, 200, 0, 2135, 15865, 0, 0, 0)," &
            "('2020-03-01', 'E3', 'John Paul', 'U2', 1, 31, 0, 8000, 0, 8000, 960, 1040, 60, 260, 0, 20, 1040, 6960, 666, 0, 0)," &
            "('2020-03-01', 'E3', 'John Paul', 'U2', 2, 0, 0, 0, 0, 1000, 0, 0, 0, 0, 0, 0, 0, 1000, 0, 0, 0)")
    End Sub

    ' Opens a window from Reports in the main window, as the user does.
    Private Function Open(Of T As Form)(ByVal item As String) As T
        Main = New MDIParent1
        Main.Show()
        For Each i As ToolStripItem In Main.ReportsToolStripMenuItem.DropDownItems
            If i.Text = item Then i.PerformClick()
        Next
        Return Main.MdiChildren.OfType(Of T).Single()
    End Function

    Private Shared Function Grid(ByVal g As DataGridView) As String()()
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(If(c.Value, "") & "")).ToArray()).ToArray()
    End Function

    Private Shared Function Page() As String
        Return IO.File.ReadAllText("htmlfile.htm")
    End Function

    ' The sheet's rows, each by column letter.
    Private Shared Function Sheet(ByVal name As String) As List(Of IDictionary(Of String, Object))
        Return MiniExcel.Query(AppDomain.CurrentDomain.BaseDirectory & name, useHeaderRow:=False).Cast(Of IDictionary(Of String, Object)).ToList()
    End Function

    Private Shared Function Cell(ByVal rows As List(Of IDictionary(Of String, Object)), ByVal address As String) As String
        Dim r As Integer = CInt(address.Substring(1)) - 1
        Return CStr(rows(r)(address.Substring(0, 1)) & "")
    End Function


    <Fact>
    Public Sub UnitWiseSalaryShowsEachUnitsGrossNetAndBonusThenPrintsAndExports()
        Dim f = Open(Of TotalSalForm)("UnitWise Salary")
        f.cmDate.Value = New Date(2020, 3, 1)
        f.butDisAll.PerformClick()
        Dim g = Grid(f.MSF)
        Assert.Equal({"U1", "27945", "24978", "2203"}, g(0))
        Assert.Equal({"U2", "9000", "7960", "0"}, g(1))
        Assert.Equal({"", "36945", "32938", "2203"}, g(2))
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        ' E2's OT day (581) is in the gross; net takes off its ESI share (4.36).
        Assert.Equal({"U1", "30581", "27152", "0"}, Grid(f.MSF)(0))
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td align=right>27152</td>", Page())
        f.ButExcel.PerformClick()
        Dim s = Sheet("PayrollExcelSheet.xlsx")
        Assert.Equal("U1", Cell(s, "A2"))
        Assert.Equal("27152", Cell(s, "C2"))
        Main.Close()
    End Sub
End Class
