Imports MiniExcelLibs
Imports PayrollMng

' Reports ▸ UnitWise Salary, Join and Left List, ESI/PF/Bonus Periodwise, Bonus Payslip and Form C,
' Sal, ESI, PF Summary, Empwise Salary and Master List, over salaries saved for Jan to Mar 2020 as
' Attn and Salary calculates them (rates: E1 Basic 10000, HRA 2000, bonus 833 a month, paid in
' March; E2 Basic 15000, HRA 3000, one extra OT day in January; E3 Basic 8000 and an additional
' sheet of 1000 in March). Employee entry saves every employee with a leaving date.
Public Class ReportsMenuTests
    ''' <summary>
    ''' The main window that Open creates and that each test closes at its end; a test that opens
    ''' two reports closes the first window before opening the second, because Open replaces this
    ''' field.
    ''' </summary>
    Private Main As MDIParent1

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so this seed runs again before every test; tests
    ''' that need more rows insert them on top of it.
    ''' </summary>
    Public Sub New()
        FreshDatabase()
        ' The leaving dates put E1's joining and E2's leaving inside Jan to Mar 2020, and E3's
        ' dates outside it. E1's bonus rows 833 + 833 + 537 add up to the 2203 paid as
        ' BonusPaidAmt in March. E2 has no February row, and January carries exOtwdays 1 and
        ' adOtAmt 581. E3's salNo 2 row holds only the additional 1000 in TotalE and FinalSal.
        Admin(TestDatabase, "insert into Customer (custNo, cName, uArea, otcaldays) values ('U1', 'North Mill', 'NORTH', '0'), ('U2', 'South Mill', 'SOUTH', '0');" &
            "insert into EmpMain (ESSNo, eName, fName, doj, dol, Unit, PFNo, ESINo, HDFCNo, ICICIRefNo, EsiHosp, eDes) values " &
            "('E1', 'Ram Kumar', 'Raja', '2020-01-10', '2020-05-05', 'U1', 'PF1', 'ESI1', 'AC1', 'R1', 'H1', 'Fitter')," &
            "('E2', 'Sita Devi', 'Mani', '2019-05-01', '2020-03-20', 'U1', 'PF2', 'ESI2', 'AC2', 'R2', 'H1', 'Helper')," &
            "('E3', 'John Paul', 'Paul', '2018-07-01', '2019-01-01', 'U2', 'PF3', 'ESI3', 'AC3', 'R3', 'H2', 'Guard');" &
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
        ' Shows a new main window on each call so the menu item opens its child there.
        Main = New MDIParent1
        Main.Show()
        ' Clicks every Reports item whose text matches exactly; if none matches, no child window
        ' opens and the Single below fails the test.
        For Each i As ToolStripItem In Main.ReportsToolStripMenuItem.DropDownItems
            If i.Text = item Then i.PerformClick()
        Next
        ' Single throws unless exactly one open child window is of type T, so a menu item that
        ' opens the wrong form, or none, fails here.
        Return Main.MdiChildren.OfType(Of T).Single()
    End Function

    ''' <summary>
    ''' Turns the grid into one string array per row; If(c.Value, "") maps Nothing to "", and &amp;
    ''' "" turns numbers into their text, so assertions compare strings such as "27945".
    ''' </summary>
    Private Shared Function Grid(ByVal g As DataGridView) As String()()
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(If(c.Value, "") & "")).ToArray()).ToArray()
    End Function

    ''' <summary>
    ''' Reads a cell by spreadsheet address from rows keyed by column letters: "AT7" trims to
    ''' letters "AT", then row number 7 picks rows(6) and key "AT"; an empty cell becomes "" through
    ''' &amp; "".
    ''' </summary>
    Private Shared Function Cell(ByVal rows As List(Of IDictionary(Of String, Object)), ByVal address As String) As String
        Dim letters As String = address.TrimEnd("0123456789".ToCharArray())
        Return CStr(rows(CInt(address.Substring(letters.Length)) - 1)(letters) & "")
    End Function


    <Fact>
    Public Sub UnitWiseSalaryShowsEachUnitsGrossNetAndBonusThenPrintsAndExports()
        Dim f = Open(Of TotalSalForm)("UnitWise Salary")
        ' For March, U1 gross is E1 9945 + E2 18000 = 27945 and net is 9113 + 15865 = 24978, with
        ' E1's bonus 2203. U2 gross and net include E3's additional 1000: 8000 + 1000 = 9000 and
        ' 6960 + 1000 = 7960.
        f.cmDate.Value = New Date(2020, 3, 1)
        f.butDisAll.PerformClick()
        Dim g = Grid(f.MSF)
        Assert.Equal({"U1", "27945", "24978", "2203"}, g(0))
        Assert.Equal({"U2", "9000", "7960", "0"}, g(1))
        Assert.Equal({"", "36945", "32938", "2203"}, g(2))
        f.cmDate.Value = New Date(2020, 1, 1)
        ' January gross is 12000 + 18000 + 581 = 30581. Net is 10710 + 15865 + 577 = 27152, where
        ' 577 is 581 less 4.36, rounded.
        f.butDisDetails.PerformClick()
        ' E2's OT day (581) is in the gross; net takes off its ESI share (4.36).
        Assert.Equal({"U1", "30581", "27152", "0"}, Grid(f.MSF)(0))
        ' The printed page is checked for the same January net as the grid.
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td align=right>27152</td>", Page())
        ' The export is read back from the file name this form writes; other reports write to
        ' differently named files.
        ExportTwice(f.ButExcel)
        Dim s = Sheet("PayrollExcelSheet.xlsx")
        ' The title and month stay above the headers and the units.
        Assert.Equal({"Unitwise Salary STATEMENT ", "Month  01/2020", "Unit", "Net Sal"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "A3"), Cell(s, "C3")})
        Assert.Equal("U1", Cell(s, "A4"))
        Assert.Equal("27152", Cell(s, "C4"))
        Main.Close()
    End Sub

    <Fact>
    Public Sub JoinAndLeftListShowTheEmployeesWhoJoinedOrLeftInTheRange()
        Dim f = Open(Of EmpJoinForm)("Join and Left List")
        ' Over Jan to Mar 2020, Details lists joiners and All lists leavers.
        f.FromDate.Value = New Date(2020, 1, 1)
        f.ToDate.Value = New Date(2020, 3, 31)
        f.butDisDetails.PerformClick()
        ' Only E1 joined in the range, so the next row is blank; dates show as dd/MMM/yyyy.
        Assert.Equal({"E1", "Ram Kumar", "Raja", "10/Jan/2020", "05/May/2020"}, Grid(f.MSF)(0))
        Assert.Equal("", Grid(f.MSF)(1)(0))
        f.butDisAll.PerformClick()
        ' Only E2 left in the range: E1 leaves in May and E3 left in 2019.
        Assert.Equal({"E2", "Sita Devi", "Mani", "01/May/2019", "20/Mar/2020"}, Grid(f.MSF)(0))
        Assert.Equal("", Grid(f.MSF)(1)(0))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ESIPeriodwiseShowsSixMonthsOfDaysWagesAndESIPerEmployee()
        Dim f = Open(Of ESIPeriodwiseForm)("ESI Periodwise")
        ' Leaving Combo2 with the area NORTH fills Combo1 with that area's units, here U1 alone.
        f.Combo2.Text = "NORTH"
        Leave(f.Combo2)
        Assert.Equal({"U1"}, f.Combo1.Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        ' Columns 0 to 2 hold the ESI number, unit and name, and each month takes three columns
        ' (days, wages, ESI), so the six month headers sit at columns 3, 6, 9, 12, 15 and 18.
        Assert.Equal({"Jan", "Feb", "Mar", "Apr", "May", "Jun"}, {3, 6, 9, 12, 15, 18}.Select(Function(c) f.MSF.Columns(c).HeaderText).ToArray())
        Dim g = Grid(f.MSF)
        ' The wages shown are TotalE: 12000, 12000 and 9945.
        Assert.Equal({"ESI1", "U1", "Ram Kumar", "31", "12000", "90", "29", "12000", "90", "20", "9945", "58"}, g(0).Take(12).ToArray())
        ' E2's OT day counts as wage, and its ESI share is not in the saved ESI.
        Assert.Equal({"ESI2", "U1", "Sita Devi", "31", "18581", "131", "", "", "", "31", "18000", "135"}, g(1).Take(12).ToArray())
        ' From column 25 come E1's period totals: days 31 + 29 + 20 = 80, wages 12000 + 12000 +
        ' 9945 = 33945, and ESI 90 + 90 + 58 = 238.
        Assert.Equal({"80", "33945", "238", "424"}, g(0).Skip(25).Take(4).ToArray())
        ' The unit total row adds E2's 31 + 31 days, 18581 + 18000 wages and 131 + 135 ESI to
        ' E1's: 142, 70526 and 504.
        Assert.Equal({"142", "70526", "504"}, g(2).Skip(25).Take(3).ToArray())
        f.butDisAll.PerformClick()
        g = Grid(f.MSF)
        ' E3 appears only when all units are shown. March shows 8000, so the salNo 2 additional
        ' sheet of 1000 is not counted as ESI wage, and the empty months stay blank.
        Assert.Equal({"ESI3", "U2", "John Paul", "", "", "", "", "", "", "31", "8000", "60"}, g(2).Take(12).ToArray())
        f.ButtonPrint.PerformClick()
        ' In print, an empty month shows as 0 rather than blank.
        Assert.Contains("<td align=left>ESI3</td><td  align=left>U2</td><td align=left>John Paul</td><td align=right>0</td>", Page())
        ExportTwice(f.ButExcel)
        Dim s = Sheet("PayrollExcelSheet.xlsx")
        Assert.Equal({"ESI Period STATEMENT ", "Month  01/2020", "ESI No"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "A3")})
        ' Headers sit in row 3 and employees from row 4, so E3 is in row 6. Months take three
        ' columns from D, which puts March wages in column K.
        Assert.Equal({"Jan", "ESI3", "8000"}, {Cell(s, "D3"), Cell(s, "A6"), Cell(s, "K6")})
        ' Six months from September end with February: E3, who worked only in March, gets no row,
        ' for one unit or all.
        f.cmDate.Value = New Date(2019, 9, 1)
        f.Combo1.Text = "U2"
        f.butDisDetails.PerformClick()
        ' With U2 picked, the grid starts with a blank row and lists no employee.
        Assert.Equal("", Grid(f.MSF)(0)(0))
        f.butDisAll.PerformClick()
        ' Across all units, E1 and E2 have January and February rows inside September to February,
        ' so both get rows.
        Assert.Equal({"ESI1", "ESI2", ""}, Grid(f.MSF).Take(3).Select(Function(r) r(0)).ToArray())
        Main.Close()
    End Sub

    ' 52 employees and the totals: 45 rows on the first page, 8 on the second, and a second print
    ' starts again from the first row.
    <Fact>
    Public Sub ESIAndPFPeriodwisePrintsGoOnToTheNextPageAfter45Rows()
        ' Adds 50 U1 employees with March rows only, X10 to X59, so U1 has 52 employees for both
        ' the ESI period from January and the PF year from March.
        Admin(TestDatabase, "insert into EmpMain (ESSNo, eName, Unit, PFNo, ESINo) select 'X' || g, 'Extra ' || g, 'U1', 'PFX' || g, 'ESIX' || g from generate_series(10, 59) g;" &
            "insert into AttnSal (aMonth, EssNo, eName, Unit, salNo, wDays, TotalE, PF, ESI) select '2020-03-01', 'X' || g, 'Extra ' || g, 'U1', 1, 30, 9000, 1080, 68 from generate_series(10, 59) g")
        Dim esi = Open(Of ESIPeriodwiseForm)("ESI Periodwise")
        esi.Combo1.Text = "U1"
        esi.cmDate.Value = New Date(2020, 1, 1)
        esi.butDisDetails.PerformClick()
        ' Printing twice from one document checks that the second print starts again from the
        ' first row and also needs 2 pages.
        Assert.Equal({2, 2}, {PrintedPages(esi.PrintDocument1), PrintedPages(esi.PrintDocument1)})
        Main.Close()
        Dim pf = Open(Of PFPeriodwiseForm)("PF Periodwise")
        pf.Combo1.Text = "U1"
        ' March is picked so that the PF year starts with the month holding all 52 rows.
        pf.cmDate.Value = New Date(2020, 3, 1)
        pf.butDisDetails.PerformClick()
        Assert.Equal({2, 2}, {PrintedPages(pf.PrintDocument1), PrintedPages(pf.PrintDocument1)})
        Main.Close()
    End Sub

    <Fact>
    Public Sub PFPeriodwiseShowsTheYearFromMarchOfDaysWagesAndPF()
        Dim f = Open(Of PFPeriodwiseForm)("PF Periodwise")
        ' The area ALL puts every unit into Combo1.
        f.Combo2.Text = "ALL"
        Leave(f.Combo2)
        Assert.Equal({"U1", "U2"}, f.Combo1.Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        ' Picking January 2020 still starts the year in March 2020. Twelve months of three columns
        ' run from column 3 to 38, so February's header is at column 36.
        Assert.Equal({"Mar", "Apr", "Feb"}, {3, 6, 36}.Select(Function(c) f.MSF.Columns(c).HeaderText).ToArray())
        Dim g = Grid(f.MSF)
        ' PF wages are Basic, not TotalE: E1's March is 6452, and January and February 2020 fall
        ' before this year, so they stay blank.
        Assert.Equal({"PF1", "U1", "Ram Kumar", "20", "6452", "774", "", "", ""}, g(0).Take(9).ToArray())
        ' Year totals start at column 45. The unit total row is 20 + 31 = 51 days, 6452 + 15000 =
        ' 21452 Basic, and 774 + 1800 = 2574 PF.
        Assert.Equal({"20", "6452", "774"}, g(0).Skip(45).Take(3).ToArray())
        Assert.Equal({"31", "15000", "1800"}, g(1).Skip(45).Take(3).ToArray())
        Assert.Equal({"51", "21452", "2574"}, g(2).Skip(45).Take(3).ToArray())
        f.butDisAll.PerformClick()
        ' Showing all units first raises a message warning that it is slow.
        Assert.Contains("This will take some time", Messages)
        g = Grid(f.MSF)
        Assert.Equal({"PF3", "U2", "John Paul", "31", "8000", "960"}, g(2).Take(6).ToArray())
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td align=left>PF3</td><td  align=left>U2</td><td align=left>John Paul</td><td align=right>31</td><td align=right>8000</td><td align=right>960</td>", Page())
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        Assert.Equal({"PF Period STATEMENT ", "Month  01/2020", "PF No"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "A3")})
        ' Column AT is index 45, the first year-total column, and row 7 is the total row under
        ' three employees: 20 + 31 + 31 = 82 days.
        Assert.Equal({"Mar", "PF3", "960", "82"}, {Cell(s, "D3"), Cell(s, "A6"), Cell(s, "F6"), Cell(s, "AT7")})
        ' A date later in the year still shows March to February, and those who worked then.
        f.cmDate.Value = New Date(2020, 6, 1)
        f.Combo1.Text = "U1"
        f.butDisDetails.PerformClick()
        Assert.Equal({"PF1", "U1", "Ram Kumar", "20"}, Grid(f.MSF)(0).Take(4).ToArray())
        Assert.Equal({"PF2", "U1", "Sita Devi", "31"}, Grid(f.MSF)(1).Take(4).ToArray())
        Main.Close()
    End Sub

    <Fact>
    Public Sub BonusPeriodwiseShowsSixMonthsOfDaysAndBonusOfThoseWithBonus()
        Dim f = Open(Of LBPeriodwiseForm)("Bonus Periodwise")
        ' SOUTH holds U2 alone; Combo1 is then set to U1 by hand anyway.
        f.Combo2.Text = "SOUTH"
        Leave(f.Combo2)
        Assert.Equal({"U2"}, f.Combo1.Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f.MSF)
        ' Each month shows days, LBAmt and a third value that follows exOtwdays. E1's March bonus
        ' is 537.
        Assert.Equal({"E1", "U1", "Ram Kumar", "31", "833", "0", "29", "833", "0", "20", "537", "0"}, g(0).Take(12).ToArray())
        Assert.Equal({"80", "2203", "0"}, g(0).Skip(25).Take(3).ToArray())
        ' Only E1 has any bonus in U1, so row 1 is already the total and E2 is left out.
        Assert.Equal({"80", "2203", "0"}, g(1).Skip(25).Take(3).ToArray())
        f.butDisAll.PerformClick()
        g = Grid(f.MSF)
        Assert.Equal({"E3", "U2", "John Paul", "", "", "", "", "", "", "31", "666", "0"}, g(1).Take(12).ToArray())
        ' Across all units, the totals are 80 + 31 = 111 days and 2203 + 666 = 2869 bonus.
        Assert.Equal({"111", "2869", "0"}, g(2).Skip(25).Take(3).ToArray())
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td align=right>31</td><td align=right>666</td>", Page())
        ExportTwice(f.ButExcel)
        ' This form exports to its own file name; E3 is the second employee, in row 5, and K is
        ' March's bonus column.
        Dim s = Sheet("reportExcelSheet.xlsx")
        ' The title and month lines stay above the month headers in row 3.
        Assert.Equal({"BONUS Period STATEMENT ", "Month  01/2020", "Jan", "E3", "666"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "D3"), Cell(s, "A5"), Cell(s, "K5")})
        Main.Close()
    End Sub

    <Fact>
    Public Sub BonusPeriodwiseListsWhoeverHasBonusInTheSixMonthsShown()
        ' Sita Devi's bonus of February counts though her January row has none, and February shows
        ' her monthly sheet, not the additional one saved before it; E4's bonus of July lies past
        ' the six months from January.
        Admin(TestDatabase, "insert into EmpMain (ESSNo, eName, Unit) values ('E4', 'Ravi Shankar', 'U1');" &
            "insert into AttnSal (aMonth, EssNo, eName, Unit, salNo, wDays, LBAmt) values " &
            "('2020-02-01', 'E2', 'Sita Devi', 'U1', 2, 3, 0), ('2020-02-01', 'E2', 'Sita Devi', 'U1', 1, 29, 700)," &
            "('2020-07-01', 'E4', 'Ravi Shankar', 'U1', 1, 31, 833)")
        Dim f = Open(Of LBPeriodwiseForm)("Bonus Periodwise")
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f.MSF)
        ' E2's third January value 1 is its saved exOtwdays, and it is carried into the total at
        ' column 27.
        Assert.Equal({"E2", "U1", "Sita Devi", "31", "0", "1", "29", "700", "0", "31", "0", "0"}, g(1).Take(12).ToArray())
        Assert.Equal({"80", "2203", "0"}, g(0).Skip(25).Take(3).ToArray())
        Assert.Equal({"91", "700", "1"}, g(1).Skip(25).Take(3).ToArray())
        Assert.DoesNotContain("E4", g.Select(Function(r) r(0)))
        f.butDisAll.PerformClick()
        g = Grid(f.MSF)
        ' Across all units, employees come in ESSNo order, and E2's February again shows the salNo
        ' 1 sheet: 29 days and 700.
        Assert.Equal({"E1", "E2", "E3"}, g.Take(3).Select(Function(r) r(0)).ToArray())
        Assert.Equal({"29", "700"}, g(1).Skip(6).Take(2).ToArray())
        Assert.DoesNotContain("E4", g.Select(Function(r) r(0)))
        Main.Close()
    End Sub

    <Fact>
    Public Sub BonusPayslipAndFormCShowTheBonusOfThePeriodAndItsBasic()
        Dim f = Open(Of BonusReportForm)("Bonus Payslip and Form C")
        f.Combo1.Text = "U1"
        f.FromDate.Value = New Date(2020, 1, 1)
        ' The period runs from January to March 2020 and takes in E1's 2203 paid in March.
        f.ToDate.Value = New Date(2020, 3, 1)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f.MSF)
        ' The basic is taken back from the bonus at 8.33%: 2203 * 100 / 8.33 = 26446.6.
        Assert.Equal({"E1", "Ram Kumar", "26447", "2203"}, g(0).Take(4).ToArray())
        ' E2 is listed in the unit with zero basic and bonus, since it has no bonus in the period.
        Assert.Equal({"E2", "Sita Devi", "0", "0"}, g(1).Take(4).ToArray())
        Assert.Equal({"", "Total", "26447", "2203"}, g(3).Take(4).ToArray())
        f.butDisAll.PerformClick()
        g = Grid(f.MSF)
        ' Columns are account, reference, ESSNo, name, unit, bonus, days and exOtwdays. E2's 62
        ' days are 31 for January plus 31 for March, and there is no February row.
        Assert.Equal({"AC1", "R1", "E1", "Ram Kumar", "U1", "2203", "80", "0"}, g(0))
        Assert.Equal({"AC2", "R2", "E2", "Sita Devi", "U1", "0", "62", "1"}, g(1))
        Assert.Equal({"AC3", "R3", "E3", "John Paul", "U2", "666", "31", "0"}, g(2))
        ' Total row: bonus 2203 + 0 + 666 = 2869, days 80 + 62 + 31 = 173, and the single extra OT
        ' day.
        Assert.Equal({"Total", "2869", "173", "1"}, g(4).Skip(2).Take(1).Concat(g(4).Skip(5)).ToArray())
        f.ButtonSummary.PerformClick()
        g = Grid(f.MSF)
        Assert.Equal({"U1", "26447", "2203"}, g(0))
        ' U2's basic is taken back the same way: 666 * 100 / 8.33 = 7995.2, which rounds to 7995;
        ' the total basic is 26447 + 7995 = 34442.
        Assert.Equal({"U2", "7995", "666"}, g(1))
        Assert.Equal({"Total", "34442", "2869"}, g(3))
        ' The date picked here is printed as the last Form C column, 10/Apr/2020.
        f.DateTimePicker1.Value = New Date(2020, 4, 10)
        f.butDisCForm.PerformClick()
        g = Grid(f.MSF)
        Assert.Equal({"E1", "Ram Kumar", "", "Yes", "", "80", "26447", "2203", "0", "0", "0", "0", "0", "2203", "2203", "10/Apr/2020"}, g(0).Take(16).ToArray())
        ' Column 14 of the total row sums the bonus paid.
        Assert.Equal("2203", g(3)(14))
        f.butDisCFormPrint.PerformClick()
        Assert.Contains("<td  align=right>2203</td><td  align=right>2203</td><td  align=right>10/Apr/2020</td>", Page())
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        ' The title and month lines stay above the headers in row 3.
        Assert.Equal({"Bonus STATEMENT ", "Month  01/2020", "E1", "Sita Devi", "2203"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "A4"), Cell(s, "B5"), Cell(s, "O7")})
        Main.Close()
    End Sub

    <Fact>
    Public Sub BonusPrintShowsEachViewUnderItsOwnHeadings()
        Dim f = Open(Of BonusReportForm)("Bonus Payslip and Form C")
        ' Raises Click through Control.OnClick by reflection, because Button.PerformClick raises
        ' Click only when the button can be selected, that is, visible and enabled.
        Dim print = Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ButtonPrint, {EventArgs.Empty})
        f.Combo1.Text = "U1"
        f.FromDate.Value = New Date(2020, 1, 1)
        f.ToDate.Value = New Date(2020, 3, 1)
        f.butDisDetails.PerformClick()
        print()
        Dim html As String = Page()
        Assert.Contains("Bonus STATEMENT", html)
        ' Print reuses one set of HTML columns for each view and relabels the headings, so each
        ' view is checked for its own headings and row cells.
        Assert.Contains("<td width=12% align=center>ESS No</td><td  width=10% align=center>Name</td><td colspan=3 align=center>Basic</td><td width=5% align=center>Bonus</td>", html)
        Assert.Contains("<td width=15% align=left>E1</td><td  align=left>Ram Kumar</td><td colspan=3  align=left>26447</td><td align=right>2203</td>", html)
        f.butDisAll.PerformClick()
        print()
        html = Page()
        Assert.Contains("<td width=12% align=center>A/c No</td><td  width=10% align=center>RefNo</td><td colspan=3 align=center>EssNo</td><td width=5% align=center>Name</td><td width=10% align=center>Unit</td><td width=10% align=center>Bonus</td>", html)
        Assert.Contains("<td width=15% align=left>AC1</td><td  align=left>R1</td><td colspan=3  align=left>E1</td><td align=right>Ram Kumar</td><td align=right>U1</td><td  align=right>2203</td>", html)
        f.ButtonSummary.PerformClick()
        print()
        html = Page()
        Assert.Contains("<td width=12% align=center>Unit</td><td  width=10% align=center>Amount</td><td colspan=3 align=center>Bonus</td><td width=5% align=center></td>", html)
        ' The Summary fills only three of the printed cells; the remaining ones print empty.
        Assert.Contains("<td width=15% align=left>U2</td><td  align=left>7995</td><td colspan=3  align=left>666</td><td align=right></td><td align=right></td><td  align=right></td>", html)
        f.butDisCForm.PerformClick()
        print()
        ' Form C's print puts Yes in the fourth column, after an empty third.
        Assert.Contains("<td colspan=3  align=left></td><td align=right>Yes</td>", Page())
        Main.Close()
    End Sub

    <Fact>
    Public Sub BonusPrintDocumentRunsOnToASecondPageAfterFortyFiveRows()
        ' Adds 50 January bonus rows F10 to F59 to U1 in AttnSal only, which gives 52 detail rows
        ' with E1 and E2.
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit, salNo, wDays, LBAmt) select '2020-01-01', 'F' || n, 'Worker ' || n, 'U1', 1, 31, 833 from generate_series(10, 59) n")
        Dim f = Open(Of BonusReportForm)("Bonus Payslip and Form C")
        f.Combo1.Text = "U1"
        f.FromDate.Value = New Date(2020, 1, 1)
        f.ToDate.Value = New Date(2020, 3, 1)
        f.butDisDetails.PerformClick()
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        ' The Summary's three columns print on one page.
        f.ButtonSummary.PerformClick()
        ' The Summary grid has one row per unit plus its total, which fits on one page.
        Assert.Equal(1, PrintedPages(f.PrintDocument1))
        Main.Close()
    End Sub

    <Fact>
    Public Sub SummaryShowsTheMonthsSalaryESIPFPTBonusAdditionalSalaryAndLWF()
        Dim f = Open(Of SummaryReportForm)("Sal, ESI, PF Summary")
        f.cmDate.Value = New Date(2020, 3, 1)
        f.butDisDetails.PerformClick()
        ' The net per unit equals UnitWise Salary for March: 24978 + 7960 = 32938.
        Assert.Equal({"U1", "24978", "U2", "7960", "", "32938"}, Grid(f.MSF).Take(3).SelectMany(Function(r) r.Take(2)).ToArray())
        f.butDisESI.PerformClick()
        ' U1's ESI is 58 + 135 = 193 and its employer share is 252 + 585 = 837, together 1030. The
        ' total row adds U2's 60 and 260, giving 253, 1097 and 1350.
        Assert.Equal({"U1", "27945", "193", "837", "1030", "0", "0", ""}, Grid(f.MSF)(0))
        Assert.Equal({"", "36945", "253", "1097", "1350", "0", "0", ""}, Grid(f.MSF)(2))
        ' ButtonPrint has to be visible for PerformClick to raise Click.
        f.ButtonPrint.Visible = True
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td  align=center>Total</td><td  align=center>WA</td><td  align=center>Wage1</td>", Page())
        Assert.Contains("<tr> <td align=left>U1</td><td  align=RIGHT>27945</td><td align=right>193</td><td align=right>837</td><td align=right>1030</td><td align=right>0</td><td align=right>0</td><td align=right></td> </tr>", Page())
        f.butDisPF.PerformClick()
        ' PF wages are Basic: 6452 + 15000 = 21452. PF is 2574 and PFComp is 839 + 1950 = 2789,
        ' together 5363, with gross 27945 last. The total row adds U2's 8000, 960 and 1040.
        Assert.Equal({"U1", "21452", "2574", "2789", "5363", "27945"}, Grid(f.MSF)(0))
        Assert.Equal({"", "29452", "3534", "3829", "7363", "36945"}, Grid(f.MSF)(2))
        f.butDisPT.PerformClick()
        ' Only E2's March row carries PT, 200.
        Assert.Equal({"U1", "200", "U2", "0", "", "200"}, Grid(f.MSF).Take(3).SelectMany(Function(r) r).ToArray())
        f.ButtonPrint.PerformClick()
        Assert.Contains("<tr> <td align=left>U1</td><td  align=RIGHT>200</td> </tr>", Page())
        f.butDisLeaveBonusAdv.PerformClick()
        ' Bonus is March's LBAmt: E1's 537 and E3's 666, a total of 1203.
        Assert.Equal({"U1", "537", "U2", "666", "", "1203"}, Grid(f.MSF).Take(3).SelectMany(Function(r) r).ToArray())
        f.butDisAddSal.PerformClick()
        ' Additional salary lists only salNo 2 rows, here E3's 1000, followed by its total row.
        Assert.Equal({"AC3", "E3", "John Paul", "U2", "1000", "1000"}, Grid(f.MSF)(0))
        Assert.Equal({"", "", "", "", "1000", "1000"}, Grid(f.MSF)(1))
        f.butDisLWF.PerformClick()
        ' LWF lists only employees with LWFAmt, here E3's 20.
        Assert.Equal({"E3", "John Paul", "U2", "20"}, Grid(f.MSF)(0))
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        ' The export takes the view shown last, LWF: E3 in row 4 and the total 20 in row 5.
        Assert.Equal({"Unitwise Salary STATEMENT ", "Month  03/2020", "EssNo", "E3", "20", "20"}, {Cell(s, "A1"), Cell(s, "A2"), Cell(s, "A3"), Cell(s, "A4"), Cell(s, "D4"), Cell(s, "D5")})
        Main.Close()
    End Sub

    <Fact>
    Public Sub EmpwiseSalaryShowsTheEmployeesMonthsAndTotals()
        Dim f = Open(Of EmpwiseSalRep)("Empwise Salary")
        ' The employee is picked by ESSNo in Text0, not from a unit list.
        f.Text0.Text = "E1"
        f.FromDate.Value = New Date(2020, 1, 1)
        f.ToDate.Value = New Date(2020, 3, 31)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f.MSF)
        Assert.Equal({"E1", "Ram Kumar", "U1", "Jan/2020", "12000", "1200", "90", "0", "0", "1290", "10710"}, g(0))
        Assert.Equal({"E1", "Ram Kumar", "U1", "Mar/2020", "9945", "774", "58", "0", "0", "832", "9113"}, g(2))
        ' The total row sums each column: 12000 + 12000 + 9945 = 33945, 1290 + 1290 + 832 = 3412
        ' and 10710 + 10710 + 9113 = 30533.
        Assert.Equal({"", "", "Total", "", "33945", "3174", "238", "0", "0", "3412", "30533"}, g(4))
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        ' Here the headers sit in row 2, so Jan is row 3, Feb row 4, and the total lands in row 7.
        Assert.Equal({"Unitwise Salary STATEMENT ", "Month", "Feb/2020", "30533"}, {Cell(s, "A1"), Cell(s, "D2"), Cell(s, "D4"), Cell(s, "K7")})
        Main.Close()
    End Sub

    <Fact>
    Public Sub MasterListShowsEachEmployeesAccountSalaryBonusAndArrears()
        Dim f = Open(Of HDFCRepForm)("Master List")
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 3, 1)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f.MSF)
        ' E1's salary column is FinalSal less the bonus paid: 9113 - 2203 = 6910, with the bonus
        ' in its own column and the row total back at 9113.
        Assert.Equal({"AC1", "R1", "E1", "Ram Kumar", "U1", "6910", "2203", "0", "9113", ""}, g(0))
        ' U1 totals: 6910 + 15865 = 22775, and net 24978 as in UnitWise Salary for March.
        Assert.Equal({"", "", "Total", "", "", "22775", "2203", "0", "24978", ""}, g(3))
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisAll.PerformClick()
        g = Grid(f.MSF)
        ' E2's OT day is paid as arrears, less its ESI share: 581 - 4.36.
        Assert.Equal({"AC2", "R2", "E2", "Sita Devi", "U1", "15865", "0", "577", "16442", ""}, g(1))
        ' The January total matches UnitWise Salary's net: 10710 + 15865 + 577 = 27152.
        Assert.Equal({"", "", "Total", "", "", "26575", "0", "577", "27152", ""}, g(3))
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td  align=left>E2</td><td  align=left>Sita Devi</td><td align=right>15865</td>", Page())
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        ' The arrears heading is matched as the form spells it; row 5 is E2 and row 7 the total.
        Assert.Equal({"Bank STATEMENT ", "Arriars", "AC2", "577", "27152"}, {Cell(s, "A1"), Cell(s, "H3"), Cell(s, "A5"), Cell(s, "H5"), Cell(s, "I7")})
        Main.Close()
    End Sub

    ' The print document draws 45 rows a page and goes on to the next, Print before it or not.
    <Fact>
    Public Sub MasterListPrintDocumentGoesOnToTheNextPage()
        ' Adds 50 January rows X01 to X50 in AttnSal, which gives 52 U1 rows with E1 and E2.
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit, salNo, wDays, FinalSal) select '2020-01-01', 'X' || lpad(n::text, 2, '0'), 'Name ' || n, 'U1', 1, 31, 9000 from generate_series(1, 50) n")
        Dim f = Open(Of HDFCRepForm)("Master List")
        f.Combo1.Text = "U1"
        f.cmDate.Value = New Date(2020, 1, 1)
        f.butDisDetails.PerformClick()
        ' The page count is checked once before any Print click and once after one.
        For Each print As Boolean In {False, True}
            If print Then f.ButtonPrint.PerformClick()
            Assert.Equal(2, PrintedPages(f.PrintDocument1))
        Next
        Main.Close()
    End Sub

    <Fact>
    Public Sub PeriodsRunOnOverTheYearsEnd()
        Dim esi = Open(Of ESIPeriodwiseForm)("ESI Periodwise")
        esi.Combo1.Text = "U1"
        esi.cmDate.Value = New Date(2019, 11, 1)
        esi.butDisDetails.PerformClick()
        ' A November start runs over the year's end: November to April.
        Assert.Equal({"Nov", "Dec", "Jan", "Feb", "Mar", "Apr"}, {3, 6, 9, 12, 15, 18}.Select(Function(c) esi.MSF.Columns(c).HeaderText).ToArray())
        ' E1 has no rows in November or December, so the first six cells are blank and January
        ' shows 31, 12000, 90.
        Assert.Equal({"", "", "", "", "", "", "31", "12000", "90"}, Grid(esi.MSF)(0).Skip(3).Take(9).ToArray())
        Main.Close()
        ' The PF year runs from March of the picked year to February.
        Dim pf = Open(Of PFPeriodwiseForm)("PF Periodwise")
        pf.Combo1.Text = "U1"
        pf.cmDate.Value = New Date(2019, 3, 1)
        pf.butDisDetails.PerformClick()
        ' A March 2019 start gives March 2019 to February 2020, so December, January and February
        ' sit at columns 30, 33 and 36.
        Assert.Equal({"Dec", "Jan", "Feb"}, {30, 33, 36}.Select(Function(c) pf.MSF.Columns(c).HeaderText).ToArray())
        Assert.Equal({"", "", "", "31", "10000", "1200", "29", "10000", "1200"}, Grid(pf.MSF)(0).Skip(30).Take(9).ToArray())
        ' The year totals hold only E1's January and February: 31 + 29 = 60 days, 20000 Basic and
        ' 2400 PF.
        Assert.Equal({"60", "20000", "2400"}, Grid(pf.MSF)(0).Skip(45).Take(3).ToArray())
        Main.Close()
        Dim lb = Open(Of LBPeriodwiseForm)("Bonus Periodwise")
        lb.Combo1.Text = "U1"
        lb.cmDate.Value = New Date(2019, 12, 1)
        lb.butDisDetails.PerformClick()
        ' A December 2019 start shows December first and January 2020 next.
        Assert.Equal({"Dec", "Jan"}, {3, 6}.Select(Function(c) lb.MSF.Columns(c).HeaderText).ToArray())
        Assert.Equal({"", "", "", "31", "833", "0"}, Grid(lb.MSF)(0).Skip(3).Take(6).ToArray())
        Main.Close()
    End Sub
End Class
