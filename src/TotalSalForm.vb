' Sums salary figures per unit for a chosen month from the AttnSal table into a four-column grid,
' adds a totals row, and exports the grid as a paged HTML page or as an Excel workbook. On load
' the month picker is set to the first day of the previous month. The display buttons rebuild MSF
' through MsfInit before filling it. The print and Excel buttons read whatever MSF holds at that
' moment, up to but not including its last row. The shared fields n1Var, n2Var and rnoVar serve as
' row, page and bound counters, and each handler resets the ones it uses.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports System.IO

Public Class TotalSalForm
    Dim ColNo As Byte, UnitVar, essNoVar As String, rnoVar As Integer, n1Var As Integer, n2Var As Integer
    Dim mDate As Date
    Private Cmd1p As New SqlCommand
    Private DR1p As SqlDataReader
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub TotalSalForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        n1Var = 0
        cmDate.Value = Date.Today
        ' A January date becomes 1 December of the year before; any other month gives day 1 of the
        ' month before, so any day in March yields 1 February.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        Call MsfInit()
    End Sub
    Public Sub MsfInit()
        Dim c As DataGridViewColumn
        MSF.Rows.Clear()
        MSF.ColumnCount = 4
        MSF.RowCount = 2
        c = MSF.Columns(0)
        c.Width = 260
        c.HeaderText = "Unit"
        c.DefaultCellStyle.BackColor = Color.LightGray
        c = MSF.Columns(1)
        c.Width = 180
        c.HeaderText = "Gross Sal"
        c.DefaultCellStyle.BackColor = Color.LightGray


        c = MSF.Columns(2)
        c.Width = 180
        c.HeaderText = "Net Sal"
        c.DefaultCellStyle.BackColor = Color.LightGray
        c = MSF.Columns(3)
        c.Width = 180
        c.HeaderText = "Bonus Amt"
    End Sub
    Private Sub butDisDetails_Click(sender As Object, e As EventArgs) Handles butDisDetails.Click, butDisAll.Click
        Dim SumVarL As Long, Cmdv As SqlCommand, Drv As SqlDataReader
        Call MsfInit()
        ' The connection is closed first so that Open does not fail on a connection left open by
        ' another call.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Gross is TOTALE plus adotamt. Net is FinalSal plus adotamt, less adotamt times @EsiPer:
        ' FinalSal 1000, adotamt 200 and a rate of 0.01 give 1200 - 2 = 1198. Only rows with
        ' positive FinalSal count.
        Cmdv = New SqlCommand("select Unit,SUM(TOTALE+adotamt) as totalE,(sum(FinalSal+adotamt) - sum(adotamt* @EsiPer)) as FinalSal,sum(BonusPaidAmt) AS  BonusPaidAmt from AttnSal where aMonth=@aMonth and FinalSal > 0 group by Unit  order by Unit", Conn)
        Cmdv.Parameters.AddWithValue("@EsiPer", ESIempPerVar)
        Cmdv.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))

        Drv = Cmdv.ExecuteReader
        I = 0
        Do While Drv.Read
            MSF.Rows(I).Cells(0).Value = Drv("Unit").ToString
            ' Math.Round with no mode rounds midpoints to even, so 2.5 shows as 2 and 3.5 as 4.
            MSF.Rows(I).Cells(1).Value = Math.Round(Drv("TotalE"), 0)
            MSF.Rows(I).Cells(2).Value = Math.Round(Drv("FinalSal"), 0)
            MSF.Rows(I).Cells(3).Value = Math.Round(Drv("BonusPaidAmt"), 0)

            I = I + 1
            MSF.Rows.Add(1)
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' n1Var becomes the last unit row. With no units it is -1, the inner loop never runs, and
        ' zero totals land in row 0.
        n1Var = I - 1
        ''*******  Adding Total amount on each column ********
        For K = 1 To 3
            SumVarL = 0
            For J = 0 To n1Var
                SumVarL = SumVarL + MSF.Rows(J).Cells(K).Value
            Next J
            ' Once For J ends, J equals n1Var + 1, the row just after the last unit, which holds
            ' the column total.
            MSF.Rows(J).Cells(K).Value = SumVarL
        Next K
    End Sub
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        ' Excluding the final row still prints the totals row: n units give n + 2 rows, and rows 0
        ' to n are printed.
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do While n1Var < rnoVar
            ' Each block of 45 rows opens a new table with the company, month and page headers.
            ' The check further down closes it after its 45th row, adds a page break and bumps the
            ' page number; 50 rows print as rows 0-44 and 45-49.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf
                StrVar = StrVar & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=90% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=2>" & "=========== Company Name ===========" & "</td>"
                StrVar = StrVar & "<td width=50% colspan=2> UNITWISE SALARY AMOUNT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=2>" & "=========== Address Line1  ===========" & "</td>"
                StrVar = StrVar & "<td colspan=1> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=1 align=right>" & "PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=2>" & "=========== Address Line2  ===========" & "</td>"
                StrVar = StrVar & "<td colspan=2>  </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr>"
                For I = 0 To 3
                    StrVar = StrVar & "<td  align=center>" & MSF.Columns(I).HeaderText & "</td>"
                Next I
                StrVar = StrVar & "</tr>"
            End If
            StrVar = StrVar & "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            StrVar = StrVar & "<td  align=RIGHT>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(2).Value & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(3).Value & "</td> </tr>"
            n1Var = n1Var + 1
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        Loop
        Dim location As String = ".\htmlfile.htm"

        ' The relative path resolves against the process's current directory, and the file is
        ' overwritten on each print.
        Dim sw As StreamWriter = New StreamWriter(location)
        sw.Write(StrVar)
        sw.Close()

        location = "file:///" + Path.GetFullPath(".\htmlfile.htm")
        ' Process.Start hands the file URL to the shell, which opens it in the default program for
        ' .htm files.
        System.Diagnostics.Process.Start(location)
    End Sub
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim FileName As String = AppDomain.CurrentDomain.BaseDirectory
        FileName = FileName & "PayrollExcelSheet.xlsx"

        Dim objXceL, objWb, xlWorksheets As Object
        ' Excel is driven by late-bound COM automation, so this needs Excel installed and calls
        ' are resolved at run time.
        objXceL = CreateObject("Excel.Application")
        objWb = objXceL.Workbooks.Add
        xlWorksheets = objWb.Worksheets(1)

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        xlWorksheets.Range("A1").Value = "Unitwise Salary STATEMENT "
        xlWorksheets.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        ' Headers go in row 3, columns A to D, below the title and month rows.
        For I = 0 To 3
            StrVar = Chr(I + 65) & "3"
            xlWorksheets.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next I
        Do While n1Var < rnoVar
            For K = 0 To 3
                ' Grid column K maps to letter Chr(65 + K), 0 to A and 3 to D; grid row n goes to
                ' sheet row n + 4, below the title, the month and the headers.
                StrVar = Chr(K + 65) & n1Var + 4
                xlWorksheets.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1

        Loop

        ' Turning alerts off lets SaveAs replace an existing PayrollExcelSheet.xlsx without a
        ' prompt.
        objXceL.DisplayAlerts = False
        objWb.SaveAs(FileName)
        objXceL.Quit()
        Process.Start("EXCEL.EXE", """" & FileName & """")     ' Open the spreadsheet
    End Sub
End Class
