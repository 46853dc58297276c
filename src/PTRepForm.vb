' Builds a monthly PT report from the AttnSal table into the MSF grid and sends it out as an HTML
' page, a printed document or an Excel workbook. On load the month picker defaults to the previous
' month and the customer and area lists are filled, and leaving the area box narrows the customer
' list. The two display buttons run the same query, one limited to the unit chosen in Combo1, and
' append a totals row for Salary and PT Amt. The HTML, print and Excel outputs read grid rows from
' 0 up to, but not including, the grid's last row, using the shared counters n1Var, n2Var and
' rnoVar. A display button must fill the grid before any output has data to send.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Public Class PTRepForm
    ''' <summary>
    ''' n1Var is the row cursor and rnoVar the end row. n2Var holds the HTML page number, and in
    ''' PrintPage it holds a remainder. The print handlers carry these values from one PrintPage
    ''' call to the next.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    Dim Cmd1p As New SqlClient.SqlCommand
    Dim DR1p As SqlClient.SqlDataReader
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")


    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub PTRepForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Moves the date back to the first of the previous month, and January rolls back to
        ' December of the year before. A run in May picks 1 April of the same year, and a run in
        ' January of year Y picks 1 December of Y-1.
        cmDate.Value = Date.Today
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If

        MsfInit()
        ' Closing first avoids the exception Open throws when Conn is still open from another
        ' handler.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim Cmd As New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim DR As SqlClient.SqlDataReader
        DR = Cmd.ExecuteReader
        Do While DR.Read = True
            Combo1.Items.Add(DR(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' ALL goes in first so the area box can bring back the full customer list, and
        ' Combo2_Leave checks for this exact text.
        Combo2.Items.Add("ALL")

        If Conn.State = ConnectionState.Open Then Conn.Close()

        Conn.Open()

        Dim cmd1 As New SqlClient.SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim dr1 As SqlClient.SqlDataReader
        dr1 = cmd1.ExecuteReader
        Do While dr1.Read = True
            Combo2.Items.Add(dr1(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    ''' <summary>
    ''' Clears the grid and leaves eight columns and two rows, setting headers and widths for the
    ''' first six. Columns 6 and 7 keep their defaults, and none of the outputs here read them.
    ''' </summary>
    Public Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 8
        MSF.RowCount = 2

        With MSF.Columns(0)
            ' No handler here fills column 0, so it is kept at its minimum width.
            .Width = .MinimumWidth
            .HeaderText = "PT No"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With

        With MSF.Columns(1)
            .Width = 60
            .HeaderText = "ESS No"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(2)
            .Width = 200
            .HeaderText = "Name"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(3)
            .Width = 75
            .HeaderText = "Days"
        End With

        With MSF.Columns(4)
            .Width = 75
            .HeaderText = "Salary"
        End With

        With MSF.Columns(5)
            .Width = 75
            .HeaderText = "PT Amt"
        End With


    End Sub
    ''' <summary>
    ''' Rebuilds the customer list each time focus leaves the area box. The text ALL lists every
    ''' customer, and any other text lists only customers whose uArea equals it.
    ''' </summary>
    Private Sub Combo2_Leave(sender As Object, e As EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim cmd0 As New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
            Dim dr0 As SqlClient.SqlDataReader
            dr0 = cmd0.ExecuteReader
            Do While dr0.Read = True
                Combo1.Items.Add(dr0(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
            ' Returns early so the filtered query below does not also add its customers to the
            ' list.
            Exit Sub
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim cmd As New SqlClient.SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
        cmd.Parameters.AddWithValue("@uArea", Combo2.Text)
        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader
        Do While dr.Read = True
            Combo1.Items.Add(dr(0))
        Loop

        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    ''' <summary>
    ''' Lists employees with a PT above zero for the chosen month and the unit in Combo1, then
    ''' appends the totals. The month goes through DateFormat, so aMonth only matches when it is
    ''' stored in the form that function returns.
    ''' </summary>
    Private Sub butDisDetails_Click(sender As Object, e As EventArgs) Handles butDisDetails.Click
        MsfInit()

        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim Cmd As New SqlClient.SqlCommand("select EssNo,eName,wDays,FinalSal,PT from AttnSal where aMonth=@aMonth and Unit=@Unit and PT > 0 order by essNo", Conn)
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Cmd.Parameters.AddWithValue("@Unit", Combo1.Text)
        Dim DR As SqlClient.SqlDataReader
        DR = Cmd.ExecuteReader
        Do While DR.Read = True
            MSF.Rows.Add(1)
            MSF.Rows(I).Cells(1).Value = DR(0).ToString
            MSF.Rows(I).Cells(2).Value = DR(1).ToString
            ' Days keep two decimals, while Salary and PT are rounded to whole units for display
            ' and for the totals.
            MSF.Rows(I).Cells(3).Value = Math.Round(DR("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(DR("FinalSal"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR("PT"), 0)
            I = I + 1

        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()

        'Total start
        MSF.Rows.Add(2)
        ' Only columns 4 (Salary) and 5 (PT Amt) are totalled. The For loop runs to I, one past
        ' the last data row, and that empty cell adds as zero. On exit J equals I + 1, so the
        ' label and sums land below a blank row. With three data rows, rows 0 to 3 are summed and
        ' the totals go in row 4.
        K = 4
        Do Until K > 5
            ' The sum is reset for each column and held as a Long because every value added is
            ' already a whole number.
            Dim sum As Long = 0
            For J = 0 To I
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = sum
            K = K + 1
        Loop

    End Sub

    ''' <summary>
    ''' Works the same way as the detail listing but covers every unit for the month.
    ''' </summary>
    Private Sub butDisAll_Click(sender As Object, e As EventArgs) Handles butDisAll.Click
        MsfInit()

        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim Cmd As New SqlClient.SqlCommand("select EssNo,eName,wDays,FinalSal,PT from AttnSal where aMonth=@aMonth and PT > 0 order by essNo", Conn)
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR As SqlClient.SqlDataReader
        DR = Cmd.ExecuteReader
        Do While DR.Read = True
            MSF.Rows.Add(1)
            MSF.Rows(I).Cells(1).Value = DR(0).ToString
            MSF.Rows(I).Cells(2).Value = DR(1).ToString
            MSF.Rows(I).Cells(3).Value = Math.Round(DR("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(DR("FinalSal"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR("PT"), 0)
            I = I + 1

        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()


        'Total start
        MSF.Rows.Add(2)
        K = 4
        Do Until K > 5
            Dim sum As Long = 0
            For J = 0 To I
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = sum
            K = K + 1
        Loop

    End Sub

    ''' <summary>
    ''' Writes the grid as HTML in blocks of 45 rows. Each block has its own table with the header,
    ''' month, Combo1 text and page number, and a page-break element follows it. With rnoVar at 100,
    ''' pages 1 to 3 hold rows 0-44, 45-89 and 90-99.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do Until n1Var >= rnoVar
            ' A new table and header start at rows 0, 45, 90 and so on.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=4>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=4> PT MONTHLY STATEMENT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=2> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=2 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=4> " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=12% align=center>PT No</td>"
                StrVar = StrVar & "<td  width=10% align=center>ESSNo</td>"
                StrVar = StrVar & "<td colspan=3 align=center>Name</td>"
                StrVar = StrVar & "<td width=5% align=center>Days</td>"
                StrVar = StrVar & "<td width=10% align=center>Salary</td>"
                StrVar = StrVar & "<td width=10% align=center>PT Amt</td>" & vbCrLf
            End If
            StrVar = StrVar & "<tr> <td width=15% align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            StrVar = StrVar & "<td  align=left>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
            ' Appending an empty string turns a missing name into text before it is cut to 25
            ' characters.
            StrVar = StrVar & "<td colspan=3  align=left>" & Strings.Left(MSF.Rows(n1Var).Cells(2).Value & "", 25) & "</td>"
            ' Days are rounded to whole days here even though the grid shows two decimals.
            StrVar = StrVar & "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(3).Value, 0) & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(5).Value & "</td>" & vbCrLf

            n1Var = n1Var + 1
            ' Checked after the increment, so the page closes right after its 45th row and the
            ' next header shows the next page number.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        Loop

        Dim FileName As String
        ' The relative path puts the file in the current directory, and StreamWriter overwrites it
        ' on each run.
        FileName = ".\htmlfile.htm"
        Dim SW As New System.IO.StreamWriter(FileName)
        SW.Write(StrVar)
        SW.Close()

        ' GetFullPath resolves the same relative path, so the URL points at the file just written.
        FileName = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(FileName)
    End Sub

    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' The size is in hundredths of an inch, 7 by 10.5 inches, and it is set on the document
        ' whenever PP1 loads.
        Dim pkCustomSize1 As New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = pkCustomSize1
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    ''' <summary>
    ''' Positions use the printer's default unit of hundredths of an inch, so rows sit 0.2 inch
    ''' apart. Each page draws the next 45 rows from n1Var; BeginPrint starts n1Var at the grid's
    ''' first row and rnoVar at its last, which is left out as in the HTML page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim ff As New Font("Verdana", 10)
        Dim x As Integer = 0
        Dim y As Integer = 0
        y = y + 20 : x = 20
        ff = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", ff, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("PT MONTHLY STATEMENT", ff, Brushes.Black, x, y)
        y = y + 20 : x = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", ff, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), ff, Brushes.Black, x, y)
        y = y + 20 : x = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", ff, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString(Combo1.Text, ff, Brushes.Black, x, y)

        y = y + 20
        e.Graphics.DrawLine(Pens.Gray, 20, y, 1000, y)

        y = y + 5
        e.Graphics.DrawString("PT No", ff, Brushes.Black, 20, y)
        e.Graphics.DrawString("ESS No", ff, Brushes.Black, 120, y)
        e.Graphics.DrawString("Name", ff, Brushes.Black, 180, y)
        e.Graphics.DrawString("Days", ff, Brushes.Black, 350, y)
        e.Graphics.DrawString("Salary", ff, Brushes.Black, 400, y)
        e.Graphics.DrawString("PTAmt", ff, Brushes.Black, 450, y)

        e.Graphics.DrawLine(Pens.Gray, 20, y + 15, 1000, y + 15)

        For I = n1Var To Math.Min(rnoVar, n1Var + 45) - 1
            y = y + 20
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, ff, Brushes.Black, 20, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(1).Value, ff, Brushes.Black, 120, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, ff, Brushes.Black, 180, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, ff, Brushes.Black, 350, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, ff, Brushes.Black, 400, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(5).Value, ff, Brushes.Black, 450, y)
        Next
        e.Graphics.DrawLine(Pens.Gray, 20, y, 1000, y)

        n1Var = I
        If n1Var = rnoVar Then
            e.HasMorePages = False
        Else
            ' n2Var is reused here as a scratch remainder and does not hold a page number.
            n2Var = n1Var Mod 45
            If n2Var = 0 Then
                e.HasMorePages = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Resets the cursor at the start of each print or preview run. Without it, a second run would
    ''' start where the last one stopped and print nothing.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        n1Var = 0
        rnoVar = MSF.RowCount - 1
    End Sub

    ''' <summary>
    ''' Exports the grid's first six columns to a new workbook through late-bound Excel automation,
    ''' saves it beside the executable and reopens it in Excel. CreateObject fails where Excel is
    ''' not installed.
    ''' </summary>
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click


        Dim filename As String
        filename = AppDomain.CurrentDomain.BaseDirectory & "ReportExcelSheet.xlsx"
        Dim App As Object
        Dim WB As Object
        Dim WS As Object

        App = CreateObject("Excel.Application")
        WB = App.Workbooks.Add

        WS = WB.Worksheets(1)

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        WS.Range("A1").Value = "PT STATEMENT "
        WS.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        For I = 0 To 5
            ' Chr(I + 65) gives the column letter, so the headers go to A3 through F3.
            StrVar = Chr(I + 65) & "3"
            WS.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next

        ' Like the HTML and print paths, this stops before the grid's last row, so the totals row
        ' is exported only when it lies above that row.
        Do While n1Var < rnoVar
            For K = 0 To 5
                ' Grid row n1Var goes to sheet row n1Var + 4 because rows 1 to 3 hold the title, the
                ' month and the headers. Grid row 0 goes to row 4.
                StrVar = Chr(K + 65) & (n1Var + 4)
                WS.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        Loop


        ' Turning off alerts stops Excel's overwrite prompt, so SaveAs replaces an earlier export
        ' without a dialog.
        App.DisplayAlerts = False
        WB.SaveAs(filename)

        ' Quits the hidden automation instance, then starts a visible Excel on the saved file. The
        ' quoted path keeps spaces in the base directory intact on the command line.
        App.Quit()
        Process.Start("EXCEL.EXE", """" & filename & """")
    End Sub


End Class
