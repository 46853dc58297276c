' Builds month-wise payroll summaries from the AttnSal table into the MSF grid, and exports
' whatever the grid holds to an HTML page or an Excel workbook. Each report button rebuilds the
' grid's columns, runs a query filtered on the month chosen in cmDate, writes one row per unit or
' employee, and appends a totals row below the data. The print and Excel handlers only read the
' grid, so a report button has to run first for an export to carry data. Queries go through the
' shared Conn, except the per-employee bank lookup, which uses Conn02 while Conn's reader is still
' open.
Imports System.Data.SqlClient
Public Class SummaryReportForm
    Dim ColNo, PrintVar As Byte
    Dim UnitVar, essNoVar, MsgVar As String
    ''' <summary>
    ''' n1Var ends each report as the index of the last data row (-1 when nothing comes back) and
    ''' serves as the row counter while exporting; n2Var is the page number when printing and the
    ''' last column index in Excel; rnoVar is how many grid rows an export writes.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    Dim mDate As Date
    ''' <summary>
    ''' Second connection to the same attached database file, named by DatabaseNameVar. The
    ''' bank-number lookup needs it because Conn is busy with an open data reader at that moment,
    ''' and a SqlConnection without multiple active result sets cannot run a second command then.
    ''' </summary>
    Public Conn02 As SqlConnection = New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub SummaryReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        n1Var = 0
        cmDate.Value = Today
        ' Defaults the month to the 1st of the previous month. In January, Month - 1 would be 0,
        ' so the picker rolls back to 1 December of the year before; in any other month it steps
        ' back one, e.g. a run in May shows 1 April.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New DateTime(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New DateTime(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
    End Sub
    ''' <summary>
    ''' Sets the four-column layout shown before any report has run; each report button later
    ''' replaces the headers and widths with its own.
    ''' </summary>
    Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 4
        MSF.RowCount = 2

        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(1)
            .Width = 180
            .HeaderText = "Gross Sal"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(2)
            .Width = 180
            .HeaderText = "Net Sal"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With

        With MSF.Columns(3)
            .Width = 180
            .HeaderText = "Bonus Amt"
        End With
    End Sub

    ''' <summary>
    ''' Salary summary per unit: FinalSal plus adotamt, less adotamt times the ESIempPerVar factor.
    ''' For example, with FinalSal 10000, adotamt 500 and a factor f, the unit shows 10500 - 500f.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 4
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
        End With
        With MSF.Columns(1)
            .Width = 180
            .HeaderText = "Amount"
        End With
        With MSF.Columns(2)
            .Width = 180
            .HeaderText = ""
        End With

        With MSF.Columns(3)
            .Width = 180
            .HeaderText = ""
        End With

        ' Each report sets PrintVar to its own code (0 to 6 across the buttons) and MsgVar to its
        ' title.
        PrintVar = 0
        MsgVar = "Salary Summary Statement"
        ' Closing first means Open works whatever state an earlier handler left Conn in, since
        ' Open on an already open connection throws.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdSF As New SqlCommand("select unit,(sum(FinalSal+adotamt) - sum(adotamt* @esiEmp )) as  TotalAmt from AttnSal where  aMonth=@aMonth group by Unit order by Unit", Conn)
        CmdSF.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf("Unit").ToString
                ' Math.Round with 0 digits rounds halves to even, so 2.5 becomes 2 and 3.5 becomes
                ' 4.
                MSF.Rows(I).Cells(1).Value = Math.Round(Rsf("TotalAmt"), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        n1Var = I - 1

        ' Column totals go into row I, because the inner loop leaves J at n1Var + 1. With three
        ' units in rows 0-2, J ends at 3. With no units, n1Var is -1, the inner loop is skipped,
        ' and a 0 total lands in row 0.
        For K = 1 To 1
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' Writes every grid row except the last spare one as HTML tables of 45 rows per page, then
    ''' opens the file through its file URL with the system's default handler. For example, 3 units
    ''' give RowCount 5 and rnoVar 4, so rows 0-3 (the units plus the totals) print on page 1.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0 : n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        While n1Var < rnoVar
            ' A page header with the month, the page number and the current column headers starts
            ' at rows 0, 45, 90 and so on, so it follows whichever report last filled the grid.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf & _
                   "<table align=center border=1 bordercolor=#DDDDDD width=90% cellpadding=0 cellspacing=0>" & vbCrLf & _
                   "<tr> <td width=50% colspan=2>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=2> UNITWISE SALARY AMOUNT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=2>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=1> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=1 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=2>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=2>  </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr>"
                For I = 0 To MSF.ColumnCount - 1 : StrVar = StrVar & "<td  align=center>" & MSF.Columns(I).HeaderText & "</td>" : Next
                StrVar = StrVar & "</tr>"
            End If

            StrVar = StrVar & "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            StrVar = StrVar & "<td  align=RIGHT>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
            For I = 2 To MSF.ColumnCount - 1 : StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(I).Value & "</td>" : Next
            StrVar = StrVar & " </tr>"

            n1Var = n1Var + 1
            ' After every 45th row the table closes, and an empty heading styled page-break-after
            ' forces a new page when printed from the browser.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While

        ' The relative path resolves against the process's current directory, and StreamWriter
        ' overwrites any earlier file of that name.
        Dim MyFile As String = ".\htmlfile.htm"
        Dim sw As New System.IO.StreamWriter(MyFile)
        sw.Write(StrVar)
        sw.Close()
        MyFile = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(MyFile)
    End Sub

    ''' <summary>
    ''' Drives Excel through late-bound COM automation, so Excel must be installed. It copies the
    ''' grid into a new workbook, saves it beside the executable, quits that instance, and starts
    ''' Excel again on the saved file.
    ''' </summary>
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim FileName As String = AppDomain.CurrentDomain.BaseDirectory & "eagleExcelSheet.xlsx"
        Dim oExcel As Object, oBook As Object, oSheet As Object
        oExcel = CreateObject("Excel.Application")
        oBook = oExcel.Workbooks.Add
        oSheet = oBook.Worksheets(1)

        n1Var = 0 : n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        oSheet.Range("A1").Value = "Unitwise Salary STATEMENT "
        oSheet.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")
        n2Var = MSF.ColumnCount - 1
        For I = 0 To n2Var
            ' Column letters come from offsetting "A" by the column index, which covers at most 26
            ' columns; the widest report here has 8.
            StrVar = Chr(I + Asc("A")) & "3"
            oSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        ' Uses the same rnoVar cutoff as printing: the totals row is included and the spare last
        ' row is left out.
        While n1Var < rnoVar
            ' & binds looser than +, so n1Var + 4 is added before the join, giving e.g. "B5" for
            ' grid row 1, column 1.
            For K = 0 To n2Var
                ' Grid row n goes to sheet row n + 4, below the title, the month and the headers.
                StrVar = Chr(K + Asc("A")) & n1Var + 4
                oSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        End While
        ' With alerts off, SaveAs overwrites an existing workbook of the same name without asking.
        oExcel.DisplayAlerts = False
        oBook.SaveAs(FileName)
        oExcel.Quit()
        Call System.Diagnostics.Process.Start("EXCEL.EXE", """" & FileName & """")
    End Sub

    ''' <summary>
    ''' ESI summary per unit. The wage base drops washingallowance and adds adotAmt, and the two
    ''' rate headers show the configured factors followed by "%".
    ''' </summary>
    Private Sub butDisESI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisESI.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 8
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "Salary"
        End With
        With MSF.Columns(2)
            .Width = 100
            .HeaderText = ESIempPerVar & "%"
        End With
        With MSF.Columns(3)
            .Width = 100
            .HeaderText = ESIcompPerVar & "%"
        End With
        With MSF.Columns(4)
            .Width = 100
            .HeaderText = "Total"
        End With
        With MSF.Columns(5)
            .Width = 100
            .HeaderText = "WA"
        End With

        With MSF.Columns(6)
            .Width = 100
            .HeaderText = "Wage1"
        End With
        PrintVar = 1
        MsgVar = "ESI Summary Report"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Each ESI column adds adotAmt times its factor to the summed ESI. With factors e and c
        ' and adotAmt summing to 1000, Col2 is sum(esi) + 1000e, Col3 is sum(esiComp) + 1000c, and
        ' Col4 is both sums + 1000(e + c), so Col4 equals Col2 plus Col3 before rounding.
        Dim CmdSF As New SqlCommand("select unit,sum((TotalE-washingallowance)+adotAmt) as Col1,(sum(esi)+ sum(adotAmt)* " & _
                      "@esiEmp) as Col2,(sum(esiComp)+ sum(adotAmt)* @esiComp) as Col3,(sum(esi)+sum(esiComp)+sum(adotAmt)* " & _
                      "@esiTotal) as Col4,sum(washingallowance) as Col5,sum(WashingWage) as Col6" & _
                      " from AttnSal where aMonth=@aMonth group by Unit order by Unit", Conn)
        CmdSF.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        CmdSF.Parameters.AddWithValue("@esiComp", ESIcompPerVar)
        CmdSF.Parameters.AddWithValue("@esiTotal", ESIempPerVar + ESIcompPerVar)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf("Unit").ToString
                MSF.Rows(I).Cells(1).Value = Math.Round(Rsf("Col1"), 0)
                MSF.Rows(I).Cells(2).Value = Math.Round(Rsf("Col2"), 0)
                MSF.Rows(I).Cells(3).Value = Math.Round(Rsf("Col3"), 0)
                MSF.Rows(I).Cells(4).Value = Math.Round(Rsf("Col4"), 0)
                MSF.Rows(I).Cells(5).Value = Math.Round(Rsf("Col5"), 0)
                MSF.Rows(I).Cells(6).Value = Math.Round(Rsf("Col6"), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        ' Totals cover columns 1 to 6, which are all the numeric columns filled above.
        For K = 1 To 6
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' PF summary per unit. The wage base sums Basic, davda, TravAlw1, conv and washingallowance,
    ''' and the 12% and 13% headers are fixed labels that don't come from the data.
    ''' </summary>
    Private Sub butDisPF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisPF.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 6
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "Salary"
        End With
        With MSF.Columns(2)
            .Width = 100
            .HeaderText = "EE-12%"
        End With
        With MSF.Columns(3)
            .Width = 100
            .HeaderText = "ER-13%"
        End With
        With MSF.Columns(4)
            .Width = 100
            .HeaderText = "Total"
        End With
        With MSF.Columns(5)
            .Width = 100
            .HeaderText = "Gross Total"
        End With
        PrintVar = 2
        MsgVar = "PF Summary Report"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdSF As New SqlCommand("select unit,sum(Basic + davda + TravAlw1 + conv + washingallowance) as Col1,sum(PF) as Col2,sum(pfComp) as Col3," & _
           "sum(pf + pfcomp) as Col4,sum(TotalE) as Col5, sum(adotamt) as Col6 from AttnSal where aMonth=@aMonth " & _
           " group by Unit order by Unit", Conn)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf("Unit").ToString
                MSF.Rows(I).Cells(1).Value = Math.Round(Rsf("Col1"), 0)
                MSF.Rows(I).Cells(2).Value = Math.Round(Rsf("Col2"), 0)
                MSF.Rows(I).Cells(3).Value = Math.Round(Rsf("Col3"), 0)
                ' Total is rebuilt from the two rounded cells instead of using Col4, so it always
                ' matches the EE and ER amounts shown. For example, 1200.4 and 1300.6 round to
                ' 1200 and 1301, giving a total of 2501.
                MSF.Rows(I).Cells(4).Value = Val(MSF.Rows(I).Cells(2).Value) + Val(MSF.Rows(I).Cells(3).Value)
                ' Gross Total is TotalE plus adotamt, each rounded before adding.
                MSF.Rows(I).Cells(5).Value = Math.Round(Rsf("Col5"), 0) + Math.Round(Rsf("Col6"), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        ' Column 5 is included in the totals, so Gross Total is summed along with the four amounts
        ' before it.
        For K = 1 To 5
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' Leave bonus advance (LBAmt) summed per unit, with the same fill and totals pattern as the
    ''' other per-unit reports.
    ''' </summary>
    Private Sub butDisLeaveBonusAdv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisLeaveBonusAdv.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 2
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "Amount"
        End With

        PrintVar = 4
        MsgVar = "Leave Bonus Advance Summary Report"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdSF As New SqlCommand("select  unit,sum(LBAmt)  as TotalAmt  from AttnSal where aMonth=@aMonth" & _
            " group by Unit order by Unit", Conn)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf("Unit").ToString
                MSF.Rows(I).Cells(1).Value = Math.Round(Rsf("TotalAmt"), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        For K = 1 To 1
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' Per-employee list of salNo 2 or 3 rows with a positive FinalSal, sorted by unit and then
    ''' name. Net Amt is FinalSal, Gross Amt is TotalE, and the bank number comes from a second
    ''' table.
    ''' </summary>
    Private Sub butDisAddSal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAddSal.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 6
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Bank A/c No"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "ESSNo"
        End With
        With MSF.Columns(2)
            .Width = 100
            .HeaderText = "Name"
        End With
        With MSF.Columns(3)
            .Width = 100
            .HeaderText = "Unit"
        End With
        With MSF.Columns(4)
            .Width = 100
            .HeaderText = "Net Amt"
        End With
        With MSF.Columns(5)
            .Width = 100
            .HeaderText = "Gross Amt"
        End With

        PrintVar = 5
        MsgVar = "Additional Salary Report"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdSF As New SqlCommand("select essNo,eName,FinalSal,Unit,TotalE " & _
           " from AttnSal where aMonth=@aMonth and finalSal > 0 and ( salNo=2 OR salNo=3 )" & _
           " order by unit,eName", Conn)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                ' Conn02 is closed and reopened for each record, which also ends the previous
                ' lookup's reader, so the next ExecuteReader on it can run.
                If Conn02.State = ConnectionState.Open Then Conn02.Close()
                Conn02.Open()
                Dim CmdSFnew As New SqlCommand("select hdfcNo from empmain where essno=@essNo and unit = @unit", Conn02)
                CmdSFnew.Parameters.AddWithValue("@essNo", Rsf(0))
                CmdSFnew.Parameters.AddWithValue("@unit", Rsf(3))
                Dim Rsfnew As SqlDataReader = CmdSFnew.ExecuteReader()
                ' The bank number is matched on both essno and unit, and only the first match is
                ' used. With no match the cell stays empty.
                If Rsfnew.Read() Then MSF.Rows(I).Cells(0).Value = Rsfnew(0).ToString

                ' Rsf fields are read by their position in the select list: 0 essNo, 1 eName, 2
                ' FinalSal, 3 Unit, 4 TotalE.
                MSF.Rows(I).Cells(1).Value = Rsf(0).ToString
                MSF.Rows(I).Cells(2).Value = Rsf(1).ToString
                MSF.Rows(I).Cells(3).Value = Rsf(3).ToString
                MSF.Rows(I).Cells(4).Value = Math.Round(Rsf(2), 0)
                MSF.Rows(I).Cells(5).Value = Math.Round(Rsf(4), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        ' Only the two amount columns get totals; the text columns in that row stay empty.
        For K = 4 To 5
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' Lists each employee with a positive lwfAmt for the month, sorted by unit and essno, with a
    ''' single total under Amount.
    ''' </summary>
    Private Sub butDisLWF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisLWF.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 4
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "EssNo"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "Name"
        End With
        With MSF.Columns(2)
            .Width = 100
            .HeaderText = "Unit"
        End With
        With MSF.Columns(3)
            .Width = 100
            .HeaderText = "Amount"
        End With

        PrintVar = 6
        MsgVar = "LWF Summary Statement"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        ' The lwfamt > 0 filter keeps zero rows out, so the total counts only employees who
        ' actually pay LWF.
        Dim CmdSF As New SqlCommand("select  essno,ename," & _
                   "unit,lwfAmt from AttnSal where  aMonth=@aMonth and lwfamt>0" & _
                   " order by Unit,essno", Conn)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf(0).ToString
                MSF.Rows(I).Cells(1).Value = Rsf(1).ToString
                MSF.Rows(I).Cells(2).Value = Rsf(2).ToString
                MSF.Rows(I).Cells(3).Value = Math.Round(Rsf(3), 0)
                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        For K = 3 To 3
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub

    ''' <summary>
    ''' PT summed per unit, using the same two-column layout as the leave bonus report.
    ''' </summary>
    Private Sub butDisPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisPT.Click
        MSF.Rows.Clear()
        MSF.ColumnCount = 2
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 260
            .HeaderText = "Unit"
        End With
        With MSF.Columns(1)
            .Width = 100
            .HeaderText = "Amount"
        End With

        PrintVar = 3
        MsgVar = "PT Summary Report"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdSF As New SqlCommand("select  unit,sum(PT)   as TotalAmt  from AttnSal where aMonth=@aMonth" & _
           " group by Unit order by Unit", Conn)
        CmdSF.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim Rsf As SqlDataReader = CmdSF.ExecuteReader()
        I = 0
        While Rsf.Read()
            If 1 = 1 Then
                MSF.Rows(I).Cells(0).Value = Rsf("Unit").ToString
                MSF.Rows(I).Cells(1).Value = Math.Round(Rsf("TotalAmt"), 0)

                I = I + 1
                MSF.Rows.Add(1)
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        n1Var = I - 1
        For K = 1 To 1
            Dim SUMV As Long = 0
            For J = 0 To n1Var
                SUMV += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = SUMV
        Next
    End Sub
End Class
