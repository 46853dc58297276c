Imports System.Reflection
Imports PayrollMng

' The master-data windows: units, salary schemes, employees, their modifications and the change of
' an ESS No, each through its form as the user works it.
Public Class MasterTests
    Public Sub New()
        ' Each test gets emptied tables and cleared message and answer lists.
        FreshDatabase()
    End Sub

    ' What the user does with the mouse and keyboard that a form's code listens for.
    Private Shared Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        ' The event is raised through the protected OnCellContentClick, as a mouse click in column
        ' 0 of that row would raise it. The current cell is set first so that handlers reading it
        ' see the clicked row.
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    Private Shared Sub PressEnter(ByVal box As Control)
        ' ChrW(13) is the carriage return that the Enter key sends in KeyPress.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Shared Function Cells(ByVal grid As DataGridView, ByVal column As Integer) As String()
        ' The grid's new-row line is skipped. Convert.ToString gives "" for a null or DBNull cell,
        ' so empty cells compare as "".
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) Convert.ToString(r.Cells(column).Value)).ToArray()
    End Function

    Private Shared Sub AddUnit(ByVal code As String, ByVal name As String, ByVal area As String)
        ' KstNo is the unit's bonus setting: "Y" here, while the bonus test adds a unit with "N"
        ' that gets no bonus.
        Admin(TestDatabase, "insert into Customer (custNo, cName, uArea, KstNo) values ('" & code & "', '" & name & "', '" & area & "', 'Y')")
    End Sub

    ' An employee still in service: no leave date.
    Private Shared Sub AddEmployee(ByVal essNo As String, ByVal name As String, ByVal unit As String)
        ' dob goes in as text and doj as a date. Later asserts read dob back as "01/01/1990" and
        ' doj as a Date, and eDes GUARD appears as the Rank in ChangeEssNoForm.
        Admin(TestDatabase, "insert into EmpMain (ESSNo, eName, fName, Unit, eDes, dob, doj, HDFCNo, PFNo, Active) values ('" & essNo & "', '" & name & "', 'FATHER', '" & unit & "', 'GUARD', '01/01/1990', '2020-01-01', 'AC1', 'KN/13723/1', 'YES')")
    End Sub

    <Fact>
    Public Sub UnitEntrySavesListsLoadsModifiesAndDeletesUnits()
        AddUnit("U1", "ZETA LTD", "NORTH")
        ' The employee and attendance row point at U2 before any unit U2 exists, so the later
        ' Modify can be seen moving them.
        AddEmployee("E1", "RAM", "U2")
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit) values ('2020-01-01', 'E1', 'RAM', 'U2')")
        Dim f As New CustMainForm
        f.Show()
        ' The list shows names in column 0, and Combo2 offers the areas already stored in
        ' Customer.
        Assert.Equal({"ZETA LTD"}, Cells(f.DG1, 0))
        Assert.Equal({"NORTH"}, f.Combo2.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())

        f.ButNew.PerformClick()
        Dim values() As String = {"U2", "ALPHA SECURITY", "1 Main Road", "Block B", "Town", "District", "560001", "080111", "98450", "30", "N", "Y", "N", "SOUTH", "26"}
        ' The boxes are in Customer's column order, so the select * below compares the stored row
        ' to values position by position; there are 15 of each, hence 0 To 14.
        Dim boxes() As Control = {f.Text0, f.Text1, f.Text2, f.Text3, f.Text4, f.Text5, f.Text6, f.Text7, f.Text8, f.NFHCalDays, f.NFHapp, f.ComBonus, f.ComPF, f.Combo2, f.ComboOTCalDays}
        For n = 0 To 14
            boxes(n).Text = values(n)
        Next
        f.ButSave.PerformClick()
        Assert.Equal(values, Rows("select * from Customer where custNo = 'U2'").Single().Select(Function(v) v.ToString()).ToArray())
        ' The list is ordered by name, so ALPHA SECURITY comes before ZETA LTD.
        Assert.Equal({"ALPHA SECURITY", "ZETA LTD"}, Cells(f.DG1, 0))

        ' A click in the list fills every field; Modify with a new code takes the unit's staff along.
        f.ButNew.PerformClick()
        ' Putting "0" in the box first proves that the click below overwrites it with the stored
        ' "26".
        f.ComboOTCalDays.Text = "0"
        ClickRow(f.DG1, 0)
        Assert.Equal(values, boxes.Select(Function(b) b.Text).ToArray())
        ' Row 0, the unit just loaded, is U2; its code becomes U3.
        f.Text0.Text = "U3"
        f.ButModify.PerformClick()
        Assert.Equal({"U1", "U3"}, Rows("select custNo from Customer order by custNo").Select(Function(r) r(0).ToString()).ToArray())
        ' otcaldays is compared with the string "26", so the stored value comes back as text.
        Assert.Equal("26", Rows("select otcaldays from Customer where custNo = 'U3'").Single()(0))
        Assert.Equal("U3", Rows("select Unit from EmpMain").Single()(0))
        Assert.Equal("U3", Rows("select Unit from AttnSal").Single()(0))

        ClickRow(f.DG1, 0)
        ' The confirmation is answered No: the unit must stay, and both units are still counted.
        Answer("No")
        f.ButDelete.PerformClick()
        Assert.Equal(2, Rows("select * from Customer").Count)
        Answer("Yes")
        ' Row 0 is still U3 (ALPHA SECURITY), so Yes deletes it and the list returns to ZETA LTD
        ' alone.
        f.ButDelete.PerformClick()
        Assert.Equal({"ZETA LTD"}, Cells(f.DG1, 0))
        Assert.Empty(Rows("select * from Customer where custNo = 'U3'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub UnitEntryRefusesAnEmptyCodeOrNameAndACodeAlreadyStoredInAnyCase()
        AddUnit("U1", "ZETA LTD", "NORTH")
        Dim f As New CustMainForm
        f.Show()
        f.ButNew.PerformClick()
        f.Text1.Text = "NEW UNIT"
        ' The first save has a name but no code, the second a code but no name, and the third the
        ' code "u1", which matches U1 in another case. The three messages below come in that
        ' order.
        f.ButSave.PerformClick()
        f.Text0.Text = "X9"
        f.Text1.Text = ""
        f.ButSave.PerformClick()
        f.Text0.Text = "u1"
        f.Text1.Text = "NEW UNIT"
        f.ButSave.PerformClick()
        Assert.Equal({"Please Enter the Customer Code", "Please Enter the Customer Name", "This CustCode is allready present in the database"}, Messages)
        Assert.Single(Rows("select * from Customer"))
        f.Close()
    End Sub

    ' A Modify that RecSave refuses keeps the unit as it was; a new unit takes no staff or
    ' attendance that has no unit.
    <Fact>
    Public Sub UnitEntryKeepsTheUnitWhenModifyIsRefusedAndANewUnitTakesNoStaff()
        AddUnit("U1", "ZETA LTD", "NORTH")
        AddUnit("U2", "ALPHA", "SOUTH")
        ' The staff and attendance have an empty unit, so a new unit saved with a new code must
        ' leave them as they are.
        AddEmployee("E1", "RAM", "")
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit) values ('2020-01-01', 'E1', 'RAM', '')")
        Dim f As New CustMainForm
        f.Show()
        ' Row 0 by name is U2 (ALPHA). Each refused Modify is preceded by a fresh click, so only
        ' one field is wrong at a time: empty name, the code "u1" held by U1, then an empty code.
        ClickRow(f.DG1, 0)
        f.Text1.Text = ""
        f.ButModify.PerformClick()
        ClickRow(f.DG1, 0)
        f.Text0.Text = "u1"
        f.ButModify.PerformClick()
        ClickRow(f.DG1, 0)
        f.Text0.Text = ""
        f.ButModify.PerformClick()
        Assert.Equal({"Please Enter the Customer Name", "This CustCode is allready present in the database", "Please Enter the Customer Code"}, Messages)
        ' Both units keep their codes and names after the three refusals.
        Assert.Equal({"U1 ZETA LTD", "U2 ALPHA"}, Rows("select custNo || ' ' || cName from Customer order by 1").Select(Function(r) r(0).ToString()).ToArray())

        f.ButNew.PerformClick()
        f.Text0.Text = "U5"
        f.Text1.Text = "NEW UNIT"
        f.ButSave.PerformClick()
        Assert.Equal(3, Rows("select * from Customer").Count)
        ' The empty unit stays empty in both tables after U5 is added.
        Assert.Equal("", Rows("select Unit from EmpMain").Single()(0))
        Assert.Equal("", Rows("select Unit from AttnSal").Single()(0))
        f.Close()
    End Sub
    <Fact>
    Public Sub SalSchemeEntrySavesListsPicksModifiesAndDeletesSchemes()
        Dim f As New SalSchemeForm
        f.Show()
        f.ButNew.PerformClick()
        Dim boxes() As TextBox = {f.Text0, f.Text1, f.Text2, f.Text3, f.Text4, f.Text5, f.Text6, f.Text7, f.Text8, f.TextWA}
        ' The ten boxes follow SalSchemeTab's columns, so the select * row matches values in
        ' order.
        Dim values() As String = {"GUARD", "9000", "2000", "1500", "800", "300", "700", "250", "400", "120"}
        For n = 0 To 9
            boxes(n).Text = values(n)
        Next
        f.ButSave.PerformClick()
        Assert.Equal(values, Rows("select * from SalSchemeTab").Single().Select(Function(v) v.ToString()).ToArray())
        ' CLERK is saved with only a name and Basic; the list then orders the two schemes by name.
        f.ButNew.PerformClick()
        f.Text0.Text = "CLERK"
        f.Text1.Text = "12000"
        f.ButSave.PerformClick()
        Assert.Equal({"CLERK", "GUARD"}, Cells(f.DG1, 0))

        ' Row 1 by name is GUARD, and the click fills all ten boxes with its stored amounts.
        ClickRow(f.DG1, 1)
        Assert.Equal(values, boxes.Select(Function(b) b.Text).ToArray())
        f.Text0.Text = "SENIOR GUARD"
        f.Text1.Text = "9500"
        f.ButModify.PerformClick()
        Assert.Equal({"CLERK", "SENIOR GUARD"}, Cells(f.DG1, 0))
        ' Only Basic was edited, so DA keeps 2000 under the new name.
        Assert.Equal({"9500", "2000"}, Rows("select Basic, DA from SalSchemeTab where SName = 'SENIOR GUARD'").Single().Select(Function(v) v.ToString()).ToArray())

        ' Row 0 is CLERK, the scheme deleted on Yes.
        ClickRow(f.DG1, 0)
        Answer("Yes")
        f.ButDelete.PerformClick()
        Assert.Equal({"SENIOR GUARD"}, Cells(f.DG1, 0))
        f.ButNew.PerformClick()
        ' An empty name brings "Please Enter the Customer Code", the same wording the unit form
        ' uses. "senior guard" then clashes with SENIOR GUARD in another case.
        f.Text1.Text = "1"
        f.ButSave.PerformClick()
        f.Text0.Text = "senior guard"
        f.ButSave.PerformClick()
        ' Every box is recorded, so the delete confirmation is first in the list.
        Assert.Equal({"Are you sure you want delete this record", "Please Enter the Customer Code", "This Sal Scheme is allready present in the database"}, Messages)
        Assert.Single(Rows("select * from SalSchemeTab"))
        f.Close()
    End Sub

    ' Modify writes the amounts back as stored, fractions included; a Modify that RecSave refuses
    ' keeps the scheme.
    <Fact>
    Public Sub SalSchemeEntryModifyKeepsFractionsAndARefusedModifyKeepsTheScheme()
        ' The insert without a column list relies on SalSchemeTab's column order: DA is 2000.5 and
        ' WashingAllowance 120.75.
        Admin(TestDatabase, "insert into SalSchemeTab values ('GUARD', 9000, 2000.5, 1500, 800, 300, 700, 250, 400, 120.75), ('CLERK', 12000, 0, 0, 0, 0, 0, 0, 0, 0)")
        Dim f As New SalSchemeForm
        f.Show()
        ClickRow(f.DG1, 1)
        ' Row 1 is GUARD; the boxes show the fractions as stored, not rounded or padded.
        Assert.Equal({"2000.5", "120.75"}, {f.Text2.Text, f.TextWA.Text})
        ' A Modify with nothing changed must write the same amounts back, fractions included.
        f.ButModify.PerformClick()
        Assert.Equal({"9000", "2000.5", "120.75"}, Rows("select Basic, DA, WashingAllowance from SalSchemeTab where SName = 'GUARD'").Single().Select(Function(v) v.ToString()).ToArray())

        ' Three refused Modifies on GUARD follow, each after a reload: "clerk" clashes with CLERK
        ' in another case, then an empty name, then an empty Basic. The messages match that order.
        ClickRow(f.DG1, 1)
        f.Text0.Text = "clerk"
        f.ButModify.PerformClick()
        ClickRow(f.DG1, 1)
        f.Text0.Text = ""
        f.ButModify.PerformClick()
        ClickRow(f.DG1, 1)
        f.Text1.Text = ""
        f.ButModify.PerformClick()
        Assert.Equal({"This Sal Scheme is allready present in the database", "Please Enter the Customer Code", "Please Enter the Customer Name"}, Messages)
        Assert.Equal({"CLERK", "GUARD"}, Rows("select SName from SalSchemeTab order by 1").Select(Function(r) r(0).ToString()).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub EmpDetEntrySavesAnEmployeeAndListsLoadsModifiesAndDeletesIt()
        AddUnit("U1", "ALPHA", "NORTH")
        Admin(TestDatabase, "insert into SalSchemeTab values ('GUARD', 9000, 2000, 1500, 800, 300, 700, 250, 400, 120)")
        ' RAVI, already on file, makes the list start with one entry.
        AddEmployee("E0", "RAVI", "U1")
        Dim f As New EmpForm
        f.Show()
        Assert.Equal({"RAVI"}, Cells(f.DG1, 0))
        f.ButNew.PerformClick()
        ' Each Leave raises the form's leave handling as tabbing out would. "e1" and "ram kumar"
        ' are stored in capitals.
        f.Combo1.Text = "U1"
        Leave(f.Combo1)
        f.Text0.Text = "e1"
        Leave(f.Text0)
        f.Text1.Text = "ram kumar"
        Leave(f.Text1)
        f.TxtFName.Text = "DASA"
        f.Combo3.Text = "GUARD"
        ' The date of birth is typed as text and kept as text; the joining date comes from the
        ' date picker and is stored as a date.
        f.Text10.Text = "12/05/1990"
        f.eDOJ.Value = New Date(2020, 3, 1)
        f.Text20.Text = "KN/13723/77"
        f.Text21.Text = "ESI77"
        f.Text22.Text = "AC77"
        f.tRefNo.Text = "REF77"
        f.Text24.Text = "50"
        f.Text25.Text = "1000"
        f.txtPolicyNo.Text = "POL77"
        f.TextNewPFNo.Text = "UAN77"

        ' Enter on the scheme fills its rates, the total and the bonus of 8.33% of Basic and DA.
        f.ComSalScheme.Text = "guard"
        ' "guard" finds GUARD regardless of case.
        PressEnter(f.ComSalScheme)
        Assert.Equal({"9000", "2000", "1500", "800", "300", "700", "250", "400", "120"}, {f.Text13, f.TxtDAVDA, f.Text14, f.Text15, f.Text16, f.Text17, f.Text18, f.Text23, f.TxtWA}.Select(Function(b) b.Text).ToArray())
        ' All nine rates add up: 9000 + 2000 + 1500 + 800 + 300 + 700 + 250 + 400 + 120 = 15070.
        Assert.Equal("15070", f.LabelTotal.Text)
        ' 8.33% of 9000 + 2000 is 916.3, shown as 916.
        Assert.Equal("916", f.Text19.Text)
        f.ButSave.PerformClick()
        ' Gender "M" and Active "YES" are expected although the test never sets them.
        Dim row() As Object = Rows("select ESSNo, eName, fName, dob, doj, Basic, daVda, HRA, Conv, Alw, LeaveWage, WashingWage, TravAlw, WashingAllowance, BonusAmt, PFNo, ESINo, HDFCNo, ICICIRefNo, Unit, eDes, TDS, InsAmt, Active, Gender, PolicyNo, NewPFNo from EmpMain where ESSNo = 'E1'").Single()
        Assert.Equal({"E1", "RAM KUMAR", "DASA", "12/05/1990", "01/03/2020 00:00:00", "9000", "2000", "1500", "800", "300", "700", "250", "400", "120", "916", "KN/13723/77", "ESI77", "AC77", "REF77", "U1", "GUARD", "50", "1000", "YES", "M", "POL77", "UAN77"},
                     row.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("dd/MM/yyyy HH:mm:ss"), v.ToString())).ToArray())
        ' Column 1 of the list is the ESS No, ordered E0 then E1.
        Assert.Equal({"E0", "E1"}, Cells(f.DG1, 1))

        ' A click in the list loads the employee; Modify writes the changes back.
        f.ButNew.PerformClick()
        ' ButNew clears the boxes first, so the values checked below can only have come from the
        ' click.
        ClickRow(f.DG1, 1)
        Assert.Equal({"E1", "RAM KUMAR", "DASA", "9000", "916", "AC77", "U1", "GUARD", "UAN77"}, {f.Text0, f.Text1, f.TxtFName, f.Text13, f.Text19, f.Text22, f.Combo1, f.Combo3, f.TextNewPFNo}.Select(Function(b) b.Text).ToArray())
        Assert.Equal(New Date(2020, 3, 1), f.eDOJ.Value)
        ' Only HRA changes; Basic must stay 9000.
        f.Text14.Text = "1800"
        f.ButModify.PerformClick()
        Assert.Equal({"1800", "9000"}, Rows("select HRA, Basic from EmpMain where ESSNo = 'E1'").Single().Select(Function(v) v.ToString()).ToArray())

        ' Row 0 is RAVI (E0), who is deleted on Yes.
        ClickRow(f.DG1, 0)
        Assert.Equal("RAVI", f.Text1.Text)
        Answer("Yes")
        f.ButDelete.PerformClick()
        Assert.Equal({"E1"}, Rows("select ESSNo from EmpMain").Select(Function(r) r(0).ToString()).ToArray())
        Assert.Equal({"E1"}, Cells(f.DG1, 1))
        ' Across the whole test, the delete confirmation is the only message shown.
        Assert.Empty(Messages.Where(Function(m) m <> "Are you sure you want delete this record"))
        f.Close()
    End Sub
    <Fact>
    Public Sub EmpDetEntryFindsEmployeesByEssNoAndListsThemByNameOrIdPrefix()
        AddUnit("U1", "ALPHA", "NORTH")
        AddEmployee("E1", "RAMESH", "U1")
        ' The same ESS No in two units makes the lookup by ESS No ambiguous.
        AddEmployee("E1", "RAMAN", "U2")
        AddEmployee("F7", "SITA", "U2")
        Dim f As New EmpForm
        f.Show()
        ' "ram" matches RAMESH and RAMAN as a name prefix regardless of case; the result is
        ' ordered by name.
        f.TextFindNames.Text = "ram"
        f.butDisNames.PerformClick()
        Assert.Equal({"RAMAN", "RAMESH"}, Cells(f.DG1, 0))
        ' Command1 lists by ESS No prefix, so "f" finds only F7.
        f.TextFindNames.Text = "f"
        f.Command1.PerformClick()
        Assert.Equal({"SITA"}, Cells(f.DG1, 0))
        f.butDisAllNames.PerformClick()
        ' Listing everyone shows both E1 rows.
        Assert.Equal({"E1", "E1", "F7"}, Cells(f.DG1, 1))

        ' Leaving ESS No loads the employee; a number in two units asks for the unit first.
        f.Text0.Text = "f7"
        ' F7 is unique, so leaving the box loads SITA and sets the unit to U2.
        Leave(f.Text0)
        Assert.Equal({"F7", "SITA", "U2"}, {f.Text0, f.Text1, f.Combo1}.Select(Function(b) b.Text).ToArray())
        f.Combo1.Text = ""
        f.Text0.Text = "e1"
        Leave(f.Text0)
        ' With the unit box empty, E1 matches two rows, and the form asks for the unit instead of
        ' loading one.
        Assert.Equal({"Please Select the Unit This EES No Found 2 times"}, Messages)
        ' Once the unit "u2" is chosen and the ESS No left again, the U2 row, RAMAN, is loaded.
        f.Combo1.Text = "u2"
        Leave(f.Combo1)
        Leave(f.Text0)
        Assert.Equal("RAMAN", f.Text1.Text)
        ' The scheme has only Basic and DA.
        Admin(TestDatabase, "insert into SalSchemeTab (SName, Basic, DA) values ('GUARD', 9000, 2000)")
        f.ComSalScheme.Text = "GUARD"
        PressEnter(f.ComSalScheme)
        ' The unit in the box is U2, which has no Customer row, and no bonus appears even though
        ' Basic and DA are 9000 and 2000.
        Assert.Equal({"9000", "00"}, {f.Text13.Text, f.Text19.Text})
        f.Close()
    End Sub
    ' The bonus, 8.33% of Basic and DA, follows a new Basic; a unit whose bonus setting is "N" gets none.
    <Fact>
    Public Sub EmpDetEntryBonusFollowsTheBasicAndTheUnitsBonusSetting()
        AddUnit("U1", "ALPHA", "NORTH")
        ' U2's bonus setting is "N".
        Admin(TestDatabase, "insert into Customer (custNo, cName, uArea, KstNo) values ('U2', 'BETA', 'NORTH', 'N')")
        Dim f As New EmpForm
        f.Show()
        f.Combo1.Text = "U1"
        Leave(f.Combo1)
        ' DA is set before Basic, so the change of Basic already sees DA.
        f.TxtDAVDA.Text = "2000"
        f.Text13.Text = "9000"
        ' 8.33% of 9000 + 2000 is 916.3, shown as 916.
        Assert.Equal("916", f.Text19.Text)
        f.Combo1.Text = "U2"
        Leave(f.Combo1)
        ' Under U2 a new Basic gives "00", no bonus.
        f.Text13.Text = "8000"
        Assert.Equal("00", f.Text19.Text)
        f.Close()
    End Sub

    ' Modify and Delete act on the row as it was loaded, even after the unit box is changed; a
    ' Modify that RecSave refuses keeps the row; amounts keep their fractions.
    <Fact>
    Public Sub EmpDetEntryModifyAndDeleteActOnTheLoadedRowAndARefusedModifyKeepsIt()
        AddUnit("U1", "ALPHA", "NORTH")
        AddEmployee("E1", "RAM", "U1")
        AddEmployee("E1", "RAVI", "U2")
        ' A fractional Basic on RAM checks that loading and Modify keep it.
        Admin(TestDatabase, "update EmpMain set Basic = 9000.5 where eName = 'RAM'")
        Dim f As New EmpForm
        f.Show()
        ' The row is found by name because the list order decides which index RAM has.
        ClickRow(f.DG1, Array.IndexOf(Cells(f.DG1, 0), "RAM"))
        Assert.Equal("9000.5", f.Text13.Text)
        f.Combo1.Text = "U2"
        Leave(f.Combo1)
        ' The loaded row is E1 in U1; moving it to U2 would clash with RAVI's E1 in U2, so the
        ' Modify is refused.
        f.ButModify.PerformClick()
        ClickRow(f.DG1, Array.IndexOf(Cells(f.DG1, 0), "RAM"))
        ' An empty name is refused too, after a reload.
        f.Text1.Text = ""
        f.ButModify.PerformClick()
        ' Both refusals leave the two rows as they were.
        Assert.Equal({"RAM U1", "RAVI U2"}, Rows("select eName || ' ' || Unit from EmpMain order by 1").Select(Function(r) r(0).ToString()).ToArray())

        ' U3 holds no E1, so this Modify moves RAM there, and Basic keeps 9000.5.
        ClickRow(f.DG1, Array.IndexOf(Cells(f.DG1, 0), "RAM"))
        f.Combo1.Text = "U3"
        Leave(f.Combo1)
        f.ButModify.PerformClick()
        Assert.Equal({"RAM U3 9000.5", "RAVI U2 0"}, Rows("select eName || ' ' || Unit || ' ' || Basic from EmpMain order by 1").Select(Function(r) r(0).ToString()).ToArray())
        ' RAVI is loaded from U2, then the unit box is changed to U3, where RAM now is.
        ClickRow(f.DG1, Array.IndexOf(Cells(f.DG1, 0), "RAVI"))
        f.Combo1.Text = "U3"
        Leave(f.Combo1)
        Answer("Yes")
        f.ButDelete.PerformClick()
        ' Delete removes the loaded RAVI row and leaves RAM in U3.
        Assert.Equal({"RAM U3"}, Rows("select eName || ' ' || Unit from EmpMain").Select(Function(r) r(0).ToString()).ToArray())
        ' The three messages come from the refused clash, the refused empty name and the confirmed
        ' delete, in that order.
        Assert.Equal({"This ESS Code is allready present in the database", "Please Enter the Emp Name", "Are you sure you want delete this record"}, Messages)
        ' A DA of 2000.5 must fill the DA box with its fraction.
        Admin(TestDatabase, "insert into SalSchemeTab (SName, Basic, DA) values ('GUARD', 9000, 2000.5)")
        f.ComSalScheme.Text = "GUARD"
        PressEnter(f.ComSalScheme)
        Assert.Equal({"9000", "2000.5"}, {f.Text13.Text, f.TxtDAVDA.Text})
        f.Close()
    End Sub
    <Fact>
    Public Sub EmpModificationsDisplaysByUnitEssNoOrAllAndSavesTheEditedCells()
        ' The employees are inserted out of ESS No order to check the display's ordering.
        AddEmployee("E2", "SITA", "U1")
        AddEmployee("E1", "RAM", "U1")
        AddEmployee("F7", "GITA", "U2")
        Dim f As New EmpDetEntryForm
        f.Show()
        ' "u1" finds U1 regardless of case. Empty cells are dropped because the grid can show
        ' blank rows.
        f.Combo1.Text = "u1"
        f.butDisDetails.PerformClick()
        Assert.Equal({"RAM", "SITA"}, Cells(f.MSF, 1).Where(Function(c) c <> "").ToArray())
        ' ButtonDis1 shows by ESS No, so "f7" finds only GITA.
        f.Text0.Text = "f7"
        f.ButtonDis1.PerformClick()
        Assert.Equal({"GITA"}, Cells(f.MSF, 1).Where(Function(c) c <> "").ToArray())
        ' Showing all orders the rows by ESS No.
        f.ButDisAll.PerformClick()
        Assert.Equal({"E1", "E2", "F7"}, Cells(f.MSF, 0).Where(Function(c) c <> "").ToArray())
        ' Column order: ESS No, name, unit, account, ref, ESI, PF No, father, dob text, doj date.
        ' ESI and ref are empty because AddEmployee sets neither.
        Assert.Equal({"E1", "RAM", "U1", "AC1", "", "", "KN/13723/1", "FATHER", "01/01/1990", "01/01/2020 00:00:00"}, Enumerable.Range(0, 10).Select(Function(c) If(TypeOf f.MSF.Rows(0).Cells(c).Value Is Date, CDate(f.MSF.Rows(0).Cells(c).Value).ToString("dd/MM/yyyy HH:mm:ss"), "" & f.MSF.Rows(0).Cells(c).Value.ToString())).ToArray())

        ' The cells of E2's row are edited; leaving a cell marks its row for Save.
        Dim edits As New Dictionary(Of Integer, String) From {{3, "AC9"}, {4, "REF9"}, {5, "ESI9"}, {6, "KN/13723/9"}, {7, "DASA"}, {8, "02/02/1992"}, {11, "POL9"}, {12, "UAN9"}}
        ' The keys are column indexes in the grid's header order (3 AcNo through 12 New PFNo); 9
        ' and 10 are left alone.
        For Each edit In edits
            f.MSF.CurrentCell = f.MSF.Rows(1).Cells(edit.Key)
            f.MSF.Rows(1).Cells(edit.Key).Value = edit.Value
        Next
        ' Moving to another row ends the edit of the last cell, so that cell is marked as well.
        f.MSF.CurrentCell = f.MSF.Rows(2).Cells(1)
        ' Another unit's E2 is left as it is.
        AddEmployee("E2", "HARI", "U2")
        f.ButtonSave.PerformClick()
        ' The message text ends in a space.
        Assert.Equal({"Completed "}, Messages)
        Assert.Equal({"AC9", "REF9", "ESI9", "KN/13723/9", "DASA", "02/02/1992", "POL9", "UAN9"}, Rows("select HDFCNo, ICICIRefNo, ESINo, PFNo, fName, dob, PolicyNo, NewPFNo from EmpMain where ESSNo = 'E2' and Unit = 'U1'").Single().Select(Function(v) v.ToString()).ToArray())
        ' E1 was never edited, so its row is unchanged.
        Assert.Equal({"AC1", "FATHER"}, Rows("select HDFCNo, fName from EmpMain where ESSNo = 'E1'").Single().Select(Function(v) v.ToString()).ToArray())
        Assert.Equal({"AC1", "FATHER"}, Rows("select HDFCNo, fName from EmpMain where ESSNo = 'E2' and Unit = 'U2'").Single().Select(Function(v) v.ToString()).ToArray())
        f.Close()
    End Sub

    ' A marked row whose date of birth is null in the database is saved, and keeps no date.
    <Fact>
    Public Sub EmpModificationsSavesARowWithNoDateOfBirth()
        AddEmployee("E1", "RAM", "U1")
        ' Every dob is set to null before the grid is filled.
        Admin(TestDatabase, "update EmpMain set dob = null")
        Dim f As New EmpDetEntryForm
        f.Show()
        f.ButDisAll.PerformClick()
        f.MSF.CurrentCell = f.MSF.Rows(0).Cells(3)
        f.MSF.Rows(0).Cells(3).Value = "AC9"
        ' Moving the current cell away ends the edit of the account cell.
        f.MSF.CurrentCell = f.MSF.Rows(1).Cells(1)
        f.ButtonSave.PerformClick()
        Assert.Equal({"Completed "}, Messages)
        ' "dob is null" comes back as a Boolean, so the date stays null after the save.
        Assert.Equal({"AC9", "True"}, Rows("select HDFCNo, dob is null from EmpMain").Single().Select(Function(v) v.ToString()).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ChangeEssNoChecksTheOldNumberAndMovesTheEmployeeAndAttendance()
        AddUnit("U1", "ALPHA", "NORTH")
        AddEmployee("E1", "RAM", "U1")
        AddEmployee("E1", "RAVI", "U2")
        ' Each E1 has an attendance row in its own unit.
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit) values ('2020-01-01', 'E1', 'RAM', 'U1'), ('2020-01-01', 'E1', 'RAVI', 'U2')")
        Dim f As New ChangeEssNoForm
        f.Show()
        ' Only U1 has a Customer row, so the unit list offers U1 alone.
        Assert.Equal({"U1"}, f.Combo1.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
        f.Combo1.Text = "U1"
        f.Text0.Text = "e1"
        ' Button1 looks up E1 in U1 and shows its name and designation.
        f.Button1.PerformClick()
        Assert.Equal("Name : RAM" & vbNewLine & "Rank : GUARD", f.TxtDet.Text)
        f.Text1.Text = "e9"
        f.ButUpdate.PerformClick()
        Assert.Equal({"Successfully Changed Please Continue"}, Messages)
        ' Only U1's E1 becomes E9; U2's E1 is untouched in both tables.
        Assert.Equal({"E1 U2", "E9 U1"}, Rows("select ESSNo || ' ' || Unit from EmpMain order by 1").Select(Function(r) r(0).ToString()).ToArray())
        Assert.Equal({"E1 U2", "E9 U1"}, Rows("select EssNo || ' ' || Unit from AttnSal order by 1").Select(Function(r) r(0).ToString()).ToArray())
        ' When the attendance update fails, the employee keeps the old number too.
        Admin(TestDatabase, "alter table AttnSal add constraint NoE8 check (EssNo <> 'E8')")
        Try
            f.Text0.Text = "e9"
            f.Text1.Text = "e8"
            ' The failure is not caught by the form; it reaches the caller of PerformClick.
            Assert.ThrowsAny(Of Exception)(Sub() f.ButUpdate.PerformClick())
        Finally
            Admin(TestDatabase, "alter table AttnSal drop constraint NoE8")
        End Try
        ' EmpMain still showing E9 means the two updates stand or fall together.
        Assert.Equal({"E1 U2", "E9 U1"}, Rows("select ESSNo || ' ' || Unit from EmpMain order by 1").Select(Function(r) r(0).ToString()).ToArray())
        ' The failed change adds no message.
        Assert.Equal({"Successfully Changed Please Continue"}, Messages)
        f.Text0.Text = "e1"
        f.Button1.PerformClick()
        ' E1 in U1 no longer exists after the rename to E9.
        Assert.Equal("Record Not Found ", f.TxtDet.Text)
        f.Close()
    End Sub
End Class
