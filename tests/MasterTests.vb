Imports System.Reflection
Imports PayrollMng

' The master-data windows: units, salary schemes, employees, their modifications and the change of
' an ESS No, each through its form as the user works it.
Public Class MasterTests
    Public Sub New()
        FreshDatabase()
    End Sub

    ' What the user does with the mouse and keyboard that a form's code listens for.
    Private Shared Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, row)})
    End Sub

    Private Shared Sub LeaveBox(ByVal box As Control)
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    Private Shared Sub PressEnter(ByVal box As Control)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Shared Function Cells(ByVal grid As DataGridView, ByVal column As Integer) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) "" & r.Cells(column).Value.ToString()).ToArray()
    End Function

    Private Shared Sub AddUnit(ByVal code As String, ByVal name As String, ByVal area As String)
        Admin(TestDatabase, "insert into Customer (custNo, cName, uArea, KstNo) values ('" & code & "', '" & name & "', '" & area & "', 'Y')")
    End Sub

    Private Shared Sub AddEmployee(ByVal essNo As String, ByVal name As String, ByVal unit As String)
        Admin(TestDatabase, "insert into EmpMain (ESSNo, eName, fName, Unit, eDes, dob, doj, HDFCNo, PFNo, Active) values ('" & essNo & "', '" & name & "', 'FATHER', '" & unit & "', 'GUARD', '01/01/1990', '2020-01-01', 'AC1', 'KN/13723/1', 'YES')")
    End Sub

    <Fact>
    Public Sub UnitEntrySavesListsLoadsModifiesAndDeletesUnits()
        AddUnit("U1", "ZETA LTD", "NORTH")
        AddEmployee("E1", "RAM", "U2")
        Admin(TestDatabase, "insert into AttnSal (aMonth, EssNo, eName, Unit) values ('2020-01-01', 'E1', 'RAM', 'U2')")
        Dim f As New CustMainForm
        f.Show()
        Assert.Equal({"ZETA LTD"}, Cells(f.DG1, 0))
        Assert.Equal({"NORTH"}, f.Combo2.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())

        f.ButNew.PerformClick()
        Dim values() As String = {"U2", "ALPHA SECURITY", "1 Main Road", "Block B", "Town", "District", "560001", "080111", "98450", "30", "N", "Y", "N", "SOUTH", "26"}
        Dim boxes() As Control = {f.Text0, f.Text1, f.Text2, f.Text3, f.Text4, f.Text5, f.Text6, f.Text7, f.Text8, f.NFHCalDays, f.NFHapp, f.ComBonus, f.ComPF, f.Combo2, f.ComboOTCalDays}
        For n = 0 To 14
            boxes(n).Text = values(n)
        Next
        f.ButSave.PerformClick()
        Assert.Equal(values, Rows("select * from Customer where custNo = 'U2'").Single().Select(Function(v) v.ToString()).ToArray())
        Assert.Equal({"ALPHA SECURITY", "ZETA LTD"}, Cells(f.DG1, 0))

        ' A click in the list fills every field; Modify with a new code takes the unit's staff along.
        f.ButNew.PerformClick()
        f.ComboOTCalDays.Text = "0"
        ClickRow(f.DG1, 0)
        Assert.Equal(values, boxes.Select(Function(b) b.Text).ToArray())
        f.Text0.Text = "U3"
        f.ButModify.PerformClick()
        Assert.Equal({"U1", "U3"}, Rows("select custNo from Customer order by custNo").Select(Function(r) r(0).ToString()).ToArray())
        Assert.Equal("26", Rows("select otcaldays from Customer where custNo = 'U3'").Single()(0))
        Assert.Equal("U3", Rows("select Unit from EmpMain").Single()(0))
        Assert.Equal("U3", Rows("select Unit from AttnSal").Single()(0))

        ClickRow(f.DG1, 0)
        Answer("No")
        f.ButDelete.PerformClick()
        Assert.Equal(2, Rows("select * from Customer").Count)
        Answer("Yes")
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
End Class
