' A Windows Forms report that lists employees with a positive LBAmt in a six-month window starting
' at the month picked in cmDate, one grid row per employee. Each month takes three grid columns
' (wDays, LBAmt and ExwDays plus ExotwDays), followed by per-employee totals and a column-totals
' row. MsfInit must run first to set the headers, and it leaves mDate as a month cursor for the
' display handlers. Both display buttons gather rows through one connection while a second
' connection answers per-employee queries, then fill the month cells and totals. Print and Excel
' export both read the finished grid.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Public Class LBPeriodwiseForm
    ''' <summary>
    ''' Running column pointer for the current grid row; it starts at 2 so the first increment lands
    ''' on column 3.
    ''' </summary>
    Dim ColNo As Byte
    Dim UnitVar As String
    Dim essNoVar As String
    Dim rnoVar As Integer
    ''' <summary>
    ''' n1Var holds the index of the last listed employee after a display, and serves as the row
    ''' counter in printing and export; n2Var is the printed page number.
    ''' </summary>
    Dim n1Var, n2Var As Integer
    ''' <summary>
    ''' Month cursor stepped one month at a time from cmDate, both for headers and for the per-month
    ''' queries.
    ''' </summary>
    Dim mDate As Date
    Dim Cmd1p As New SqlClient.SqlCommand
    Dim DR1p As SqlClient.SqlDataReader
    ''' <summary>
    ''' Second connection to the same database file, so per-employee queries can run while the
    ''' reader on Conn is still open over the employee list.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Defaults the period start to the first day of the previous month, then loads customer
    ''' numbers and areas into the two combos.
    ''' </summary>
    Private Sub LBPeriodwiseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        n1Var = 0
        cmDate.Value = System.DateTime.Today
        ' January rolls back to December of the previous year, since Month - 1 would be zero.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
        Dim Cmd1 As SqlClient.SqlCommand
        Dim DR1 As SqlClient.SqlDataReader
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1 = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        DR1 = Cmd1.ExecuteReader
        While DR1.Read
            Combo1.Items.Add(DR1.Item(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' "ALL" is added before the distinct areas, so it is always the first choice.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd2 As SqlClient.SqlCommand
        Dim DR2 As SqlClient.SqlDataReader
        Cmd2 = New SqlClient.SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        DR2 = Cmd2.ExecuteReader
        While DR2.Read
            Combo2.Items.Add(DR2.Item(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub
    ''' <summary>
    ''' Clears the grid and sets 32 columns, with two starting rows, and gives headers to columns 0
    ''' to 2, 25 to 27 and the six month columns.
    ''' </summary>
    Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 32
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 60
            .HeaderText = "ESS No"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(1)
            .Width = 60
            .HeaderText = "Unit"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(2)
            .Width = 200
            .HeaderText = "Name"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(25)
            .Width = 75
            .HeaderText = "Days"
        End With
        With MSF.Columns(26)
            .Width = 75
            .HeaderText = "Amount"
        End With
        With MSF.Columns(27)
            .Width = 75
            .HeaderText = "OTHours"
        End With

        mDate = cmDate.Value
        ' Only I = 0, 3, 6, 9, 12 and 15 pass the Mod test, so the month headers go on columns 3,
        ' 6, 9, 12, 15 and 18, each the first of a three-column month group. If cmDate is in
        ' November, they read November, December, January and so on.
        For I = 0 To 16
            If I Mod 3 = 0 Then
                If I <> 0 Then
                    ' December steps to January of the next year; any other month steps to the
                    ' first of the following month in the same year.
                    If mDate.Month = 12 Then
                        mDate = "1/Jan/" & mDate.Year + 1
                    Else
                        mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                    End If
                End If
                With MSF.Columns(3 + I)
                    .Width = 75
                    .HeaderText = mName(mDate.Month)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Refills the customer list when focus leaves the area combo, with every customer for "ALL"
    ''' and otherwise only those whose uArea matches the text.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            Dim Cmd1 As SqlClient.SqlCommand
            Dim DR1 As SqlClient.SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd1 = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
            DR1 = Cmd1.ExecuteReader
            While DR1.Read
                Combo1.Items.Add(DR1.Item(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            Dim Cmd1 As SqlClient.SqlCommand
            Dim DR1 As SqlClient.SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd1 = New SqlClient.SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            Cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)
            DR1 = Cmd1.ExecuteReader
            While DR1.Read
                Combo1.Items.Add(DR1.Item(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub

    ''' <summary>
    ''' The selected customer number is used as the Unit filter on empMain, so only that unit's
    ''' employees are considered.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        Dim sum As Long
        Dim sum1, sum2, sum3 As Integer
        MsfInit()
        I = 0
        UnitVar = Combo1.Text
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd2 As SqlClient.SqlCommand
        Dim DR2 As SqlClient.SqlDataReader
        Cmd2 = New SqlClient.SqlCommand("select EssNo,eName,esiNo,EsiHosp,UNIT  from empMain where  Unit=@Unit order by essNo", Conn)
        Cmd2.Parameters.AddWithValue("@Unit", UnitVar)
        DR2 = Cmd2.ExecuteReader
        I = 0
        While DR2.Read
            Dim Cmd1 As SqlClient.SqlCommand
            Dim DR1 As SqlClient.SqlDataReader
            ' The outer reader DR2 keeps Conn busy, so each per-employee check runs on Conn02,
            ' reopened for every employee.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Cmd1 = New SqlClient.SqlCommand("select wDays,LBAmt,(ExwDays+ ExotwDays) as Exwdays1 from attnsal" _
           & " where essno=@essno and Unit = @Unit and LBAmt > 0" _
           & " and (aMonth >=@fromMonth and aMonth <= @toMonth)", Conn02)
            Cmd1.Parameters.AddWithValue("@essno", DR2.Item("EssNo"))
            Cmd1.Parameters.AddWithValue("@Unit", UnitVar)
            ' The window runs from cmDate through cmDate plus five months, which gives six months
            ' inclusive and matches the six month groups in the grid.
            Cmd1.Parameters.AddWithValue("@fromMonth", DateFormat(cmDate.Value))
            Cmd1.Parameters.AddWithValue("@toMonth", DateFormat(cmDate.Value.AddMonths(5)))
            DR1 = Cmd1.ExecuteReader
            ' An employee is listed when any of the six months shown has a row with a positive
            ' LBAmt; a NULL LBAmt does not count.
            If DR1.Read Then
                If IIf(IsDBNull(DR1.Item(1)), 0, DR1.Item(1)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR2.Item("ESSNo").ToString
                    MSF.Rows(I).Cells(1).Value = DR2.Item("Unit").ToString
                    MSF.Rows(I).Cells(2).Value = DR2.Item("eName").ToString
                    I = I + 1
                    MSF.Rows.Add(1)
                End If
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        n1Var = I - 1
        For I = 0 To n1Var
            ' Each employee row starts at column 2, and each month moves ColNo three places, so
            ' month J fills columns 3 + 3J to 5 + 3J.
            ColNo = 2
            mDate = cmDate.Value
            For J = 0 To 5
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                Dim Cmd1 As SqlClient.SqlCommand
                Dim DR1 As SqlClient.SqlDataReader
                ' Only the salNo = 1 row for that exact month is read, and it fills the month's
                ' three cells.
                Cmd1 = New SqlClient.SqlCommand("select wDays,LBAmt,(ExwDays+ ExotwDays) as Exwdays1 from attnsal where essno=@essno and Unit = @Unit and aMonth=@aMonth and salNo=1", Conn)
                Cmd1.Parameters.AddWithValue("@essno", MSF.Rows(I).Cells(0).Value)
                Cmd1.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(mDate))
                DR1 = Cmd1.ExecuteReader
                If DR1.Read Then
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR1.Item("wDays"), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(IIf(IsDBNull(DR1.Item("LBAmt")), 0, DR1.Item("LBamt")), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR1.Item("Exwdays1"), 0)
                Else
                    ' A month with no row is skipped by three columns, so the later months stay in
                    ' their own groups.
                    ColNo = ColNo + 3
                End If
                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next
        Next
        ' Column totals: when the inner loop ends, J is n1Var + 1, so each sum is written to the
        ' row just after the last employee.
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            ' With no employees, J ends at 0 and the zero totals land in row 0.
            MSF.Rows(J).Cells(K).Value = sum
        Next
        For J = 0 To n1Var
            sum1 = 0 : sum2 = 0 : sum3 = 0
            ' Columns 3 to 20 hold the six month groups; (K - 3) Mod 3 picks the field. For
            ' example, K = 4 gives 1 and adds to the amount total, and K = 8 gives 5 and adds to
            ' the days total.
            For K = 3 To 20
                Select Case K - 3
                    Case 0, 3, 6, 9, 12, 15
                        sum1 = sum1 + Val(MSF.Rows(J).Cells(K).Value)
                    Case 1, 4, 7, 10, 13, 16
                        sum2 = sum2 + Val(MSF.Rows(J).Cells(K).Value)
                    Case 2, 5, 8, 11, 14, 17
                        sum3 = sum3 + Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next
            MSF.Rows(J).Cells(25).Value = sum1
            MSF.Rows(J).Cells(26).Value = sum2
            MSF.Rows(J).Cells(27).Value = sum3
        Next
        ' Totals are computed again after the per-row sums, so the totals row also carries the
        ' grand totals in columns 25 to 27.
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = sum
        Next
    End Sub

    ''' <summary>
    ''' Same flow as butDisDetails, but the employee list and the window check are not limited to
    ''' one unit.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click
        Dim sum As Long
        Dim sum1, sum2, sum3 As Integer
        MsfInit()
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd2 As SqlClient.SqlCommand
        Dim DR2 As SqlClient.SqlDataReader
        ' The whole of empMain is read; each employee's Unit from this list is later copied to
        ' grid column 1.
        Cmd2 = New SqlClient.SqlCommand("select EssNo,eName,esiNo,EsiHosp,UNIT  from empMain " _
         & " order by essNo", Conn)
        DR2 = Cmd2.ExecuteReader
        I = 0
        While DR2.Read
            Dim Cmd1 As SqlClient.SqlCommand
            Dim DR1 As SqlClient.SqlDataReader
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Cmd1 = New SqlClient.SqlCommand("select wDays,LBAmt,(ExwDays+ ExotwDays) as Exwdays1 from attnsal" _
           & " where essno=@essno and LBAmt > 0 and (aMonth >=@fromMonth and aMonth <= @toMonth)", Conn02)
            Cmd1.Parameters.AddWithValue("@essno", DR2.Item("EssNo"))
            Cmd1.Parameters.AddWithValue("@fromMonth", DateFormat(cmDate.Value))
            Cmd1.Parameters.AddWithValue("@toMonth", DateFormat(cmDate.Value.AddMonths(5)))
            DR1 = Cmd1.ExecuteReader
            If DR1.Read Then
                If IIf(IsDBNull(DR1.Item(1)), 0, DR1.Item(1)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR2.Item("ESSNo").ToString
                    MSF.Rows(I).Cells(1).Value = DR2.Item("Unit").ToString
                    MSF.Rows(I).Cells(2).Value = DR2.Item("eName").ToString
                    I = I + 1
                    MSF.Rows.Add(1)
                End If
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Months are still filled by Unit, taken from grid column 1, so the cells depend on the
        ' employee's current unit in empMain.
        n1Var = I - 1
        For I = 0 To n1Var
            ColNo = 2
            mDate = cmDate.Value
            For J = 0 To 5
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                Dim Cmd1 As SqlClient.SqlCommand
                Dim DR1 As SqlClient.SqlDataReader
                Cmd1 = New SqlClient.SqlCommand("select wDays,LBAmt,(ExwDays+ ExotwDays) as Exwdays1 from attnsal where essno=@essno and Unit = @Unit and aMonth=@aMonth and salNo=1", Conn)
                Cmd1.Parameters.AddWithValue("@essno", MSF.Rows(I).Cells(0).Value)
                Cmd1.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(mDate))
                DR1 = Cmd1.ExecuteReader
                If DR1.Read Then
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR1.Item("wDays"), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(IIf(IsDBNull(DR1.Item("LBAmt")), 0, DR1.Item("LBamt")), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR1.Item("Exwdays1"), 0)
                Else
                    ColNo = ColNo + 3
                End If
                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next
        Next
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = sum
        Next
        For J = 0 To n1Var
            sum1 = 0 : sum2 = 0 : sum3 = 0
            For K = 3 To 20
                Select Case K - 3
                    Case 0, 3, 6, 9, 12, 15
                        sum1 = sum1 + Val(MSF.Rows(J).Cells(K).Value)
                    Case 1, 4, 7, 10, 13, 16
                        sum2 = sum2 + Val(MSF.Rows(J).Cells(K).Value)
                    Case 2, 5, 8, 11, 14, 17
                        sum3 = sum3 + Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next
            MSF.Rows(J).Cells(25).Value = sum1
            MSF.Rows(J).Cells(26).Value = sum2
            MSF.Rows(J).Cells(27).Value = sum3
        Next
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = sum
        Next
    End Sub

    ''' <summary>
    ''' Builds an HTML report from the grid and opens it with the default handler for .htm files.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        ' The loop stops before the grid's last row. With rows added after each employee, this
        ' still takes in the totals row written below the employees.
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        ' Every 45 rows a new page header starts, with company lines, the period start month, the
        ' page number and the unit from Combo1.
        While n1Var < rnoVar
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=90% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=11>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=11> BONUS STATEMENT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=11>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=5> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=6 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=11>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=11> Unit : " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td  align=center>ESI No</td>"
                StrVar = StrVar & "<td  align=left>Unit</td>"
                StrVar = StrVar & "<td  align=left>Name</td>"
                ' One header cell spanning three columns for each month, taken from the grid
                ' headers set by MsfInit.
                For I = 0 To 16
                    If I Mod 3 = 0 Then StrVar = StrVar & "<td colspan=3 width=5% align=center>" & MSF.Columns(I + 3).HeaderText & "</td>"
                Next
            End If
            StrVar = StrVar & "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            ' Appending "" turns an empty cell into an empty string before Left trims unit to 10
            ' characters and name to 15.
            StrVar = StrVar & "<td  align=left>" & Strings.Left(MSF.Rows(n1Var).Cells(1).Value & "", 10) & "</td>"
            StrVar = StrVar & "<td align=left>" & Strings.Left(MSF.Rows(n1Var).Cells(2).Value & "", 15) & "</td>"
            For K = 3 To 20
                StrVar = StrVar & "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(K).Value, 0) & "</td>"
            Next

            n1Var = n1Var + 1
            ' After each 45th row the table is closed and a page-break element is added, and the
            ' page number goes up for the next header.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While
        ' The file goes to the current working directory and is overwritten on each print.
        Dim path As String = ".\htmlfile.htm"
        Dim objWriter As New System.IO.StreamWriter(path)
        objWriter.Write(StrVar)
        objWriter.Close()

        path = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        Process.Start(path)
    End Sub

    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' PaperSize takes hundredths of an inch, so this page is 7 by 10.5 inches, used in
        ' portrait.
        Dim Psize As New PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = Psize
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

    End Sub

    ''' <summary>
    ''' Writes the counter n1Var into column 0 of row n1Var, then appends a row, so each click fills
    ''' the next row. It shares n1Var with the display and print handlers.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MSF.Rows(n1Var).Cells(0).Value = n1Var
        n1Var = n1Var + 1
        MSF.Rows.Add(1)
    End Sub

    ''' <summary>
    ''' Exports the grid to a new Excel workbook through late-bound COM automation, saves it beside
    ''' the executable and opens it in Excel.
    ''' </summary>
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim fname As String
        fname = System.AppDomain.CurrentDomain.BaseDirectory() & "reportExcelSheet.xlsx"

        Dim exApp = CreateObject("Excel.Application")
        Dim exBook = exApp.Workbooks.Add()
        Dim exSheet = exBook.Worksheets(1)

        exSheet.Range("A1").Value = "Last Name"

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        ' This overwrites the earlier A1 text with the report title; A2 holds the period start
        ' month.
        exSheet.Range("A1").Value = "BONUS Period STATEMENT "
        exSheet.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        For I = 0 To 16
            If I Mod 3 = 0 Then
                ' Chr(I + 68) maps I = 0 to "D", so sheet column D lines up with grid column 3.
                ' The other headers go to G, J, M, P and S, in row 3 below the title and month.
                StrVar = Chr(I + 68) & "3"
                exSheet.Range(StrVar).Value = MSF.Columns(I + 3).HeaderText
            End If
        Next

        ' As in printing, rows run up to but not including the grid's last row, and columns 0 to
        ' 20 cover the identity and all six month groups.
        While n1Var < rnoVar
            For K = 0 To 20
                ' Chr(K + 65) maps K = 0 to "A" and K = 20 to "U". Grid row 0 goes to sheet row 4,
                ' below the header row.
                StrVar = Chr(K + 65) & n1Var + 4
                exSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        End While

        ' Turning off alerts lets SaveAs replace an existing file of the same name without a
        ' prompt.
        exApp.DisplayAlerts = False
        exBook.SaveAs(fname)

        exApp.Quit()

        ' The path is wrapped in quotes so a base directory with spaces still reaches Excel as one
        ' argument.
        Process.Start("EXCEL.EXE", """" & fname & """")
    End Sub
End Class
