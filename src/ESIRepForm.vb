' Builds a monthly ESI statement from the AttnSal table and shows it in the MSF grid, then prints
' it, renders it as HTML pages or exports it to Excel. On load, the form fills the area and
' customer lists, and picking an area in Combo2 narrows the customer list in Combo1. Each display
' button first resets the grid with MsfInit, fills one row per AttnSal record, and appends a
' totals row. The HTML, print and Excel paths then read the grid, not the database. rnoVar, n1Var
' and n2Var are shared row and page counters, and each output path resets them before it starts.
Imports System.Data.SqlClient
Imports System.Math
Imports System.io
Public Class ESIRepForm
    Dim rnoVar As Integer
    Dim n1Var As Integer
    Dim n2Var As Integer
    Dim Cmd1p As New SqlCommand
    Dim DR1p As SqlDataReader

    ''' <summary>
    ''' A second connection to the same database file, so the ESINo lookup can run while Conn still
    ''' has DR1 open; SqlClient allows only one open reader per connection unless multiple active
    ''' result sets are enabled, and this string does not enable them.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ESIRepForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The default month is the first day of the previous month; in January, the Else branch
        ' would ask for month 0, so the year is stepped back and the month set to December.
        cmDate.Value = Date.Today
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
        ' Every query closes Conn before Open, because opening a connection that is already open
        ' throws; closing it also ends any reader left open on it.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim DR1 As SqlDataReader
        DR1 = Cmd1.ExecuteReader
        While DR1.Read
            Combo1.Items.Add(DR1(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        'get area details
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd2 As New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim Dr2 As SqlDataReader
        Dr2 = Cmd2.ExecuteReader
        While Dr2.Read
            Combo2.Items.Add(Dr2(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    ''' <summary>
    ''' Resets the grid to 15 fixed columns with one row; the display and output methods address
    ''' cells by these indexes, so a column moved here must be moved everywhere.
    ''' </summary>
    Public Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 15
        MSF.RowCount = 1
        Dim column As DataGridViewColumn = MSF.Columns(0)
        column.Width = 120
        column.HeaderText = "ESI No"
        column.DefaultCellStyle.BackColor = Color.LightGray

        column = MSF.Columns(1)
        column.Width = 60
        column.HeaderText = "ESS No"
        column.DefaultCellStyle.BackColor = Color.LightGray

        column = MSF.Columns(2)
        column.Width = 200
        column.HeaderText = "Name"
        column.DefaultCellStyle.BackColor = Color.LightGray

        column = MSF.Columns(3)
        column.Width = 75
        column.HeaderText = "Days"

        column = MSF.Columns(4)
        column.Width = 75
        column.HeaderText = "TotalE"

        column = MSF.Columns(5)
        column.Width = 75
        column.HeaderText = "Emp"
        column = MSF.Columns(6)
        column.Width = 75
        column.HeaderText = "Comp"


        column = MSF.Columns(7)
        column.Width = 80
        column.HeaderText = "Total"

        column = MSF.Columns(8)
        ' Columns 8 and 10 are kept as narrow as allowed; the fill loops never write them, so they
        ' only hold zeros in the totals row.
        column.Width = column.MinimumWidth
        column.HeaderText = "TotalSal"

        column = MSF.Columns(9)
        column.Width = 140
        column.HeaderText = "Unit"
        column = MSF.Columns(10)
        column.Width = column.MinimumWidth
        column.HeaderText = "Amt UnCover"
        column = MSF.Columns(11)
        column.Width = 80
        column.HeaderText = "TotalE"

        column = MSF.Columns(12)
        column.Width = 80
        column.HeaderText = "Washing"
        column = MSF.Columns(13)
        column.Width = 80
        column.HeaderText = "Wage1"

        column = MSF.Columns(14)
        column.Width = 80
        column.HeaderText = "ADOTAmt"

    End Sub

    Private Sub Combo2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.Leave

        ' Combo1 is rebuilt whenever focus leaves Combo2, so a customer picked earlier is no
        ' longer in the list after an area change.
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim Cmd1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
            Dim DR1 As SqlDataReader
            DR1 = Cmd1.ExecuteReader
            While DR1.Read
                Combo1.Items.Add(DR1(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Exit Sub
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim Cmd2 As New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
        Cmd2.Parameters.AddWithValue("@uArea", Combo2.Text)
        Dim DR2 As SqlDataReader
        DR2 = Cmd2.ExecuteReader
        While DR2.Read
            Combo1.Items.Add(DR2(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        MsfInit()
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' The adjusted TotalE is TotalE minus washingallowance and washingwage plus adotAmt, so
        ' 10000, 200, 300 and 500 give 10000; ESI and ESIComp add adotamt times the employee and
        ' company rates, written as literals into the text. In this select list, totale is ordinal
        ' 8.
        Dim Cmd1 As New SqlCommand("select EssNo,eName,wDays,((TotalE-washingallowance - washingwage)+adotAmt) AS TotalE, (ESI + (adotamt* " + CStr(ESIempPerVar) + ")) as ESI,WashingWage,(ESIcomp + (adotamt* " + CStr(ESIcompPerVar) + " )) as ESIComp,Unit,totale,washingallowance,washingwage1,adotamt from AttnSal where aMonth=@aMonth and Unit=@Unit order by essNo", Conn)
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)
        Dim DR1 As SqlDataReader
        DR1 = Cmd1.ExecuteReader
        While DR1.Read
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Dim Cmd12 As New SqlCommand("select ESINo from EmpMain where essno=@essno", Conn02)
            Cmd12.Parameters.AddWithValue("@essno", DR1(0).ToString())
            Dim DR12 As SqlDataReader
            DR12 = Cmd12.ExecuteReader
            ' When EmpMain has no row for the EssNo, cell 0 stays blank, but the rest of the row
            ' is still filled.
            If DR12.Read Then
                MSF.Rows(I).Cells(0).Value = DR12(0).ToString()
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            MSF.Rows(I).Cells(1).Value = DR1(0).ToString()
            MSF.Rows(I).Cells(2).Value = DR1(1).ToString()
            MSF.Rows(I).Cells(3).Value = Math.Round(DR1("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(DR1("TotalE"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR1("ESI"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR1("ESIComp"), 0)
            ' Column 7 rounds the sum of the two contributions, not the two rounded values, so
            ' 10.4 and 20.4 give 31, while columns 5 and 6 show 10 and 20.
            MSF.Rows(I).Cells(7).Value = Math.Round(DR1("ESI") + DR1("ESIComp"), 0)
            MSF.Rows(I).Cells(9).Value = DR1("Unit").ToString()
            'Amt UnCover
            'totale,washingallowance,washingwage1,adotamt
            ' Column 8 is the raw totale; by name, TotalE would find the adjusted alias first.
            MSF.Rows(I).Cells(11).Value = Math.Round(DR1(8), 0)
            MSF.Rows(I).Cells(12).Value = Math.Round(DR1("washingallowance"), 0)
            MSF.Rows(I).Cells(13).Value = Math.Round(DR1("washingwage1"), 0)
            MSF.Rows(I).Cells(14).Value = Math.Round(DR1("adotamt"), 0)
            I = I + 1
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        Dim sum As Long
        MSF.Rows.Add(2)
        ' Columns 4 to 14 get totals. Days in column 3 gets none, and columns 8 and 10 are never
        ' filled, so they total 0.
        For K = 4 To 14
            sum = 0
            For J = 0 To I
                sum = sum + Val(MSF.Rows(J).Cells(K).Value)
            Next
            ' When the inner loop ends, J is I + 1, so the Total label and each sum go into the
            ' row after the last one summed, in one of the two rows just added.
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = sum
        Next
    End Sub

    ''' <summary>
    ''' Works like butDisDetails but drops the Unit filter, so every AttnSal record for the month is
    ''' listed, each showing its own Unit in column 9.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click
        MsfInit()
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As New SqlCommand("select EssNo,eName,wDays,((TotalE-washingallowance - washingwage)+adotAmt) AS TotalE, (ESI + (adotamt* " + CStr(ESIempPerVar) + ")) as ESI,WashingWage,(ESIcomp + (adotamt* " + CStr(ESIcompPerVar) + " )) as ESIComp,Unit,totale,washingallowance,washingwage1,adotamt from AttnSal where aMonth=@aMonth  order by essNo", Conn)
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR1 As SqlDataReader
        DR1 = Cmd1.ExecuteReader
        While DR1.Read
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Dim Cmd12 As New SqlCommand("select ESINo from EmpMain where essno=@essno", Conn02)
            Cmd12.Parameters.AddWithValue("@essno", DR1(0).ToString())
            Dim DR12 As SqlDataReader
            DR12 = Cmd12.ExecuteReader
            If DR12.Read Then
                MSF.Rows(I).Cells(0).Value = DR12(0).ToString()
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            MSF.Rows(I).Cells(1).Value = DR1(0).ToString()
            MSF.Rows(I).Cells(2).Value = DR1(1).ToString()
            MSF.Rows(I).Cells(3).Value = Math.Round(DR1("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(DR1("TotalE"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR1("ESI"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR1("ESIComp"), 0)
            MSF.Rows(I).Cells(7).Value = Math.Round(DR1("ESI") + DR1("ESIComp"), 0)
            MSF.Rows(I).Cells(9).Value = DR1("Unit").ToString()
            'Amt UnCover
            'totale,washingallowance,washingwage1,adotamt
            MSF.Rows(I).Cells(11).Value = Math.Round(DR1(8), 0)
            MSF.Rows(I).Cells(12).Value = Math.Round(DR1("washingallowance"), 0)
            MSF.Rows(I).Cells(13).Value = Math.Round(DR1("washingwage1"), 0)
            MSF.Rows(I).Cells(14).Value = Math.Round(DR1("adotamt"), 0)
            I = I + 1
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        Dim sum As Long
        MSF.Rows.Add(2)
        For K = 4 To 14
            sum = 0
            For J = 0 To I
                sum = sum + Val(MSF.Rows(J).Cells(K).Value)
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = sum
        Next
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        ' The loop stops before the grid's last row, so rows 0 to RowCount - 2 are written.
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        While n1Var < rnoVar
            ' A page opens with its own html, table and header rows at rows 0, 45, 90 and so on;
            ' for 100 rows, headers come before rows 0, 45 and 90, with page numbers 1, 2 and 3.
            If (n1Var Mod 45) = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=4>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=4> ESI MONTHLY STATEMENT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=2> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=2 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=4> " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=12% align=center>ESI No</td>"
                StrVar = StrVar & "<td  width=10% align=center>ESSNo</td>"
                StrVar = StrVar & "<td width=30% align=center>Name</td>"
                StrVar = StrVar & "<td width=5% align=center>Days</td>"
                StrVar = StrVar & "<td width=10% align=center>Basic</td>"
                StrVar = StrVar & "<td width=10% align=center>Emp</td>"
                StrVar = StrVar & "<td width=10% align=center>Comp</td>"
                StrVar = StrVar & "<td width=12% align=center>Total</td></tr>" & vbCrLf
            End If
            StrVar = StrVar & "<tr> <td width=15% align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            StrVar = StrVar & "<td  align=left>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
            ' Appending an empty string turns a null cell into text before Left cuts the name to
            ' 15 characters.
            StrVar = StrVar & "<td  align=left>" & Microsoft.VisualBasic.Left(MSF.Rows(n1Var).Cells(2).Value & "", 15) & "</td>"
            ' Days is shown here with no decimals, though the grid keeps two.
            StrVar = StrVar & "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(3).Value, 0) & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(5).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(6).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(7).Value & "</td></tr>" & vbCrLf
            n1Var = n1Var + 1
            ' After each 45th row, the page number rises and the table is closed, followed by an
            ' element that forces a page break when the browser prints.
            If (n1Var Mod 45) = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While
        Dim srPath As String = ".\htmlfile.htm"
        ' The file goes to the process's current directory and replaces any earlier one; the shell
        ' then opens the file URL with the default browser.
        Dim sw1 As New StreamWriter(srPath)
        sw1.Write(StrVar)
        sw1.Close()
        Dim srPath1 As String = "file:///" & Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(srPath1)
    End Sub
    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' PaperSize takes hundredths of an inch, so this page is 7 by 10.5 inches, portrait.
        Dim PSize As New Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = PSize
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub
    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Every print or preview starts at the first row and stops before the grid's last row, as
        ' ButtonPrint does.
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
    End Sub
    ''' <summary>
    ''' Called once per page; n1Var carries the next grid row across calls, so BeginPrint must reset
    ''' it before each print or preview.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim f As Font = New Font("Verdana", 10)
        Dim x, y As Integer
        x = 0
        y = 0
        y = y + 20
        x = 20
        ' The Verdana font made above is replaced at once; all text on the page is drawn in Arial
        ' 10.
        f = New Drawing.Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", f, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("ESI MONTHLY STATEMENT", f, Brushes.Black, x, y)
        y = y + 20
        x = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", f, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), f, Brushes.Black, x, y)
        y = y + 20
        x = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", f, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString(Combo1.Text, f, Brushes.Black, x, y)

        y = y + 20
        e.Graphics.DrawLine(Pens.Gray, 20, y, 1000, y)
        y = y + 5
        e.Graphics.DrawString("PF No", f, Brushes.Black, 20, y)
        e.Graphics.DrawString("ESS No", f, Brushes.Black, 120, y)
        e.Graphics.DrawString("Name", f, Brushes.Black, 180, y)
        e.Graphics.DrawString("Days", f, Brushes.Black, 350, y)
        e.Graphics.DrawString("Basic", f, Brushes.Black, 400, y)
        e.Graphics.DrawString("Emp", f, Brushes.Black, 450, y)
        e.Graphics.DrawString("Comp", f, Brushes.Black, 500, y)
        e.Graphics.DrawString("Total", f, Brushes.Black, 550, y)
        e.Graphics.DrawLine(Pens.Gray, 20, y + 15, 1000, y + 15)
        ' A page holds 45 rows; the next page goes on from row n1Var.
        For I = n1Var To rnoVar - 1
            ' Each row is drawn 20 units below the previous one, starting under the header line at
            ' about y 105.
            y = y + 20
            ' Cell values go to DrawString as objects and rely on late-bound conversion to String.
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, f, Brushes.Black, 20, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(1).Value, f, Brushes.Black, 120, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, f, Brushes.Black, 180, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, f, Brushes.Black, 350, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, f, Brushes.Black, 400, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(5).Value, f, Brushes.Black, 450, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(6).Value, f, Brushes.Black, 500, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(7).Value, f, Brushes.Black, 550, y)
            n1Var = n1Var + 1
            If n1Var Mod 45 = 0 Then Exit For
        Next

        e.Graphics.DrawLine(Pens.Gray, 20, y, 1000, y)

        ' Printing ends when every row before rnoVar has been drawn.
        If n1Var = rnoVar Then
            e.HasMorePages = False
            Exit Sub
        End If
        ' n2Var is reused here as the remainder of rows printed, not as a page number; a nonzero
        ' remainder means the loop ran out of rows without filling the page.
        n2Var = n1Var Mod 45
        If n2Var = 0 Then e.HasMorePages = True
    End Sub

    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        ' The workbook is saved in the application's base directory, not the current directory
        ' used by the HTML file.
        Dim fileName As String = System.AppDomain.CurrentDomain.BaseDirectory
        fileName = fileName & "contosoExcelSheet.xlsx"

        Dim objApp As Object
        Dim objBook As Object
        Dim objSheet As Object

        'create a new workbook
        objApp = CreateObject("Excel.Application")
        objBook = objApp.Workbooks.Add
        'get a reference to sheet 1
        objSheet = objBook.Worksheets(1)

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        objSheet.Range("A1").Value = "ESI STATEMENT "
        objSheet.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")
        For I = 0 To 14
            ' Chr(I + 65) turns column indexes 0 to 14 into letters A to O, so row 3 holds all
            ' fifteen grid headers.
            StrVar = Chr(I + 65) & "3"
            objSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next

        While (n1Var < rnoVar)
            For K = 0 To 14
                ' Grid row n goes to sheet row n + 4, below the title, the month and the header row
                ' in row 3.
                StrVar = Chr(K + 65) & n1Var + 4
                objSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        End While

        ' With alerts off, SaveAs overwrites an existing file of that name without asking.
        objApp.DisplayAlerts = False
        objBook.SaveAs(fileName)

        ' This Excel instance quits after saving, and the file is then opened in a new Excel
        ' process; the path is quoted because the base directory may contain spaces.
        objApp.Quit()
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & fileName & """")
    End Sub
End Class
