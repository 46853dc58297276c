' Loads one month's advance-payment figures into the MSF grid and then prints or exports them. On
' load the form picks the previous month and fills the unit and area lists. Leaving Combo2 refills
' the unit list for the chosen area. Two buttons fill the grid from AttnSal: one for a single
' unit, with empMain details fetched through a second connection, and one across units where PT >
' 0. Each appends a total row. The grid can then be written as paged HTML, printed through
' PrintDocument1, or saved as an Excel workbook. All three walk rows 0 to RowCount - 2 using the
' shared counters n1Var and rnoVar.
Imports System.IO
Public Class AdvAmtPaidForm
    ''' <summary>
    ''' These counters are shared by the HTML, print and Excel exports. n1Var is the next grid row
    ''' to output. rnoVar is RowCount - 1, so the grid's last row is never output. n2Var is the page
    ''' number in the HTML export but a remainder in PrintPage. Each export sets n1Var and rnoVar
    ''' before its loop.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    Dim Cmd1p As New SqlClient.SqlCommand
    Dim DR1p As SqlClient.SqlDataReader
    ''' <summary>
    ''' Conn02 is kept apart from Conn so the empMain lookup can run while the AttnSal reader is
    ''' still open on Conn. A SqlConnection without multiple active result sets allows only one open
    ''' reader at a time.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")
    Private Sub ButtonClose_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
    Private Sub AdvAmtPaidForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The month picker defaults to the first day of the previous month. A July date gives June
        ' 1, and a January date wraps to December 1 of the prior year.
        cmDate.Value = Date.Today
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
        ' Conn is closed before Open because opening an already open SqlConnection throws. The
        ' same close-then-open pattern guards every query in this form.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd.ExecuteReader
        Do While DR.Read()
            Combo1.Items.Add(DR(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' "ALL" is added first so it heads the area list. Combo2_Leave treats that exact text as
        ' no area filter.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd09 As New SqlClient.SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim DR09 As SqlClient.SqlDataReader
        DR09 = cmd09.ExecuteReader
        Do While DR09.Read()
            Combo2.Items.Add(DR09(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    ''' <summary>
    ''' Clears all rows and rebuilds the ten-column layout. It is called before every fill, so no
    ''' rows from an earlier display survive. Columns 0 to 2 are shaded grey. The headers describe
    ''' the per-unit detail layout.
    ''' </summary>
    Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 10
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 40
            .HeaderText = "Sl No"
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
            .HeaderText = "Unit"
        End With
        With MSF.Columns(4)
            .Width = 75
            .HeaderText = "Adv Amt"
        End With
        With MSF.Columns(5)
            .Width = 75
            .HeaderText = "Days"
        End With
        With MSF.Columns(6)
            .Width = 75
            .HeaderText = "Total"
        End With
        With MSF.Columns(7)
            .Width = 75
            .HeaderText = "Paid"
        End With
        With MSF.Columns(8)
            .Width = 75
            .HeaderText = "A/C No"
        End With
        With MSF.Columns(9)
            .Width = 75
            .HeaderText = "Ref No"
        End With
    End Sub

    ''' <summary>
    ''' Leave fires when focus moves off Combo2, so the unit list is rebuilt only then. Combo1 is
    ''' cleared first so units from the previous area do not remain. The area text is passed as a
    ''' parameter rather than joined into the SQL.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim cmd As New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
            Dim DR As SqlClient.SqlDataReader
            DR = cmd.ExecuteReader
            Do While DR.Read()
                Combo1.Items.Add(DR(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim cmad As New SqlClient.SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            cmad.Parameters.AddWithValue("@uArea", Combo2.Text)
            Dim DRad As SqlClient.SqlDataReader
            DRad = cmad.ExecuteReader
            Do While DRad.Read()
                Combo1.Items.Add(DRad(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        ' A unit is required because both the AttnSal and empMain queries below filter on
        ' Combo1.Text.
        If Combo1.Text = "" Then
            MessageBox.Show("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If
        MsfInit()
        Dim cmd00 As SqlClient.SqlCommand
        Dim DR00 As SqlClient.SqlDataReader
        Dim rowtot As Long
        Dim cmd001 As SqlClient.SqlCommand
        Dim DR001 As SqlClient.SqlDataReader
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Only attendance rows with a positive LbAmt for the chosen month and unit are listed. The
        ' month goes through DateFormat so it matches the stored aMonth form.
        cmd00 = New SqlClient.SqlCommand("select wDays,exWdays,whDays,LBAmt,essno from AttnSal where  LbAmt > 0 and aMonth=@aMonth and  unit=@unit  order by essNo", Conn)
        cmd00.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        cmd00.Parameters.AddWithValue("@unit", Combo1.Text)
        DR00 = cmd00.ExecuteReader
        Do While DR00.Read
            MSF.Rows(I).Cells(0).Value = I + 1
            MSF.Rows(I).Cells(5).Value = Math.Round(DR00("wDays"), 0)
            ' Ordinal 3 is LBAmt, which fills the Total column. Days is wDays rounded to a whole
            ' number.
            MSF.Rows(I).Cells(6).Value = DR00(3)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            ' Each attendance row looks up its employee by essno and unit. If several empMain rows
            ' match, the values from the last one read stay in the cells. If none match, columns 1
            ' to 4, 8 and 9 stay empty.
            cmd001 = New SqlClient.SqlCommand("select essNo,eName,Unit,BonusAmt,HdfcNo,IciciRefNo from empMain where essno=@essno and unit=@unit", Conn02)
            cmd001.Parameters.AddWithValue("@essno", DR00(4).ToString)
            cmd001.Parameters.AddWithValue("@unit", Combo1.Text)
            DR001 = cmd001.ExecuteReader
            Do While DR001.Read
                MSF.Rows(I).Cells(1).Value = DR001(0).ToString
                MSF.Rows(I).Cells(2).Value = DR001(1).ToString
                MSF.Rows(I).Cells(3).Value = DR001(2).ToString
                MSF.Rows(I).Cells(4).Value = Math.Round(DR001("BonusAmt"), 0)
                MSF.Rows(I).Cells(8).Value = DR001("hdfcno").ToString
                MSF.Rows(I).Cells(9).Value = DR001("iciciRefNo").ToString
            Loop
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            MSF.Rows.Add(1)
            I = I + 1
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MSF.Rows.Add(2)
        rowtot = 0
        ' After the For loop, J is I + 1, so the total lands just below the last summed row. For
        ' example, three records leave I = 3: rows 0 to 2 hold data, rows 0 to 3 are summed, and
        ' "Total" goes in row 4.
        For J = 0 To I
            rowtot = rowtot + MSF.Rows(J).Cells(6).Value
        Next
        MSF.Rows(J).Cells(2).Value = "Total"
        MSF.Rows(J).Cells(6).Value = rowtot
    End Sub

    ''' <summary>
    ''' Lists every employee for the month with PT &gt; 0, regardless of unit. Here columns 3, 4 and
    ''' 5 carry wDays to two decimals, FinalSal and PT.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click
        MsfInit()
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd00 As New SqlClient.SqlCommand("select EssNo,eName,wDays,FinalSal,PT from AttnSal where aMonth=@aMonth and PT > 0 order by essNo", Conn)
        cmd00.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR00 As SqlClient.SqlDataReader
        Dim rowTot As Long
        DR00 = cmd00.ExecuteReader
        Do While DR00.Read()
            ' Unlike the detail view, the row is added before it is filled. The grid therefore
            ' keeps its initial rows beyond the data.
            MSF.Rows.Add(1)
            MSF.Rows(I).Cells(1).Value = DR00(0).ToString
            MSF.Rows(I).Cells(2).Value = DR00(1).ToString
            MSF.Rows(I).Cells(3).Value = Math.Round(DR00("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(DR00("FinalSal"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR00("PT"), 0)
            I = I + 1
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MSF.Rows.Add(2)
        ' The loop runs twice, for K = 4 and K = 5. J ends at I + 1 on each pass, so both column
        ' totals share one row, labelled in the Name column.
        For K = 4 To 5
            rowTot = 0
            For J = 0 To I
                rowTot = rowTot + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = rowTot
        Next
    End Sub

    ''' <summary>
    ''' Builds one HTML string of 45-row tables, then writes it to a file and opens it. The header
    ''' is repeated at the top of each table.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do While n1Var < rnoVar
            ' A header block starts whenever n1Var is a multiple of 45. For example, with rnoVar =
            ' 99, headers are emitted before rows 0, 45 and 90, numbered pages 1 to 3.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=3>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=4> Monthly Statement of Advances Paid </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=1> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=3 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=4> Unit : " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=10% align=center>EssNo</td>"
                StrVar = StrVar & "<td  width=20% align=center>Name</td>"
                StrVar = StrVar & "<td  width=10% align=center>Unit</td>"
                StrVar = StrVar & "<td width=10% align=center>Days</td>"
                StrVar = StrVar & "<td width=10% align=center>AdvAmt</td>"
                StrVar = StrVar & "<td width=10% align=center>Total</td>"
                StrVar = StrVar & "<td width=20% align=center>Signature</td>" & vbCrLf
            End If
            StrVar = StrVar & "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
            StrVar = StrVar & "<td  align=left>" & MSF.Rows(n1Var).Cells(2).Value & "</td>"
            ' Appending "" turns an empty cell into an empty string before Left keeps at most its
            ' first 25 characters.
            StrVar = StrVar & "<td  align=left>" & Microsoft.VisualBasic.Left(MSF.Rows(n1Var).Cells(3).Value & "", 25) & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(5).Value & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(6).Value & "</td>"
            StrVar = StrVar & "<td></td>" & vbCrLf
            n1Var = n1Var + 1
            ' After every 45th row the table is closed and a page-break element forces the next
            ' table onto a new printed page. The page number also moves on.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        Loop
        'write file 
        Dim strfilename As String
        ' The relative path resolves against the process's current directory. StreamWriter
        ' replaces any file already there.
        strfilename = ".\htmlfile.htm"
        Dim sw As StreamWriter = New StreamWriter(strfilename)
        sw.Write(StrVar)
        sw.Close()
        'print file
        strfilename = "file:///" & Path.GetFullPath(".\htmlfile.htm")
        ' Passing a file URL to Process.Start hands it to the shell, which opens it with the
        ' default handler for .htm files.
        System.Diagnostics.Process.Start(strfilename)
    End Sub

    Private Sub PP1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles PP1.Load
        Dim PS1 As System.Drawing.Printing.PaperSize
        ' PaperSize takes hundredths of an inch, so this page is 7 by 10.5 inches.
        PS1 = New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = PS1
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Each print job starts again at the grid's first row.
        n1Var = 0
        rnoVar = MSF.RowCount - 1
    End Sub

    ''' <summary>
    ''' Each call draws the fixed header at the top of the page, then continues the rows from
    ''' wherever the previous page stopped in n1Var.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim MyFont As New Font("Verdana", 10)
        Dim x_pos, y_pos As Integer

        y_pos = 0
        y_pos = y_pos + 20
        x_pos = 20
        MyFont = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", MyFont, Brushes.Black, x_pos, y_pos)
        x_pos = 400
        e.Graphics.DrawString("Monthly Statement of Advances Paid", MyFont, Brushes.Black, x_pos, y_pos)
        y_pos = y_pos + 20
        x_pos = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", MyFont, Brushes.Black, x_pos, y_pos)
        x_pos = 400
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), MyFont, Brushes.Black, x_pos, y_pos)
        y_pos = y_pos + 20
        x_pos = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", MyFont, Brushes.Black, x_pos, y_pos)
        x_pos = 400
        e.Graphics.DrawString(Combo1.Text, MyFont, Brushes.Black, x_pos, y_pos)

        y_pos = y_pos + 20
        e.Graphics.DrawLine(Pens.Gray, 20, y_pos, 1000, y_pos)
        y_pos = y_pos + 5
        e.Graphics.DrawString("ESS No", MyFont, Brushes.Black, 20, y_pos)
        e.Graphics.DrawString("Name", MyFont, Brushes.Black, 120, y_pos)
        e.Graphics.DrawString("Unit", MyFont, Brushes.Black, 180, y_pos)
        e.Graphics.DrawString("Days", MyFont, Brushes.Black, 350, y_pos)
        e.Graphics.DrawString("AdvAmt", MyFont, Brushes.Black, 400, y_pos)
        e.Graphics.DrawString("Total", MyFont, Brushes.Black, 450, y_pos)
        e.Graphics.DrawString("Signature", MyFont, Brushes.Black, 500, y_pos)
        e.Graphics.DrawLine(Pens.Gray, 20, y_pos + 15, 1000, y_pos + 15)
        ' Rows are drawn from n1Var on, 45 to a page, leaving out the grid's last row as the HTML
        ' print does.
        Do While n1Var < rnoVar
            y_pos = y_pos + 20
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(1).Value, MyFont, Brushes.Black, 20, y_pos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(2).Value, MyFont, Brushes.Black, 120, y_pos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(3).Value, MyFont, Brushes.Black, 180, y_pos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(5).Value, MyFont, Brushes.Black, 350, y_pos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(4).Value, MyFont, Brushes.Black, 400, y_pos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(6).Value, MyFont, Brushes.Black, 450, y_pos)
            n1Var = n1Var + 1
            ' For example, with rnoVar = 50, the first page draws rows 0 to 44 and stops at n1Var
            ' = 45. The second page draws rows 45 to 49 and ends at n1Var = 50.
            If n1Var Mod 45 = 0 Then Exit Do
        Loop
        e.Graphics.DrawLine(Pens.Gray, 20, y_pos, 1000, y_pos)
        ' Another page is requested only when this one is full (the counter a multiple of 45) and
        ' the counter has not reached rnoVar. Otherwise HasMorePages stays False.
        If n1Var = rnoVar Then
            e.HasMorePages = False
        Else
            ' n2Var is reused as the remainder here, which overwrites any page number left by the
            ' HTML export.
            n2Var = n1Var Mod 45
            If n2Var = 0 Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    Private Sub ButExcel_Click(sender As System.Object, e As System.EventArgs) Handles ButExcel.Click
        ' The workbook is saved beside the application's executable, not in the current directory.
        Dim xlsPath As String = AppDomain.CurrentDomain.BaseDirectory & "eagleExcelSheet.xlsx"
        ' Excel is driven through late-bound COM automation, so the calls below are resolved at
        ' run time. Excel must be installed for this to work.
        Dim app1 = CreateObject("Excel.Application")
        Dim wb = app1.Workbooks.Add()
        Dim ws = wb.Worksheets(1)
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        ws.Range("A1").Value = "Monthly Statement of Advances Paid "
        ws.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")
        For I = 0 To 6
            ' Chr(I + 65) maps column index 0..6 to the letters A..G. This scheme only reaches
            ' column Z. The headers go in row 3, below the title and month lines.
            StrVar = Chr(I + 65) & "3"
            ws.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        While n1Var < rnoVar
            For K = 0 To 6
                ' Grid row n1Var goes to sheet row n1Var + 4, below the header row. Only grid
                ' columns 0 to 6 are exported.
                StrVar = Chr(K + 65) & (n1Var + 4).ToString
                ' For example, grid row 0, column 2 goes to cell C4.
                ws.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        End While
        ' Turning off alerts lets SaveAs replace an existing workbook at xlsPath without a
        ' confirmation prompt.
        app1.DisplayAlerts = False
        wb.SaveAs(xlsPath)
        app1.Quit()
        ' The workbook is reopened in a new Excel process after the automation instance quits. The
        ' quotes keep a path containing spaces as one argument.
        Process.Start("EXCEL.EXE", """" & xlsPath & """")
    End Sub

End Class
