' Builds a monthly pay statement for one unit or for all units and sends it to HTML, the printer
' or Excel. Either display button reads that month's AttnSal rows with a positive FinalSal. It
' fetches each employee's account and reference numbers from EmpMain over a second connection, and
' fills the MSF grid with salary, bonus, arrears and a totals row. The grid is then the only data
' source for the three outputs, so a display button must run before any output. The area chosen in
' Combo2 narrows the customer numbers in Combo1. rnoVar, n1Var and n2Var hold paging state that
' each output routine sets before it uses them.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO

Public Class HDFCRepForm
    ''' <summary>
    ''' Paging state shared by the HTML, print and Excel routines. rnoVar is the exclusive upper row
    ''' bound, which is the grid row count minus one. n1Var is the next grid row to emit. n2Var is a
    ''' page number in the HTML output but a remainder test in PrintPage.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    Dim Cmd1p As SqlCommand = New SqlCommand
    Dim DR1p As SqlDataReader
    ''' <summary>
    ''' Points at the same attached database file as a second connection. The EmpMain lookups run on
    ''' it while the AttnSal reader still keeps Conn busy, because one connection serves only one
    ''' open reader at a time.
    ''' </summary>
    Public Conn02 As System.data.SqlClient.SqlConnection = New SqlClient.SqlConnection( _
        "Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" + DatabaseNameVar + ";Integrated Security=True;User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub HDFCRepForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the month picker to the first day of the previous month. Any January date rolls
        ' back to 1 December of the year before.
        cmDate.Value = Date.Today
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Lists every customer number at first; Combo2_Leave later rebuilds this list by area.
        Dim Cmd1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        While DR1.Read
            Combo1.Items.Add(DR1(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' ALL is a marker item that Combo2_Leave treats as no area filter.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1a As New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim DR1a As SqlDataReader = Cmd1a.ExecuteReader
        While DR1a.Read
            Combo2.Items.Add(DR1a(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    ''' <summary>
    ''' Resets the grid to two empty rows and ten columns, of which the first nine get widths and
    ''' headers and the first three are shaded gray. Both display buttons call it first, so rows
    ''' from an earlier run never mix with new ones.
    ''' </summary>
    Public Sub MsfInit()
        With MSF
            .Rows.Clear()
            .ColumnCount = 10
            .RowCount = 2
            With .Columns(0)
                .Width = 100
                .HeaderText = "A/c No"
                .DefaultCellStyle.BackColor = Color.LightGray
            End With
            With .Columns(1)
                .Width = 100
                .HeaderText = "Ref No"
                .DefaultCellStyle.BackColor = Color.LightGray
            End With

            With .Columns(2)
                .Width = 80
                .HeaderText = "EssNo"
                .DefaultCellStyle.BackColor = Color.LightGray
            End With
            With .Columns(3)
                .Width = 175
                .HeaderText = "Name"
            End With
            With .Columns(4)
                .Width = 80
                .HeaderText = "Unit"
            End With
            With .Columns(5)
                .Width = 80
                .HeaderText = "Salary"
            End With
            With .Columns(6)
                .Width = 80
                .HeaderText = "Bonus"
            End With
            With .Columns(7)
                .Width = 80
                .HeaderText = "Arriars"
            End With
            With .Columns(8)
                .Width = 80
                .HeaderText = "Total"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds Combo1 from scratch when focus leaves the area box. ALL restores every customer
    ''' number; any other text lists only customers with that uArea, and typed text not in the list
    ''' is still used as the filter.
    ''' </summary>
    Private Sub Combo2_Leave(sender As Object, e As EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim Cmd1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
            Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
            While DR1.Read
                Combo1.Items.Add(DR1(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim Cmd1 As New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            Cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)
            Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
            While DR1.Read
                Combo1.Items.Add(DR1(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid for the unit text in Combo1 and the month in cmDate, then appends a totals
    ''' row.
    ''' </summary>
    Private Sub butDisDetails_Click(sender As Object, e As EventArgs) Handles butDisDetails.Click
        MsfInit()
        I = 0
        Dim tAmt As Long
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' The month goes into the SQL through DateFormat, and ESIempPerVar goes in as a
        ' multiplier. finalsal2 is therefore adotamt less that fraction of itself: adotamt 1000
        ' with 0.0075 gives 992.5.
        Dim Cmd1 As New SqlCommand("select EssNo,eName,Unit,FinalSal as finalsal1,  (adotamt - (adotamt* " & ESIempPerVar & ")) as finalsal2,BonusPaidAmt as  Bonus from AttnSal where aMonth='" & DateFormat(cmDate.Value) & "' and Unit=@Unit and FinalSal > 0 order by essNo", Conn)
        Cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)

        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        While DR1.Read
            ' Conn02 is reopened for every employee and closed after the lookup, which also ends
            ' DR02 before the next pass opens another reader.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()

            Dim Cmd02 As New SqlCommand("select HDFCNo,IciciRefNo from EmpMain where essno=@essno", Conn02)
            Cmd02.Parameters.AddWithValue("@essno", DR1(0).ToString)
            Dim DR02 As SqlDataReader = Cmd02.ExecuteReader
            ' An employee with no EmpMain row keeps blank account and reference cells, but the
            ' rest of the row is still filled.
            If DR02.Read Then
                MSF.Rows(I).Cells(0).Value = DR02(0).ToString
                MSF.Rows(I).Cells(1).Value = DR02(1).ToString
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()

            MSF.Rows(I).Cells(2).Value = DR1(0).ToString
            MSF.Rows(I).Cells(3).Value = DR1(1).ToString
            MSF.Rows(I).Cells(4).Value = DR1(2).ToString
            ' Salary is rounded FinalSal less rounded Bonus, so Total (salary plus bonus plus
            ' arrears) equals rounded FinalSal plus arrears. Math.Round rounds halves to even:
            ' FinalSal 15000.5 and Bonus 1000.5 give 15000 - 1000 = 14000.
            MSF.Rows(I).Cells(5).Value = Math.Round(DR1("FinalSal1"), 0) - Math.Round(DR1("Bonus"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR1("Bonus"), 0)
            ' Arrears 992.5 rounds to 992 under the same half-to-even rule.
            MSF.Rows(I).Cells(7).Value = Math.Round(DR1("FinalSal2"), 0)
            MSF.Rows(I).Cells(8).Value = Val(MSF.Rows(I).Cells(5).Value) + Val(MSF.Rows(I).Cells(6).Value) + Val(MSF.Rows(I).Cells(7).Value)
            I = I + 1
            ' Adds a row after each fill so the next record has a row to use. After n records,
            ' rows 0 to n-1 hold data and row n has no values.
            MSF.Rows.Add(1)
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        MSF.Rows.Add(2)
        For K = 5 To 8
            tAmt = 0
            For J = 0 To I
                tAmt = tAmt + Val(MSF.Rows(J).Cells(K).Value)
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = tAmt
        Next

    End Sub

    ''' <summary>
    ''' Same layout and totals as butDisDetails, but covers every unit for the month without the
    ''' Combo1 filter.
    ''' </summary>
    Private Sub butDisAll_Click(sender As Object, e As EventArgs) Handles butDisAll.Click
        MsfInit()
        I = 0
        Dim tAmt As Long
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As New SqlCommand("select EssNo,eName,Unit,FinalSal as finalsal1,  (adotamt - (adotamt* " & ESIempPerVar & ")) as finalsal2,BonusPaidAmt as  Bonus from AttnSal where aMonth='" & DateFormat(cmDate.Value) & "'  and FinalSal > 0 order by essNo", Conn)
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        While DR1.Read
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()

            Dim Cmd02 As New SqlCommand("select HDFCNo,IciciRefNo from EmpMain where essno=@essno", Conn02)
            Cmd02.Parameters.AddWithValue("@essno", DR1(0).ToString)
            Dim DR02 As SqlDataReader = Cmd02.ExecuteReader
            If DR02.Read Then
                MSF.Rows(I).Cells(0).Value = DR02(0).ToString
                MSF.Rows(I).Cells(1).Value = DR02(1).ToString
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()

            MSF.Rows(I).Cells(2).Value = DR1(0).ToString
            MSF.Rows(I).Cells(3).Value = DR1(1).ToString
            MSF.Rows(I).Cells(4).Value = DR1(2).ToString
            MSF.Rows(I).Cells(5).Value = Math.Round(DR1("FinalSal1"), 0) - Math.Round(DR1("Bonus"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR1("Bonus"), 0)
            MSF.Rows(I).Cells(7).Value = Math.Round(DR1("FinalSal2"), 0)
            MSF.Rows(I).Cells(8).Value = Val(MSF.Rows(I).Cells(5).Value) + Val(MSF.Rows(I).Cells(6).Value) + Val(MSF.Rows(I).Cells(7).Value)
            I = I + 1
            MSF.Rows.Add(1)
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MSF.Rows.Add(2)
        For K = 5 To 8
            tAmt = 0
            For J = 0 To I
                tAmt = tAmt + Val(MSF.Rows(J).Cells(K).Value)
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = tAmt
        Next
    End Sub

    ''' <summary>
    ''' Renders grid rows 0 to RowCount-2 as HTML tables of 45 rows each. Only the account, EssNo,
    ''' name cut to 35 characters and the Salary column appear, the last under the Amount label.
    ''' </summary>
    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        While n1Var < rnoVar
            ' Rows 0, 45, 90 and so on open a new table with the header block and page number
            ' n2Var.
            If n1Var Mod 45 = 0 Then
                StrVar &= "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar &= "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar &= "<tr> <td width=50% colspan=2>=========== Company Name ===========</td>"
                StrVar &= "<td width=50% colspan=2> BANK STATEMENT </td></tr>" & vbCrLf
                StrVar &= "<tr> <td colspan=2>=========== Address Line1  ===========</td>"
                StrVar &= "<td > Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=1 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar &= "<tr> <td colspan=2>=========== Address Line2  ===========</td>"
                StrVar &= "<td colspan=2> " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar &= "<tr> <td width=15% align=center>A/c No</td>"
                StrVar &= "<td  width=15% align=center>ESSNo</td>"
                StrVar &= "<td  width=55% align=center>Name</td>"
                StrVar &= "<td width=15% align=Right>Amount</td>" & vbCrLf
            End If

            StrVar &= "<tr> <td  align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            StrVar &= "<td  align=left>" & MSF.Rows(n1Var).Cells(2).Value & "</td>"
            StrVar &= "<td  align=left>" & Strings.Left(MSF.Rows(n1Var).Cells(3).Value & "", 35) & "</td>"
            StrVar &= "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(5).Value, 0) & "</td>" & vbCrLf
            n1Var = n1Var + 1

            ' After every 45th row the table is closed and a CSS page-break element pushes the
            ' next block onto a new printed page. n2Var advances so the next header shows the next
            ' page number.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar &= "</table> </body> </html> <br>" & vbCrLf
                StrVar &= "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While

        Dim Url As String
        ' A relative path, so the file lands in the process's current directory and is overwritten
        ' on each click.
        Url = ".\htmlfile.htm"
        Dim htmlFile As StreamWriter
        htmlFile = New StreamWriter(Url)

        htmlFile.Write(StrVar)
        htmlFile.Close()
        ' GetFullPath turns the relative name into an absolute file URL, which Process.Start
        ' passes to the default handler.
        Url = "file:///" & Path.GetFullPath(".\htmlfile.htm")
        Process.Start(Url)
    End Sub

    Private Sub PP1_Load(sender As Object, e As EventArgs) Handles PP1.Load
        ' Set the paper size to LegalPaper
        Dim ps As System.Drawing.Printing.PaperSize = New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        ' PaperSize takes hundredths of an inch, so pages are 7 by 10.5 inches. On a full page
        ' PrintPage draws its last row at y 985, which is inside that height.
        PrintDocument1.DefaultPageSettings.PaperSize = ps
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    ''' <summary>
    ''' Draws the next 45 rows from n1Var on each page; BeginPrint starts n1Var at the grid's first
    ''' row and rnoVar at its last, which is left out as in the statement.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim Printfont As Font = New Font("Verdana", 10)
        Dim PrintY As Integer = 0
        Dim PrintX As Integer = 0
        PrintY = PrintY + 20
        PrintX = 20
        Printfont = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", Printfont, Brushes.Black, PrintX, PrintY)
        PrintX = 400
        e.Graphics.DrawString("BANK STATEMENT", Printfont, Brushes.Black, PrintX, PrintY)

        PrintY = PrintY + 20
        PrintX = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", Printfont, Brushes.Black, PrintX, PrintY)
        PrintX = 400
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), Printfont, Brushes.Black, PrintX, PrintY)

        PrintY = PrintY + 20
        PrintX = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", Printfont, Brushes.Black, PrintX, PrintY)
        PrintX = 400
        e.Graphics.DrawString(Combo1.Text, Printfont, Brushes.Black, PrintX, PrintY)

        PrintY = PrintY + 20
        e.Graphics.DrawLine(Pens.Gray, 20, PrintY, 1000, PrintY)

        PrintY = PrintY + 5
        e.Graphics.DrawString("A/c No", Printfont, Brushes.Black, 20, PrintY)
        e.Graphics.DrawString("ESS No", Printfont, Brushes.Black, 120, PrintY)
        e.Graphics.DrawString("Name", Printfont, Brushes.Black, 180, PrintY)
        e.Graphics.DrawString("Unit", Printfont, Brushes.Black, 350, PrintY)
        e.Graphics.DrawString("Salary", Printfont, Brushes.Black, 400, PrintY)
        e.Graphics.DrawString("Bonus", Printfont, Brushes.Black, 450, PrintY)
        e.Graphics.DrawString("Arriars", Printfont, Brushes.Black, 500, PrintY)
        e.Graphics.DrawString("Total", Printfont, Brushes.Black, 550, PrintY)


        e.Graphics.DrawLine(Pens.Gray, 20, PrintY + 15, 1000, PrintY + 15)
        ' Reuses I, leaving it one past the last printed row, min(rnoVar, n1Var + 45), which
        ' becomes the next page's start.
        For I = n1Var To Math.Min(rnoVar, n1Var + 45) - 1
            PrintY = PrintY + 20
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, Printfont, Brushes.Black, 20, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, Printfont, Brushes.Black, 120, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, Printfont, Brushes.Black, 180, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, Printfont, Brushes.Black, 350, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(5).Value, Printfont, Brushes.Black, 400, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(6).Value, Printfont, Brushes.Black, 450, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(7).Value, Printfont, Brushes.Black, 500, PrintY)
            e.Graphics.DrawString(MSF.Rows(I).Cells(8).Value, Printfont, Brushes.Black, 550, PrintY)
        Next
        e.Graphics.DrawLine(Pens.Gray, 20, PrintY, 1000, PrintY)

        n1Var = I
        If n1Var = rnoVar Then
            e.HasMorePages = False
        Else
            n2Var = n1Var Mod 45
            If n2Var = 0 Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    Private Sub PrintDocument1_BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' PrintPage keeps its position in fields between calls, so without this reset a second
        ' print or preview would begin where the last one ended.
        n1Var = 0
        rnoVar = MSF.RowCount - 1
    End Sub

    ''' <summary>
    ''' Copies the grid into a new workbook through late-bound COM, saves it as eagleExcelSheet.xlsx
    ''' beside the executable and reopens it in Excel. CreateObject fails if Excel is not registered
    ''' on the machine.
    ''' </summary>
    Private Sub ButExcel_Click(sender As Object, e As EventArgs) Handles ButExcel.Click
        Dim ExcelFile As String
        ExcelFile = AppDomain.CurrentDomain.BaseDirectory & "eagleExcelSheet.xlsx"
        Dim XApp As Object = CreateObject("Excel.Application")
        Dim xlWb As Object = XApp.Workbooks.Add
        Dim xlWs As Object = xlWb.Worksheets(1)

        n1Var = 0
        n2Var = 1
        ' As in the HTML export, the grid's final row is not copied.
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        xlWs.Range("A1").Value = "Bank STATEMENT "
        xlWs.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        For I = 0 To 8
            StrVar = Chr(I + 65) & "3"
            xlWs.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next

        While n1Var < rnoVar
            For K = 0 To 8
                ' Grid row n1Var goes to sheet row n1Var + 4, below the title, the month and the
                ' headers. Grid row 3, column 5 lands in F7.
                StrVar = Chr(K + 65) & n1Var + 4
                xlWs.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var = n1Var + 1
        End While
        ' Turning off alerts lets SaveAs replace an earlier file without a prompt. Quit then shuts
        ' down the automation instance before the saved file is reopened.
        XApp.DisplayAlerts = False
        xlWb.SaveAs(ExcelFile)
        XApp.Quit()
        ' The path is wrapped in quotes so that a base directory containing spaces is passed as
        ' one argument.
        Process.Start("EXCEL.EXE", """" & ExcelFile & """")
    End Sub
End Class
