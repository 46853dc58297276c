Imports MiniExcelLibs
Imports PayrollMng

' The export of a grid to a workbook through the Excel stand-in.
Public Class ExportTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with the test database's
        ' tables emptied and no recorded messages.
        FreshDatabase()
    End Sub

    <Fact>
    Public Sub EmpModificationsExcelWritesTheGridsHeadersAndRowsToTheWorkbook()
        ' E2's empty dob and empty PFNo check how blank values come out: the sheet shows "" for
        ' the date and "KN/13723/" for the PF No.
        Admin(TestDatabase, "insert into EmpMain (ESSNo, eName, fName, Unit, dob, doj, HDFCNo, ICICIRefNo, ESINo, PFNo, PolicyNo, NewPFNo) values " &
              "('E1', 'RAM', 'DASA', 'U1', '01/01/1990', '2020-03-01', 'AC1', 'REF1', 'ESI1', 'KN/13723/1', 'POL1', 'UAN1'), ('E2', 'SITA', 'RAMA', 'U1', '', '2021-04-02', 'AC2', 'REF2', 'ESI2', '', 'POL2', 'UAN2')")
        ' The path as the program makes it (under the test host the base folder has no trailing "/").
        Dim path As String = AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        ' Deleting first means the file read below can only be one this run wrote.
        IO.File.Delete(path)
        Dim f As New EmpDetEntryForm
        f.Show()
        f.ButDisAll.PerformClick()
        ExportTwice(f.ButtonExcel)
        Dim sheet = MiniExcel.Query(path).Select(Function(r) CType(r, IDictionary(Of String, Object))).ToList()
        ' Convert.ToString turns an empty cell into "", and a date cell comes out as yyyy-MM-dd.
        ' So doj 2020-03-01 reads back as "2020-03-01".
        Dim text = Function(row As Integer) "ABCDEFGHIJKLM".Select(Function(c) If(TypeOf sheet(row)(c) Is Date, CDate(sheet(row)(c)).ToString("yyyy-MM-dd"), Convert.ToString(sheet(row)(c)))).ToArray()
        Assert.Equal("Emp List", text(0)(0))
        Assert.Equal({"ESSNo", "Name", "Unit", "AcNo", "RefNo", "ESINo", "PFNo", "Father Name", "DOB", "DOJ", "", "PolicyNo", "New PFNo"}, text(1))
        Assert.Equal({"E1", "RAM", "U1", "AC1", "REF1", "ESI1", "KN/13723/1", "DASA", "01/01/1990", "2020-03-01", "", "POL1", "UAN1"}, text(2))
        Assert.Equal({"E2", "SITA", "U1", "AC2", "REF2", "ESI2", "KN/13723/", "RAMA", "", "2021-04-02", "", "POL2", "UAN2"}, text(3))
        ' The title, the header and two employees fill the first four rows; nothing may follow.
        Assert.Empty(sheet.Skip(4).SelectMany(Function(r) r.Values).Where(Function(v) v IsNot Nothing))
        f.Close()
    End Sub
End Class
