Imports System.Reflection
Imports MiniExcelLibs
Imports PayrollMng

' Salary ▸ Attn and Salary (AttForm, salNo 1), Aditional Salary 1 and 2 (AddSal1Form, AddSal2Form).
Public Class SalaryTests
    Private Shared ReadOnly June As New Date(2024, 6, 1)

    Public Sub New()
        FreshDatabase()
    End Sub

    Private Sub Unit(ByVal no As String, ByVal area As String, ByVal nfhDays As String, ByVal nfhAlw As String, ByVal otDays As String)
        Admin(TestDatabase, String.Format("insert into Customer values('{0}','{0} Ltd','1 Main Road','Park','Chennai','TN','600001','','','{2}','{3}','Y','Y','{1}','{4}')", no, area, nfhDays, nfhAlw, otDays))
    End Sub

    Private Sub Emp(ByVal ess As String, ByVal unitNo As String, ByVal basic As Integer, Optional ByVal da As Integer = 0, Optional ByVal hra As Integer = 0, Optional ByVal conv As Integer = 0, Optional ByVal lw As Integer = 0, Optional ByVal bonus As Integer = 0, Optional ByVal active As String = "YES")
        Admin(TestDatabase, String.Format("insert into EmpMain(ESSNo,eName,fName,Unit,Active,eDes,HDFCNo,PFNo,ESINo,NewPFNo,Gender,Basic,daVda,HRA,Conv,LeaveWage,BonusAmt) values('{0}','Name {0}','Father','{1}','{8}','Guard','HDFC{0}0000','PF{0}','ESI{0}','UAN{0}','M',{2},{3},{4},{5},{6},{7})", ess, unitNo, basic, da, hra, conv, lw, bonus, active))
    End Sub

    Private Sub Attn(ByVal ess As String, ByVal unitNo As String, ByVal m As Date, ByVal days As Integer, Optional ByVal nfh As Integer = 0, Optional ByVal salNo As Integer = 1, Optional ByVal lb As Integer = 0)
        Admin(TestDatabase, String.Format("insert into AttnSal(aMonth,EssNo,eName,Unit,wDays,NFHDays,salNo,LBAmt) values('{0:yyyy-MM-dd}','{1}','Name {1}','{2}',{3},{4},{5},{6})", m, ess, unitNo, days, nfh, salNo, lb))
    End Sub

    ' Shows the window, picks the month and the unit and leaves the unit box, as the user does.
    Private Sub Pick(ByVal f As Form, ByVal unitBox As ComboBox, ByVal month As DateTimePicker, ByVal unitNo As String, ByVal m As Date)
        f.Show()
        month.Value = m
        unitBox.Text = unitNo
        Leave(unitBox)
    End Sub

    ' Calculate Sal works one employee a timer tick.
    Private Sub Calculate(ByVal button As Button, ByVal t As Timer)
        button.Enabled = True
        button.PerformClick()
        Dim until As Date = Now.AddSeconds(30)
        Do While t.Enabled AndAlso Now < until
            Application.DoEvents()
        Loop
        Assert.False(t.Enabled)
    End Sub

    Private Function Att(ByVal unitNo As String, ByVal m As Date) As AttForm
        Dim f As New AttForm
        Pick(f, f.Combo1, f.cmDate, unitNo, m)
        Return f
    End Function

    Private Function Sal(ByVal ess As String, ByVal columns As String) As Object()
        Return Rows("select " & columns & " from AttnSal where EssNo='" & ess & "' order by aMonth desc, salNo").First()
    End Function

    Private Function Row(ByVal grid As DataGridView, ByVal ess As String) As DataGridViewRow
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = ess)
    End Function

    ' Two units; in U1 E1 (checked by hand below), E3 without days, E4 above the TDS limit and E2
    ' discontinued, E4 with 2 week-off days. Entered in June through Display, Save Attn and Calculate Sal.
    Private Function JuneSheet() As AttForm
        Unit("U1", "NORTH", "26", "Y", "26")
        Unit("U2", "SOUTH", "26", "Y", "0")
        Emp("E1", "U1", 10000, da:=2000, hra:=1000, conv:=500, lw:=400, bonus:=833)
        Emp("E2", "U1", 9000, active:="NO")
        Emp("E3", "U1", 9000)
        Emp("E4", "U1", 30000)
        Emp("E9", "U2", 9000)
        Dim f As AttForm = Att("U1", June)
        f.butDisDetails.PerformClick()
        For Each v In {New Object() {"E1", "24", "6", "4", "1"}, New Object() {"E4", "30", "", "2", "0"}}
            Dim r As DataGridViewRow = Row(f.MSF, CStr(v(0)))
            r.Cells(3).Value = v(1) : r.Cells(4).Value = v(2) : r.Cells(5).Value = v(3) : r.Cells(6).Value = v(4)
        Next
        f.butSaveAttn.PerformClick()
        Calculate(f.ButSalCal, f.Timer1)
        Return f
    End Function

    <Fact>
    Public Sub AreaRefillsTheUnits()
        Unit("U1", "NORTH", "26", "Y", "0")
        Unit("U2", "SOUTH", "26", "Y", "0")
        Dim f As New AttForm
        f.Show()
        Assert.Equal({"ALL", "NORTH", "SOUTH"}, f.Combo2.Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
        f.Combo2.Text = "SOUTH"
        Leave(f.Combo2)
        Assert.Equal({"U2"}, f.Combo1.Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub DisplayAndSaveAttnWriteTheMonth()
        Dim f As AttForm = JuneSheet()
        Assert.Equal({"E1", "E3", "E4", Nothing}, Enumerable.Range(0, 4).Select(Function(i) CStr(f.MSF.Rows(i).Cells(0).Value)).ToArray())
        ' One row is added for each employee, below the five rows that the grid starts with.
        Assert.Equal(8, f.MSF.RowCount)
        ' Extra days above 4 go to exOtwdays; a row without days is not saved.
        Assert.Equal({"E1", 24D, 4D, 2D, 4D, 1D}, Rows("select EssNo, wDays, ExwDays, exOtwdays, whDays, NFHDays from AttnSal where salNo=1 order by EssNo").First())
        Assert.Equal(2, Rows("select 1 from AttnSal").Count)
        Assert.Equal({"E1", 20D}, Rows("select EssNo, wDays from DetailAttTab order by EssNo").First())
        ' Display again shows the saved days, extra days as their sum.
        f.butDisDetails.PerformClick()
        Assert.Equal({"24", "6", "4"}, {3, 4, 5}.Select(Function(c) CStr(Row(f.MSF, "E1").Cells(c).Value)).ToArray())
        Assert.Equal(8, f.MSF.RowCount)
        ' A stray letter in Days, ExDays or WHalf is read as the number before it, as the detail
        ' row reads it, and the whole month is saved again.
        Row(f.MSF, "E1").Cells(4).Value = "6x"
        Row(f.MSF, "E1").Cells(5).Value = "4x"
        Row(f.MSF, "E4").Cells(3).Value = "30d"
        f.butSaveAttn.PerformClick()
        Assert.Equal({New Object() {"E1", 24D, 4D, 2D, 4D}, New Object() {"E4", 30D, 0D, 0D, 2D}}, Rows("select EssNo, wDays, ExwDays, exOtwdays, whDays from AttnSal order by EssNo").ToArray())
        f.Close()
    End Sub

    ' June 2024, 30 days; U1 has NFH over 26 days with allowance and 26 OT days.
    ' Basic 24*10000/30 = 8000, DA 1600, HRA 800, Conv 400, LeaveWage 320;
    ' WO 4 * 13900/30 = 1853; extra 4 * 13500/26 = 2077 and over 4: 2 * 13500/26 = 1038;
    ' NFH 13500/26 = 519 a day; total 15569; PF 12% of 10000 = 1200, company 1300;
    ' ESI 0.75% of 15569 = 116.77 -> 117, company 505.99 -> 506; PT 200; deductions 1517;
    ' salary 14052; bonus accrual 24 * 833/30 = 666.
    <Fact>
    Public Sub CalculateSalWorksOutTheSalaryAsCheckedByHand()
        JuneSheet().Close()
        Assert.Equal(New Object() {8000D, 1600D, 800D, 400D, 320D, 1853D, 2077D, 1038D, 519D, 15569D, 1200D, 1300D, 117D, 506D, 200D, 1517D, 14052D, 666D, 0D, 0D},
                     Sal("E1", "Basic, DaVda, HRA, Conv, LeaveWage, woAmt, adAmt, adOtAmt, NFHAmt, TotalE, PF, PFComp, ESI, ESIComp, PT, TotalD, FinalSal, LBAmt, BonusPaidAmt, LWFAmt"))
        Assert.Equal(New Object() {30000D, 2000D, 3600D, 0D, 200D, 28200D}, Sal("E4", "Basic, woAmt, PF, ESI, PT, FinalSal"))
    End Sub

    <Fact>
    Public Sub DisplaySalShowsEachAmountUnderItsHeader()
        Dim f As AttForm = JuneSheet()
        f.butDisDetails.PerformClick()
        f.butUnitDis.PerformClick()
        Dim r As DataGridViewRow = Row(f.MSF, "E1")
        Dim shown = Function(h As String) CStr(r.Cells(f.MSF.Columns.Cast(Of DataGridViewColumn).Last(Function(c) c.HeaderText = h).Index).Value)
        Assert.Equal({"10000", "8000", "1853", "2077", "1200", "117", "200", "1517", "14052"}, {"Basic Sal", "Basic", "WOAmt", "ADAmt", "PF", "ESI", "PT", "Total", "Salary"}.Select(shown).ToArray())
        Assert.Equal({"15569", "519"}, {CStr(r.Cells(21).Value), CStr(r.Cells(20).Value)})
        ' E1 and E4, one row added for each, and the totals below them.
        Assert.Equal(7, f.MSF.RowCount)
        Assert.Equal({"Total", "38000"}, {CStr(f.MSF.Rows(3).Cells(2).Value), CStr(f.MSF.Rows(3).Cells(11).Value)})
        ' Save Attn does not write the salary rows back as the month's attendance.
        f.butSaveAttn.PerformClick()
        Assert.Equal({New Object() {"E1", "U1", 1D}, New Object() {"E4", "U1", 0D}}, Rows("select EssNo, Unit, NFHDays from AttnSal order by EssNo").ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub SalSlipPrintWritesTheWageSlips()
        Dim f As AttForm = JuneSheet()
        ' The rate column shows the master's travel allowance, which its total counts.
        Admin(TestDatabase, "update EmpMain set TravAlw = 600 where ESSNo = 'E1'")
        f.butUnitPrint.PerformClick()
        Dim page As String = Helpers.Page()
        Assert.Equal(2, (page.Length - page.Replace("WAGE SLIP", "").Length) \ 9)
        ' Net pay adds the over-4 extra days less their ESI: 14052 + 1038 - 7.785.
        Assert.Contains("ESS No  :   E1", page)
        Assert.Contains("Actual Wages Paid : Rs. 15082", page)
        Assert.Contains("<tr> <td align=left>Ser.Wtg </td><td align=right>600</td>", page)
        f.Close()
    End Sub

    <Fact>
    Public Sub Form2PrintAndAdditionalSheetWriteTheirPages()
        Dim f As AttForm = JuneSheet()
        f.butWagesheetNew.PerformClick()
        Dim page As String = Helpers.Page()
        Assert.Contains("Form T", page)
        Assert.Contains("Total Amount : 42252 ", page)
        Assert.Contains(">14052</td>", page)
        Assert.Contains(">HDFCE100<br>00</td>", page)
        f.butAddSheetPrint.PerformClick()
        page = Helpers.Page()
        ' Only E1 has extra days over 4: 1038, ESI 7.785 -> 8, paid 1030.
        Assert.Contains("Total Amount : 1038 ", page)
        Assert.Contains(">1030</td>", page)
        Assert.Contains(">HDFCE100<br>00</td>", page)
        Assert.DoesNotContain(">E4<br>", page)
        f.Close()
    End Sub

    <Fact>
    Public Sub EssNoPrintPreviewsTheWageSlip()
        Dim f As AttForm = JuneSheet()
        Dim pages, ticks As Integer
        AddHandler f.PrintDocument2.PrintPage, Sub(s, e) pages += 1
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ticks += 1
                                    Dim d As PrintPreviewDialog = Application.OpenForms.OfType(Of PrintPreviewDialog).FirstOrDefault(Function(x) x.Visible)
                                    If d IsNot Nothing AndAlso (pages > 0 OrElse ticks > 50) Then closer.Stop() : d.Close()
                                End Sub
        closer.Start()
        f.Text1.Text = "e1"
        f.butSalSlip.PerformClick()
        closer.Stop()
        Assert.Empty(Messages)
        Assert.Equal(1, pages)
        f.Close()
    End Sub

    <Fact>
    Public Sub TdsListAndExcelListSalariesFrom21000()
        Dim f As AttForm = JuneSheet()
        Admin(TestDatabase, "update AttnSal set wDays = 29.5 where EssNo = 'E4'")
        f.butDisDetails.PerformClick()
        f.butTDSList.PerformClick()
        ' The totals keep the half day.
        Assert.Equal({"E4", "Total", "29.5"}, {CStr(f.MSF.Rows(0).Cells(0).Value), CStr(f.MSF.Rows(1).Cells(2).Value), CStr(f.MSF.Rows(1).Cells(3).Value)})
        Assert.Equal({"WOAmt", "2000", "Salary", "28200"}, {15, 28}.SelectMany(Function(c) {f.MSF.Columns(c).HeaderText, CStr(f.MSF.Rows(0).Cells(c).Value)}).ToArray())
        Dim book As String = AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        IO.File.Delete(book)
        ExportTwice(f.butTDSExcel)
        Dim cells = MiniExcel.Query(book).Cast(Of IDictionary(Of String, Object)).ToList()
        ' The title and the month stay above the headers.
        Assert.Equal({"Bonus STATEMENT ", "Month  06/2024"}, {cells(0)("A"), cells(1)("A")})
        Assert.Equal({"ESS No", "Salary"}, {cells(2)("A"), cells(2)("AC")})
        Assert.Equal({"E4", "28200"}, {CStr(cells(3)("A")), CStr(cells(3)("AC"))})
        Assert.Equal({"Total", "29.5"}, {CStr(cells(4)("C")), CStr(cells(4)("D"))})
        ' Save Attn does not write the list back as the unit's attendance.
        f.butSaveAttn.PerformClick()
        Assert.Equal({New Object() {"E1", "U1"}, New Object() {"E4", "U1"}}, Rows("select EssNo, Unit from AttnSal order by EssNo").ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub EmpDiscontinueDeleteAndClose()
        Dim f As AttForm = JuneSheet()
        f.butDisDetails.PerformClick()
        f.MSF.CurrentCell = Row(f.MSF, "E3").Cells(0)
        Answer("No")
        f.ButNW.PerformClick()
        Assert.Equal("YES", Rows("select Active from EmpMain where ESSNo='E3'")(0)(0))
        f.ButNW.PerformClick()
        Assert.Equal("NO", Rows("select Active from EmpMain where ESSNo='E3'")(0)(0))
        Answer("No")
        f.butSalSheetDelete.PerformClick()
        Assert.Equal(2, Rows("select 1 from AttnSal").Count)
        f.butSalSheetDelete.PerformClick()
        Assert.Empty(Rows("select 1 from AttnSal"))
        f.Button7.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    ' PF stops at Basic 85000; ESI only up to a monthly 21000, a half rounding down; PT from 15000.
    <Fact>
    Public Sub PfEsiAndPtLimits()
        Unit("U1", "NORTH", "0", "Y", "0")
        For Each b In {85000, 84999, 21001, 21000, 15000, 14999}
            Emp("B" & b, "U1", b)
            Attn("B" & b, "U1", June, 30)
        Next
        Dim f As AttForm = Att("U1", June)
        Calculate(f.ButSalCal, f.Timer1)
        f.Close()
        Assert.Equal(New Object()() {
            New Object() {"B14999", 1800D, 112D, 487D, 0D}, New Object() {"B15000", 1800D, 112D, 487D, 200D},
            New Object() {"B21000", 2520D, 157D, 682D, 200D}, New Object() {"B21001", 2520D, 0D, 0D, 200D},
            New Object() {"B84999", 10200D, 0D, 0D, 200D}, New Object() {"B85000", 0D, 0D, 0D, 200D}},
            Rows("select EssNo, PF, ESI, ESIComp, PT from AttnSal order by EssNo").ToArray())
    End Sub

    ' NFH days are paid at the monthly rate over the unit's NFH days, with the allowances or on
    ' Basic and DA only.
    <Fact>
    Public Sub NfhWithAndWithoutAllowance()
        Unit("A", "NORTH", "26", "Y", "0")
        Unit("B", "NORTH", "26", "N", "0")
        For Each u In {"A", "B"}
            Emp(u & "1", u, 10400, da:=2600, hra:=1300)
            Attn(u & "1", u, June, 30, nfh:=2)
            Dim f As AttForm = Att(u, June)
            Calculate(f.ButSalCal, f.Timer1)
            f.Close()
        Next
        Assert.Equal(1100D, Sal("A1", "NFHAmt")(0))
        Assert.Equal(1000D, Sal("B1", "NFHAmt")(0))
    End Sub

    ' The OFFICE unit pays PF on Basic and DA only; December takes LWF 20; "No of Days" is the
    ' month's length.
    <Fact>
    Public Sub OfficeDecemberWithNoOfDays()
        Unit("OFFICE", "NORTH", "0", "Y", "0")
        Unit("U1", "NORTH", "0", "Y", "0")
        Emp("O1", "OFFICE", 10000, conv:=1000)
        Emp("W1", "U1", 10000, conv:=1000)
        Attn("O1", "OFFICE", New Date(2023, 12, 1), 26)
        Attn("W1", "U1", New Date(2023, 12, 1), 26)
        For Each u In {"OFFICE", "U1"}
            Dim f As AttForm = Att(u, New Date(2023, 12, 1))
            f.CheckDaysSel.Checked = True
            f.ComboDaysSelection.Text = "26"
            Calculate(f.ButSalCal, f.Timer1)
            f.Close()
        Next
        ' 11000 earned, PF 1200 or 1320, ESI 82.5 -> 82, PT 0, LWF 20.
        Assert.Equal(New Object() {10000D, 1200D, 20D, 1302D, 9698D}, Sal("O1", "Basic, PF, LWFAmt, TotalD, FinalSal"))
        Assert.Equal(New Object() {10000D, 1320D, 20D, 1422D, 9578D}, Sal("W1", "Basic, PF, LWFAmt, TotalD, FinalSal"))
    End Sub

    ' In March the accruals of October to February are paid, in September those of April to August.
    <Fact>
    Public Sub BonusIsPaidInMarchAndSeptember()
        Unit("U1", "NORTH", "0", "Y", "0")
        Emp("E1", "U1", 9300, bonus:=930)
        For Each mo In {New Date(2023, 9, 1), New Date(2023, 10, 1), New Date(2024, 2, 1), New Date(2024, 4, 1), New Date(2024, 8, 1)}
            Attn("E1", "U1", mo, 30, lb:=mo.Month * 10)
        Next
        For Each mo In {New Date(2024, 3, 1), New Date(2024, 9, 1)}
            Attn("E1", "U1", mo, 31)
            Dim f As AttForm = Att("U1", mo)
            Calculate(f.ButSalCal, f.Timer1)
            Assert.True(f.LblBonusMonth.Visible)
            f.Close()
        Next
        Assert.Equal({New Object() {930D, 1050D, 10350D}, New Object() {961D, 1081D, 10691D}},
                     Rows("select LBAmt, BonusPaidAmt, TotalE from AttnSal where aMonth in ('2024-03-01','2024-09-01') order by aMonth").ToArray())
    End Sub

    ' Aditional Salary 1 and 2: the same jobs on salNo 2 and 3, the rates typed into the grid.
    Private Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    Private Sub Click(ByVal f As Form, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ' E1 with 20 days at Basic 9000, DA 1500, HRA 600, Conv 260, Petrol 300, Washing 150, TDS 100.
    Private Function AddSheet(ByVal name As String, Optional ByVal days As String = "20", Optional ByVal half As String = "") As Form
        Unit("U1", "NORTH", "26", "Y", "26")
        Emp("E1", "U1", 10000)
        Emp("E3", "U1", 9000)
        Dim f As Form = CType(Activator.CreateInstance(GetType(AttForm).Assembly.GetType("PayrollMng." & name)), Form)
        Pick(f, Ctl(Of ComboBox)(f, "Combo1"), Ctl(Of DateTimePicker)(f, "cmDate"), "U1", June)
        Click(f, "butDisDetails")
        Dim r As DataGridViewRow = Row(Ctl(Of DataGridView)(f, "MSF"), "E1")
        r.Cells(3).Value = days
        r.Cells(5).Value = half
        For Each c In {30, 31, 32, 33, 34, 36, 38}.Zip({"9000", "1500", "600", "260", "300", "150", "100"}, Function(i, v) Tuple.Create(i, v))
            r.Cells(c.Item1).Value = c.Item2
        Next
        Click(f, "butSaveAttn")
        Calculate(Ctl(Of Button)(f, "ButSalCal"), Ctl(Of Timer)(f, "Timer1"))
        Return f
    End Function

    ' Basic 20 * 9000/30 = 6000, DA 1000, HRA 400, Conv 20 * 260/26 = 200, Petrol 200, Washing
    ' 100; total 7900; PF 12% of 7300 = 876; ESI 0.75% of 7600 = 57; deductions with TDS 1033.
    <Theory, InlineData("AddSal1Form", 2), InlineData("AddSal2Form", 3)>
    Public Sub AdditionalSheetSavesAndCalculates(ByVal name As String, ByVal salNo As Integer)
        AddSheet(name).Close()
        Assert.Equal(New Object() {CDec(salNo), 20D, 9000D, 1500D, 260D, 300D, 150D, 100D, 6000D, 1000D, 400D, 200D, 200D, 7900D, 876D, 57D, 1033D, 6867D},
                     Sal("E1", "salNo, wDays, Basic1, DaVda1, Conv1, Alw1, WashingWage1, TDS1, Basic, DaVda, HRA, Conv, Alw, TotalE, PF, ESI, TotalD, FinalSal"))
        Assert.Single(Rows("select 1 from AttnSal"))
    End Sub

    ' 30 days at Basic 13000, DA 3000, Travel 500: PF 12% of 13000 + 3000 + 500 + Conv 300 +
    ' Washing 150 = 2034; with DA the ESI wages, 17400, are above 15000, so no ESI.
    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub AdditionalSheetPfCountsTravelAndEsiCountsDa(ByVal name As String)
        Dim f As Form = AddSheet(name, days:="30")
        Admin(TestDatabase, "update AttnSal set Basic1 = 13000, DaVda1 = 3000, TravAlw1 = 500")
        Calculate(Ctl(Of Button)(f, "ButSalCal"), Ctl(Of Timer)(f, "Timer1"))
        Assert.Equal(New Object() {13000D, 3000D, 500D, 2034D, 0D, 0D}, Sal("E1", "Basic, DaVda, TravAlw, PF, ESI, ESIComp"))
        f.Close()
    End Sub

    ' A Unit/Des cell typed over is no other unit: a second save replaces the row of the unit chosen.
    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub AdditionalSheetSavesUnderTheChosenUnit(ByVal name As String)
        Dim f As Form = AddSheet(name)
        Click(f, "butDisDetails")
        Row(Ctl(Of DataGridView)(f, "MSF"), "E1").Cells(2).Value = "Guard"
        Click(f, "butSaveAttn")
        Assert.Equal({New Object() {"E1", "U1"}}, Rows("select EssNo, Unit from AttnSal").ToArray())
        f.Close()
    End Sub

    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub AdditionalSheetDisplaysAndPrints(ByVal name As String)
        Dim f As Form = AddSheet(name)
        Dim grid As DataGridView = Ctl(Of DataGridView)(f, "MSF")
        Click(f, "butDisDetails")
        Assert.Equal({"9000", "1500", "600"}, {30, 31, 32}.Select(Function(c) CStr(Row(grid, "E1").Cells(c).Value)).ToArray())
        ' One row more for each employee (E1, E3) than the 5 that the empty grid has.
        Assert.Equal(7, grid.RowCount)
        Admin(TestDatabase, "update AttnSal set NFHAmt = 415")
        Click(f, "butUnitDis")
        Dim r As DataGridViewRow = Row(grid, "E1")
        Assert.Equal({"Basic:6000", "NFH:415", "Total:7900", "PF:876", "ESI:57", "TDS:100", "Total:1033", "Salary:6867", "Basic:9000"}, {11, 20, 21, 22, 23, 25, 26, 28, 30}.Select(Function(c) grid.Columns(c).HeaderText & ":" & CStr(r.Cells(c).Value)).ToArray())
        Assert.Equal(6, grid.RowCount)
        Click(f, "butWagesheetNew")
        Dim page As String = Helpers.Page()
        Assert.Contains("Total Amount : 6867 ", page)
        Assert.Contains(">7900</td>", page)
        Assert.Contains(">HDFCE100<br>00</td>", page)
        ' Sal Slip Print and the additional sheet's print are hidden buttons, shown here to click them.
        ' The slip's medical allowance is the washing wage worked out, 20 * 150/30 = 100.
        Ctl(Of Button)(f, "butUnitPrint").Visible = True
        Ctl(Of Button)(f, "butAddSheetPrint").Visible = True
        Click(f, "butUnitPrint")
        Assert.Contains("MedAlw </td><td align=right>100</td>", Helpers.Page())
        ' The additional sheet lists the extra amount less its ESI: 1000 - 7.5.
        Admin(TestDatabase, "update AttnSal set adOtAmt = 1000")
        Click(f, "butAddSheetPrint")
        page = Helpers.Page()
        Assert.Contains("Total Amount : 1000 ", page)
        Assert.Contains(">992</td>", page)
        f.Close()
    End Sub

    ' Half days with the Days cell left empty are saved, paid at the day rate (300) as woAmt and shown
    ' under WOAmt; the washing wage counts all paid days: 2 * 150/30 = 10. Total 600 + HRA 40 +
    ' Conv 20 + Petrol 20 + 10 = 690.
    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub AdditionalSheetPaysHalfDaysAsWoAmt(ByVal name As String)
        Dim f As Form = AddSheet(name, days:="", half:="2")
        Assert.Equal(New Object() {0D, 2D, 600D, 10D, 690D}, Sal("E1", "wDays, whDays, woAmt, WashingWage, TotalE"))
        Click(f, "butUnitDis")
        Assert.Equal("600", CStr(Row(Ctl(Of DataGridView)(f, "MSF"), "E1").Cells(15).Value))
        ' The slip's medical allowance is that washing wage, not the washing allowance of the Days (0).
        Ctl(Of Button)(f, "butUnitPrint").Visible = True
        Click(f, "butUnitPrint")
        Assert.Contains("MedAlw </td><td align=right>10</td>", Helpers.Page())
        f.Close()
    End Sub

    ' Duty fills Days (up to the month's length) and ExDays from the regular sheet between From and To.
    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub DutyTakesTheRegularSheetsDays(ByVal name As String)
        Unit("U1", "NORTH", "26", "Y", "26")
        Emp("E1", "U1", 10000)
        Emp("E3", "U1", 9000)
        Attn("E1", "U1", New Date(2024, 5, 1), 26)
        Attn("E1", "U1", June, 24)
        Attn("E1", "U1", New Date(2024, 7, 1), 25)
        Dim f As Form = CType(Activator.CreateInstance(GetType(AttForm).Assembly.GetType("PayrollMng." & name)), Form)
        Pick(f, Ctl(Of ComboBox)(f, "Combo1"), Ctl(Of DateTimePicker)(f, "cmDate"), "U1", June)
        Click(f, "butDisDetails")
        Ctl(Of DateTimePicker)(f, "f1Date").Value = New Date(2024, 5, 1)
        Ctl(Of DateTimePicker)(f, "f2Date").Value = June
        ' Aditional Salary 2's Duty is a hidden button, shown here to click it.
        Ctl(Of Button)(f, "Button1").Visible = True
        Click(f, "Button1")
        Dim grid As DataGridView = Ctl(Of DataGridView)(f, "MSF")
        Assert.Equal({"30", "20", "0"}, {CStr(grid.Rows(0).Cells(3).Value), CStr(grid.Rows(0).Cells(4).Value), CStr(grid.Rows(1).Cells(3).Value)})
        f.Close()
    End Sub

    <Theory, InlineData("AddSal1Form"), InlineData("AddSal2Form")>
    Public Sub AdditionalSheetDeleteAndClose(ByVal name As String)
        Dim f As Form = AddSheet(name)
        Attn("E1", "U1", June, 24)
        Answer("No")
        Click(f, "butSalSheetDelete")
        Assert.Equal(2, Rows("select 1 from AttnSal").Count)
        Click(f, "butSalSheetDelete")
        Assert.Equal(1D, Sal("E1", "salNo")(0))
        Click(f, "Button7")
        Assert.True(f.IsDisposed)
    End Sub
End Class
