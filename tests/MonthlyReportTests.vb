Imports System.Reflection
Imports MiniExcelLibs
Imports PayrollMng

' Form T1 and the monthly PF, ESI, PT, Bonus, Insurance and NFH reports, read from salaries saved
' as the salary windows save them: March 2021 for units U1 (area North) and U2 (South), and
' February 2021 for one employee.
Public Class MonthlyReportTests
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts from a fresh
    ''' database holding these rows. E1 and E2 work in U1 and E3 in U2. Only E1 has a February row,
    ''' which the NFH test relies on to sum over a date range.
    ''' </summary>
    Public Sub New()
        FreshDatabase()
        ' The uArea values are what the area box filters on: North lists only U1 and South only
        ' U2.
        Admin(TestDatabase, "insert into Customer(custNo, cName, uArea) values ('U1', 'Unit One', 'North'), ('U2', 'Unit Two', 'South')")
        ' E2 has InsAmt 0 and no policy number, so the insurance report leaves E2 out of U1's
        ' list.
        Admin(TestDatabase, "insert into EmpMain(ESSNo, eName, fName, dob, doj, Basic, BonusAmt, PFNo, ESINo, HDFCNo, Unit, eDes, Active, ICICIRefNo, Gender, InsAmt, PolicyNo, NewPFNo) values " &
              "('E1', 'Ram Kumar', 'Sita Ram', '', '2020-01-01', 10000, 833, 'PF1', 'ESI1', 'AC1', 'U1', 'Guard', 'YES', 'R1', 'M', 100, 'POL1', 'UAN1'), " &
              "('E2', 'Anil Das', 'Mohan Das', '', '2020-02-01', 10000, 833, 'PF2', 'ESI2', 'AC2', 'U1', 'Helper', 'YES', 'R2', 'M', 0, '', 'UAN2'), " &
              "('E3', 'Lata Devi', 'Hari Lal', '', '2020-03-01', 8000, 667, 'PF3', 'ESI3', 'AC3', 'U2', 'Sweeper', 'YES', 'R3', 'F', 50, 'POL3', 'UAN3')")
        ' E2 worked 15.5 days with PT 0, so the PT report lists only E1 in U1. E1's NFHAmt is 300
        ' in February and 350 in March, so February to March gives 650.
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo, Basic, TotalE, PF, PFComp, ESI, ESIComp, PT, TotalD, FinalSal, LBAmt, NFHAmt, InsAmt) values " &
              "('2021-03-01', 'E1', 'Ram Kumar', 'U1', 31, 1, 10000, 10000, 1200, 1300, 75, 325, 200, 1575, 8425, 833, 350, 100), " &
              "('2021-03-01', 'E2', 'Anil Das', 'U1', 15.5, 1, 5000, 5000, 600, 650, 37.5, 162.5, 0, 637.5, 4362.5, 417, 0, 0), " &
              "('2021-03-01', 'E3', 'Lata Devi', 'U2', 20, 1, 8000, 8000, 960, 1040, 60, 260, 150, 1220, 6780, 667, 280, 50), " &
              "('2021-02-01', 'E1', 'Ram Kumar', 'U1', 28, 1, 10000, 10000, 1200, 1300, 75, 325, 200, 1575, 8425, 833, 300, 100)")
    End Sub

    ' Shows form f for March 2021 and unit, as the user picks them.
    Private Shared Function Opened(Of T As Form)(ByVal f As T, ByVal unit As String) As T
        ' Show runs the form's Load before the month and unit are set, so whatever Load fills in
        ' is then replaced by the test's own choice.
        f.Show()
        ' Find with True searches nested containers, and (0) takes the first match. A missing
        ' control throws here rather than letting the test pass silently.
        CType(f.Controls.Find("cmDate", True)(0), DateTimePicker).Value = New Date(2021, 3, 1)
        f.Controls.Find("Combo1", True)(0).Text = unit
        Return f
    End Function

    ''' <summary>
    ''' Each grid row becomes an array of cell texts, and empty cells read as "". Rows keep their
    ''' display order, so a unit's employees come first, then a blank row, then Total; with two
    ''' employees that puts Total at index 3.
    ''' </summary>
    Private Shared Function Grid(ByVal f As Form) As List(Of String())
        Dim msf As DataGridView = f.Controls.Find("MSF", True)(0)
        Return msf.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(If(c.Value, "") & "")).ToArray()).ToList()
    End Function

    ' The units listed after the area is chosen and left.
    Private Shared Function Units(ByVal f As Form, ByVal area As String) As String()
        ' The area goes into Combo2 and Leave triggers the leave handling that refills Combo1 with
        ' the units of that area. The items are then read back as text.
        Dim c As Control = f.Controls.Find("Combo2", True)(0)
        c.Text = area
        Leave(c)
        Return CType(f.Controls.Find("Combo1", True)(0), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub PFDetailsDisplayWorksBasicBackFromTheEmployeeShare()
        ' Worked back from the employee share of 12%: 1200 / 0.12 = 10000 for E1 and 600 / 0.12 =
        ' 5000 for E2, shown in the ninth column. The PF and company share sum to 1200 + 1300 =
        ' 2500.
        Dim f = Opened(New PFRepForm, "U1")
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        Assert.Equal({"PF1", "E1", "Ram Kumar", "31", "10000", "1200", "1300", "2500", "10000"}, g(0).Take(9).ToArray())
        Assert.Equal("UAN1", g(0)(10))
        Assert.Equal({"PF2", "E2", "Anil Das", "15.5", "5000", "600", "650", "1250", "5000"}, g(1).Take(9).ToArray())
        ' Skip(2).Take(7) covers columns 2 to 8 of the Total row: the label, an empty days cell,
        ' wages 15000, PF 1800, company share 1950, their sum 3750 and the worked-back basic
        ' 15000.
        Assert.Equal({"Total", "", "15000", "1800", "1950", "3750", "15000"}, g(3).Skip(2).Take(7).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub PFDetailsPrintWritesThePageAndOpensIt()
        Dim f = Opened(New PFRepForm, "U1")
        f.butDisDetails.PerformClick()
        ' Deleting the page first means a page left over from an earlier test cannot satisfy the
        ' checks below.
        IO.File.Delete("htmlfile.htm")
        f.ButtonPrint.PerformClick()
        Dim html As String = Page()
        Assert.Contains("PF MONTHLY STATEMENT", html)
        Assert.Contains("Month  03/2021", html)
        Assert.Contains("<tr> <td width=15% align=left>PF1</td><td  align=left>E1</td><td  align=left>Ram Kumar</td><td align=right>31</td><td align=right>10000</td><td  align=right>1200</td><td  align=right>1300</td><td  align=right>2500</td></tr>", html)
        ' In the printed totals row the days column shows 0, while the grid leaves that cell
        ' empty.
        Assert.Contains("<td  align=left>Total</td><td align=right>0</td><td align=right>15000</td>", html)
        ' The print must finish without raising any message.
        Assert.Empty(Messages)
        f.Close()
    End Sub

    <Fact>
    Public Sub PFDetailsAreaRefillsUnitsAndDisAllListsEveryUnit()
        ' The form opens with no unit, so the unit list depends only on the area chosen through
        ' Units.
        Dim f = Opened(New PFRepForm, "")
        Assert.Equal({"U2"}, Units(f, "South"))
        Assert.Equal({"U1", "U2"}, Units(f, "ALL"))
        ' This changes E3 after the form opened, so the values show that All reads the table at
        ' click time. E3's wages become 8000 + 500 + 200 = 8700, since DaVda and Conv add to the
        ' wages column.
        Admin(TestDatabase, "update AttnSal set DaVda = 500, Conv = 200, FinalSal = 0 where EssNo = 'E3'")
        f.butDisAll.PerformClick()
        Dim g = Grid(f)
        Assert.Equal({"E1", "E2", "E3"}, g.Take(3).Select(Function(r) r(1)).ToArray())
        Assert.Equal({"U1", "U1", "U2"}, g.Take(3).Select(Function(r) r(9)).ToArray())
        Assert.Equal("8700", g(2)(4))
        ' With three employees, Total sits at index 4. Wages are 10000 + 5000 + 8700 = 23700, PF
        ' is 1200 + 600 + 960 = 2760 and company share is 1300 + 650 + 1040 = 2990. The last cell,
        ' 23000, works the basic back from PF, so E3 counts as 960 / 0.12 = 8000 and not 8700.
        Assert.Equal({"Total", "", "23700", "2760", "2990", "5750", "23000"}, g(4).Skip(2).Take(7).ToArray())
        f.Combo1.Text = "U2"
        f.butDisDetails.PerformClick()
        ' With U2's single employee, Total lands at index 1. This also shows that Details replaced
        ' the All grid rather than adding to it.
        Assert.Equal("Total", Grid(f)(1)(2))
        f.Close()
    End Sub

    <Fact>
    Public Sub PFDetailsExcelHoldsTheGrid()
        Dim f = Opened(New PFRepForm, "U1")
        f.butDisDetails.PerformClick()
        ExportTwice(f.ButExcel)
        ' MiniExcel reads each row as keys by column letter. Row 0 is the title, 1 the month and 2
        ' the headers, so employees start at row 3 and Total lands at row 6, after a blank row.
        Dim s = Sheet("eagleExcelSheet.xlsx")
        Assert.Equal({"PF STATEMENT ", "Month  03/2021", "PF No"}, s.Take(3).Select(Function(r) CStr(r("A"))).ToArray())
        Assert.Equal("UAN No", s(2)("K"))
        Assert.Equal("E1", s(3)("B"))
        Assert.Equal(10000.0, CDbl(s(3)("E")))
        Assert.Equal("Total", s(6)("C"))
        Assert.Equal(1800.0, CDbl(s(6)("F")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ESIDetailsDisplayPrintAndExcel()
        Dim f = Opened(New ESIRepForm, "U1")
        Assert.Equal({"U1"}, Units(f, "North"))
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        Assert.Equal({"ESI1", "E1", "Ram Kumar", "31", "10000", "75", "325", "400"}, g(0).Take(8).ToArray())
        ' Half amounts round to even: E2's 37.5 shows as 38 and 162.5 as 162. Totals add the shown
        ' figures, so 75 + 38 = 113, 325 + 162 = 487 and 400 + 200 = 600.
        Assert.Equal({"ESI2", "E2", "Anil Das", "15.5", "5000", "38", "162", "200"}, g(1).Take(8).ToArray())
        Assert.Equal({"Total", "", "15000", "113", "487", "600"}, g(3).Skip(2).Take(6).ToArray())
        f.ButtonPrint.PerformClick()
        Assert.Contains("ESI MONTHLY STATEMENT", Page())
        ' Days also round to even in the printed page, so 15.5 prints as 16.
        Assert.Contains("<td  align=left>E2</td><td  align=left>Anil Das</td><td align=right>16</td><td align=right>5000</td><td  align=right>38</td>", Page())
        ExportTwice(f.ButExcel)
        Dim s = Sheet("contosoExcelSheet.xlsx")
        ' The title and month stay above the headers and rows.
        Assert.Equal({"ESI STATEMENT ", "Month  03/2021", "ESI No"}, s.Take(3).Select(Function(r) CStr(r("A"))).ToArray())
        Assert.Equal("ESI1", s(3)("A"))
        Assert.Equal(75.0, CDbl(s(3)("F")))
        f.butDisAll.PerformClick()
        ' All lists every unit's employees and then a blank row before the totals.
        Assert.Equal({"E1", "E2", "E3", ""}, Grid(f).Take(4).Select(Function(r) r(1)).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ESIDetailsAddOvertimeAndLeaveOutWashingFromTheWages()
        ' The figures work out as wages 10000 + 1000 overtime − 200 − 100 = 10700. ESI becomes 75
        ' + 7.5 = 82.5, shown as 82, and company share 325 + 32.5 = 357.5, shown as 358, both
        ' rounded to even, with 82 + 358 = 440.
        Admin(TestDatabase, "update AttnSal set WashingAllowance = 200, WashingWage = 100, adOtAmt = 1000 where EssNo = 'E1'")
        Dim f = Opened(New ESIRepForm, "U1")
        f.butDisDetails.PerformClick()
        Assert.Equal({"10700", "82", "358", "440"}, Grid(f)(0).Skip(4).Take(4).ToArray())
        ' Column 11 is the saved TotalE, before the washing amounts and overtime.
        Assert.Equal({"10000", "200", "0", "1000"}, Grid(f)(0).Skip(11).Take(4).ToArray())
        f.butDisAll.PerformClick()
        ' The All display must carry the same raw columns as the Details display.
        Assert.Equal({"10000", "200", "0", "1000"}, Grid(f)(0).Skip(11).Take(4).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ESIDetailsPrintGoesOnToTheNextPageAfter45Rows()
        ' The extra rows set only the ESI columns, and their other amounts stay at the table
        ' defaults. Together with E1 and E2 that gives 52 U1 employees.
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo, TotalE, ESI, ESIComp) select '2021-03-01', 'X' || g, 'Extra ' || g, 'U1', 30, 1, 9000, 68, 293 from generate_series(10, 59) g")
        Dim f = Opened(New ESIRepForm, "U1")
        f.butDisDetails.PerformClick()
        ' 52 employees, a blank row and the totals: 45 rows on the first page, 9 on the second,
        ' and a second print starts again from the first row.
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        f.Close()
    End Sub

    <Fact>
    Public Sub PTDetailsListsOnlyPTPayersWithTotals()
        Dim f = Opened(New PTRepForm, "U1")
        Assert.Equal({"U1"}, Units(f, "North"))
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        ' The PT number column is empty, and the wages shown are FinalSal (8425), not the basic.
        Assert.Equal({"", "E1", "Ram Kumar", "31", "8425", "200"}, g(0).Take(6).ToArray())
        ' One payer gives E1, then a blank row, then Total at index 2.
        Assert.Equal({"", "", "Total", "", "8425", "200"}, g(2).Take(6).ToArray())
        f.ButtonPrint.PerformClick()
        Assert.Contains("PT MONTHLY STATEMENT", Page())
        Assert.Contains("<td colspan=3  align=left>Ram Kumar</td><td align=right>31</td><td align=right>8425</td><td  align=right>200</td>", Page())
        ExportTwice(f.ButExcel)
        Assert.Equal({"PT STATEMENT ", "Month  03/2021", "PT No"}, Sheet("ReportExcelSheet.xlsx").Take(3).Select(Function(r) CStr(r("A"))).ToArray())
        Assert.Equal(200.0, CDbl(Sheet("ReportExcelSheet.xlsx")(3)("F")))
        f.butDisAll.PerformClick()
        g = Grid(f)
        Assert.Equal({"E1", "E3", ""}, g.Take(3).Select(Function(r) r(1)).ToArray())
        ' The All totals add both units: 8425 + 6780 = 15205 in wages and 200 + 150 = 350 in PT.
        ' E2's zero PT keeps E2 off the list.
        Assert.Equal({"Total", "", "15205", "350"}, g(3).Skip(2).Take(4).ToArray())
        f.Close()
    End Sub

    ' The print document draws 45 rows a page and goes on to the next page, whether or not Print
    ' or Excel ran before, and a second print starts again at the first row.
    <Fact>
    Public Sub PTDetailsPrintDocumentGoesOnToTheNextPage()
        ' lpad gives X01 to X50, so the 50 extra payers join E1 in U1 and the list runs well past
        ' 45 rows.
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo, FinalSal, PT) select '2021-03-01', 'X' || lpad(n::text, 2, '0'), 'Name ' || n, 'U1', 30, 1, 9000, 200 from generate_series(1, 50) n")
        Dim f = Opened(New PTRepForm, "U1")
        f.butDisDetails.PerformClick()
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        ExportTwice(f.ButExcel)
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        f.Close()
    End Sub

    <Fact>
    Public Sub BonusDisplayListsTheMonthsBonusWithTotal()
        Dim f = Opened(New AdvAmtPaidForm, "U1")
        Assert.Equal({"U1"}, Units(f, "North"))
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        ' Columns are serial number, ESS number, name, unit, the EmpMain BonusAmt, days, the
        ' month's saved LBAmt, an empty cell, account number and reference.
        Assert.Equal({"1", "E1", "Ram Kumar", "U1", "833", "31", "833", "", "AC1", "R1"}, g(0))
        ' E2's 15.5 days shows as 16 (rounded to even). The 417 that was paid differs from E2's
        ' BonusAmt of 833.
        Assert.Equal({"2", "E2", "Anil Das", "U1", "833", "16", "417", "", "AC2", "R2"}, g(1))
        Assert.Equal("Total", g(3)(2))
        ' The total adds only the paid column: 833 + 417 = 1250.
        Assert.Equal("1250", g(3)(6))
        f.ButtonPrint.PerformClick()
        Assert.Contains("Monthly Statement of Advances Paid", Page())
        ' The month's amount goes under Total, and the Signature cell is left to be signed.
        Assert.Contains("<td width=10% align=center>AdvAmt</td><td width=10% align=center>Total</td><td width=20% align=center>Signature</td>", Page())
        Assert.Contains("<td  align=left>Anil Das</td><td  align=left>U1</td><td align=right>16</td><td align=right>833</td><td  align=right>417</td><td></td>", Page())
        ExportTwice(f.ButExcel)
        ' The title and month lines stay above the headers in row 3.
        Dim s = Sheet("eagleExcelSheet.xlsx")
        Assert.Equal({"Monthly Statement of Advances Paid ", "Month  03/2021", "Sl No"}, s.Take(3).Select(Function(r) CStr(r("A"))))
        ' Employees start at row 3 of the sheet, so row 4 is E2's 417.
        Assert.Equal(417.0, CDbl(s(4)("G")))
        f.Close()
    End Sub

    <Fact>
    Public Sub BonusPrintDocumentRunsOnToASecondPageAfterFortyFiveRows()
        ' Each extra worker needs an EmpMain row as well as a salary row, because the bonus column
        ' reads BonusAmt from EmpMain.
        Admin(TestDatabase, "insert into EmpMain(ESSNo, eName, Unit, BonusAmt) select 'F' || n, 'Worker ' || n, 'U1', 833 from generate_series(10, 59) n")
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo, LBAmt) select '2021-03-01', 'F' || n, 'Worker ' || n, 'U1', 31, 1, 833 from generate_series(10, 59) n")
        Dim f = Opened(New AdvAmtPaidForm, "U1")
        f.butDisDetails.PerformClick()
        ' Printing the HTML page first checks that the print document still starts from the first
        ' row afterwards.
        f.ButtonPrint.PerformClick()
        ' 52 employees and the total: 45 rows on the first page and the rest on a second, in each job.
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        f.Close()
    End Sub

    <Fact>
    Public Sub InsuranceReportListsPolicyAmounts()
        Dim f = Opened(New InsPolicyRepForm, "U1")
        Assert.Equal({"U1"}, Units(f, "North"))
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        Assert.Equal({"E1", "Ram Kumar", "U1", "POL1", "100"}, g(0))
        ' E2 has no insurance amount, so U1's list holds E1 alone, and Total comes at index 2
        ' after a blank row.
        Assert.Equal({"", "", "Total", "", "100"}, g(2))
        ' The form keeps this button hidden. Button.PerformClick raises Click only when the button
        ' can be selected, which needs it to be visible.
        f.ButtonPrint.Visible = True
        f.ButtonPrint.PerformClick()
        Assert.Contains("<td  width=10% align=center>Unit</td><td width=10% align=center>Policy No</td><td width=10% align=center>Policy Amt</td>", Page())
        Assert.Contains("<tr> <td width=15% align=left>E1</td><td colspan=3  align=left>Ram Kumar</td><td  align=left>U1</td><td align=left>POL1</td><td  align=right>100</td>", Page())
        f.butDisAll.PerformClick()
        g = Grid(f)
        Assert.Equal({"E3", "Lata Devi", "U2", "POL3", "50"}, g(1))
        ' All gives E1 and E3, then a blank row, then Total at index 3 with 100 + 50 = 150.
        Assert.Equal("150", g(3)(4))
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        Assert.Equal({"Insurance Amt STATEMENT ", "Month  03/2021"}, s.Take(2).Select(Function(r) CStr(r("A"))).ToArray())
        ' Sheet rows 3 and 4 hold E1 and E3, so POL3 is in column D of row 4.
        Assert.Equal("POL3", s(4)("D"))
        f.Close()
    End Sub

    <Fact>
    Public Sub InsurancePrintDocumentGoesOnToTheNextPage()
        ' Fifty extra policy holders join E1 in U1, pushing the list past one page.
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo, InsAmt) select '2021-03-01', 'X' || lpad(n::text, 2, '0'), 'Name ' || n, 'U1', 30, 1, 100 from generate_series(1, 50) n")
        Dim f = Opened(New InsPolicyRepForm, "U1")
        f.butDisDetails.PerformClick()
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        Assert.Equal(2, PrintedPages(f.PrintDocument1))
        f.Close()
    End Sub

    <Fact>
    Public Sub NFHAmountSumsEachUnitOverTheDateRange()
        Dim f As New NFHForm
        f.Show()
        f.FromDate.Value = New Date(2021, 2, 1)
        f.ToDate.Value = New Date(2021, 3, 31)
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        ' The February to March sums are U1 = 300 + 350 = 650 and U2 = 280. The total of 930 sits
        ' at index 3 after a blank row.
        Assert.Equal({"U1", "650"}, g(0))
        Assert.Equal({"U2", "280"}, g(1))
        Assert.Equal({"Total", "930"}, g(3))
        ExportTwice(f.ButExcel)
        Dim s = Sheet("eagleExcelSheet.xlsx")
        ' This sheet has a title row and then a header row, with no month line, so U1's figure is
        ' in row 2.
        Assert.Equal({"Unitwise Salary STATEMENT ", "Unit Name"}, s.Take(2).Select(Function(r) CStr(r("A"))).ToArray())
        Assert.Equal(650.0, CDbl(s(2)("B")))
        ' Narrowing the range to March leaves U1 with only its March 350.
        f.FromDate.Value = New Date(2021, 3, 1)
        f.butDisDetails.PerformClick()
        Assert.Equal({"U1", "350"}, Grid(f)(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub FormT1GeneratesSavesDisplaysAndPrintsTheMarks()
        Dim f = Opened(New DetailAttForm, "U1")
        f.butDisDetails.PerformClick()
        Dim g = Grid(f)
        ' E2 is listed before E1, and the slNo values saved later follow that same order. Columns
        ' 0 to 3 are ESS number, name, designation and days, and the day marks start at column 11.
        Assert.Equal({"E2", "Anil Das", "Helper", "15.5"}, g(0).Take(4).ToArray())
        Assert.Equal({"E1", "Ram Kumar", "Guard", "31"}, g(1).Take(4).ToArray())
        f.butGenerate.PerformClick()
        g = Grid(f)
        ' E2's 15.5 days yield 16 present marks.
        Assert.Equal(16, g(0).Skip(11).Count(Function(c) c = "P"))
        Assert.All(g(1).Skip(11).Take(31), Sub(c) Assert.Contains(c, {"P", "W"}))
        ' E1's W marks fall exactly seven days apart, one per week from the first.
        Dim w = Enumerable.Range(0, 31).Where(Function(d) g(1)(11 + d) = "W").ToList()
        Assert.Equal(Enumerable.Range(0, w.Count).Select(Function(n) w(0) + 7 * n), w)
        f.ButSave.PerformClick()
        Assert.Equal({"Record Saved"}, Messages)
        ' The concatenated d1, d2 and d31 let one value check the first, second and last day's
        ' marks against the grid.
        Dim saved = Rows("select essNo, wDays, slNo, d1 || d2 || d31, Rem1 from DetailAttTab where aMonth = '2021-03-01' order by slNo")
        Assert.Equal({"E2", "E1"}, saved.Select(Function(r) CStr(r(0))).ToArray())
        Assert.Equal(15.5D, saved(0)(1))
        Assert.Equal(g(1)(11) & g(1)(12) & g(1)(41), saved(1)(3))
        ' Clearing the marks first means the saved display must bring back the generated marks
        ' from the table itself.
        f.Button2.PerformClick()
        f.butSaveDis.PerformClick()
        Assert.Equal(g.Take(2).Select(Function(r) String.Join(",", r.Take(2)) & String.Join(",", r.Skip(11).Take(31))), Grid(f).Take(2).Select(Function(r) String.Join(",", r.Take(2)) & String.Join(",", r.Skip(11).Take(31))))
        IO.File.Delete("htmlfile.htm")
        f.butUnitPrint.PerformClick()
        Dim html As String = Page()
        Assert.Contains("<B> Form T </B>", html)
        Assert.Contains("Mar/2021", html)
        ' E1 is printed with serial number 2 because it is second in the list. The name cell also
        ' holds the father's name after a line break.
        Assert.Contains("<td align=left valign=top>2</td><td align=left valign=top>E1</td><td align=left valign=top>Ram Kumar<br>Sita Ram </td><td align=left valign=top>M</td><td align=left valign=top>Gu </td>", html)
        Assert.Contains("<td align=right valign=top>10000</td><td align=center valign=top>" & g(1)(11) & "</td>", html)
        ' The print document reads the unit print's rows again after that button closed them. Its
        ' form image, which the program ships beside itself, is put beside the test host's shadow
        ' copy of it, where this machine looks for that path: GDI+ reads its backslash as part of a
        ' name, File.Exists as a separator.
        Dim image As String = IO.Path.GetDirectoryName(GetType(DetailAttForm).Assembly.Location) & "\newformt2.png"
        Using b As New Drawing.Bitmap(10, 10)
            b.Save(image, Drawing.Imaging.ImageFormat.Png)
            b.Save(image.Replace("\", "/"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The worker comments note that the form image has to be present before this runs. The two
        ' calls check that a second print starts over.
        Assert.True(PrintedPages(f.PrintDocument1) >= 2)
        Assert.True(PrintedPages(f.PrintDocument1) >= 2)
        f.Close()
    End Sub

    <Fact>
    Public Sub FormT1FillsClearsAndMarksTheCurrentRow()
        Dim f = Opened(New DetailAttForm, "U1")
        ' April 2021 has 30 days. The salary rows are moved there only after the date is picked,
        ' which works because Details reads the table at click time.
        f.cmDate.Value = New Date(2021, 4, 1)
        Admin(TestDatabase, "update AttnSal set aMonth = '2021-04-01' where aMonth = '2021-03-01'")
        f.butDisDetails.PerformClick()
        f.Button1.PerformClick()
        ' Fill marks day 1 to day 30 as P for every row and leaves the 31st column empty.
        Assert.All(Grid(f).Take(2), Sub(r) Assert.Equal(Enumerable.Repeat("P", 30).Concat({""}), r.Skip(11).Take(31)))
        f.Button2.PerformClick()
        Assert.All(Grid(f).Take(2), Sub(r) Assert.Equal(Enumerable.Repeat("", 31), r.Skip(11).Take(31)))
        ' Column 15 is day 5 of row 1. Fill P marks only the current row, and the whole month from
        ' day 1, whichever day cell is selected.
        f.MSF.CurrentCell = f.MSF.Rows(1).Cells(15)
        f.butFillP.PerformClick()
        Dim g = Grid(f)
        Assert.Equal(Enumerable.Repeat("P", 30).Concat({""}), g(1).Skip(11).Take(31))
        Assert.Equal(Enumerable.Repeat("", 31), g(0).Skip(11).Take(31))
        f.Close()
    End Sub

    <Fact>
    Public Sub FormT1MarksOnlyTheDaysOfFebruary()
        Admin(TestDatabase, "insert into AttnSal(aMonth, EssNo, eName, Unit, wDays, salNo) values ('2024-02-01', 'E1', 'Ram Kumar', 'U1', 29, 1)")
        Dim f = Opened(New DetailAttForm, "U1")
        f.cmDate.Value = New Date(2024, 2, 1)
        f.butDisDetails.PerformClick()
        ' February 2024 has 29 days, so marks stop at column 39, and columns 40 and 41 (days 30
        ' and 31) stay empty.
        f.butGenerate.PerformClick()
        Dim g = Grid(f)
        Assert.All(g(0).Skip(11).Take(29), Sub(c) Assert.Contains(c, {"P", "W"}))
        Assert.Equal({"", ""}, g(0).Skip(40).Take(2))
        ' February 2021 uses E1's seeded February row, and its 28 days leave the last three
        ' columns blank.
        f.cmDate.Value = New Date(2021, 2, 1)
        f.butDisDetails.PerformClick()
        f.MSF.CurrentCell = f.MSF.Rows(0).Cells(11)
        f.butFillP.PerformClick()
        Assert.Equal(Enumerable.Repeat("P", 28).Concat({"", "", ""}), Grid(f)(0).Skip(11).Take(31))
        f.Close()
    End Sub

    <Fact>
    Public Sub FormT1EmpDetailsOpensTheEmployeeWindowInTheMainWindow()
        ' The My.Forms default instances are used because the menu opens those same instances, so
        ' the test can reach the window that the menu item showed.
        Dim main As MDIParent1 = PayrollMng.My.MyProject.Forms.MDIParent1
        main.Show()
        main.MenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Form T1").PerformClick()
        Dim f As DetailAttForm = PayrollMng.My.MyProject.Forms.DetailAttForm
        ' Button4 must open the employee window as a child of the main window, not as a free
        ' window.
        f.Button4.PerformClick()
        Assert.True(PayrollMng.My.MyProject.Forms.EmpForm.Visible)
        Assert.Same(main, PayrollMng.My.MyProject.Forms.EmpForm.MdiParent)
        ' Closing the MDI parent also closes its child windows, including the Form T1 and employee
        ' windows.
        main.Close()
    End Sub
End Class
