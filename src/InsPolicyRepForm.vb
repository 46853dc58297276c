''' <summary>
''' Builds a monthly insurance-amount report. The user picks a month, an area and a customer, and
''' grid MSF fills from AttnSal rows with a positive InsAmt. Each row gets a policy number looked up
''' in EmpMain on a second connection. Load fills the pickers and defaults the month to the previous
''' one, and the two display buttons fill the grid for one unit or for all units and append a total
''' row. The HTML print, the PrintDocument pages and the Excel export all read the filled grid back
''' and share the counters n1Var, n2Var and rnoVar, so they depend on a display run first.
''' </summary>
Public Class InsPolicyRepForm

    ''' <summary>
    ''' Shared paging state: n1Var is the next grid row to output, rnoVar is the row count minus one
    ''' where output stops, and n2Var is the HTML page number, which the PrintPage handler reuses
    ''' for a row remainder.
    ''' </summary>
    Private rnoVar, n1Var, n2Var As Integer
    Private Cmd1p As New SqlClient.SqlCommand
    Private DR1p As SqlClient.SqlDataReader
    ''' <summary>
    ''' Second connection to the same attached database file named by DatabaseNameVar. The policy
    ''' lookups run on it because Conn still has the AttnSal reader open, and a SqlConnection
    ''' without multiple active result sets allows one open reader at a time.
    ''' </summary>
    Public Conn02 As SqlClient.SqlConnection = New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
    Private Sub InsPolicyRepForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmDate.Value = Date.Today

        Dim Cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader

        ' Moves the picker to the first day of the previous month; in January the month wraps to
        ' December of the prior year instead of becoming month zero.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()

        ' Conn is closed first when already open, since Open on an open connection throws; every
        ' query in this class follows the same close, open, read, close pattern.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Combo1 starts with every custNo; Combo2_Leave later narrows it by area.
        Cmd = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        DR = Cmd.ExecuteReader
        While DR.Read
            Combo1.Items.Add(DR(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' ALL is added ahead of the distinct areas so Combo2_Leave can treat it as no area filter.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlClient.SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        DR = Cmd.ExecuteReader
        While DR.Read
            Combo2.Items.Add(DR(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    Public Sub MsfInit()
        ' Rows.Clear followed by RowCount = 2 leaves two empty rows, so later Rows.Add calls
        ' append after them while the display handlers write from index 0 onward. The column
        ' indexes 0 to 4 set here are the ones the display, print and export code read.
        MSF.Rows.Clear()
        MSF.ColumnCount = 5
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 100
            .HeaderText = "ESSNo"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(1)
            .Width = 160
            .HeaderText = "Name"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With

        With MSF.Columns(2)
            .Width = 100
            .HeaderText = "Unit"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(3)
            .Width = 100
            .HeaderText = "Policy No"
        End With
        With MSF.Columns(4)
            .Width = 100
            .HeaderText = "Policy Amt"
        End With

    End Sub

    Private Sub Combo2_Leave(sender As Object, e As EventArgs) Handles Combo2.Leave
        ' Rebuilds the customer list whenever focus leaves the area box. ALL lists every custNo,
        ' other text lists only customers whose uArea equals it, and text matching no area leaves
        ' the list empty.
        Combo1.Items.Clear()

        Dim Cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader

        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
            DR = Cmd.ExecuteReader
            While DR.Read
                Combo1.Items.Add(DR(0))
            End While
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Exit Sub
        End If

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlClient.SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
        Cmd.Parameters.AddWithValue("@uArea", Combo2.Text)
        DR = Cmd.ExecuteReader
        While DR.Read
            Combo1.Items.Add(DR(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    ''' <summary>
    ''' Fills the grid for one month and one unit, matching Unit against the custNo text chosen in
    ''' Combo1, and only for rows with InsAmt above zero.
    ''' </summary>
    Private Sub butDisDetails_Click(sender As Object, e As EventArgs) Handles butDisDetails.Click
        MsfInit()

        I = 0
        Dim Cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Total As Long
        Dim Cmd1 As SqlClient.SqlCommand
        Dim DR1 As SqlClient.SqlDataReader

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlClient.SqlCommand("Select EssNo,eName,Unit,InsAmt from AttnSal where Insamt>0 and   aMonth=@aMonth and Unit=@Unit order by essNo", Conn)
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Cmd.Parameters.AddWithValue("@Unit", Combo1.Text)
        DR = Cmd.ExecuteReader
        While DR.Read
            ' Each record appends a row but writes into row I. Because the grid already holds two
            ' blank rows, data fills rows 0 to I - 1 and the appended rows stay ahead as spare
            ' blank rows.
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Cmd1 = New SqlClient.SqlCommand("Select policyNo from EmpMain where essno=@essno", Conn02)
            ' Only the first EmpMain match is used; an employee missing from EmpMain gets an empty
            ' policy cell rather than an error.
            Cmd1.Parameters.AddWithValue("@essno", DR(0).ToString)
            DR1 = Cmd1.ExecuteReader
            If DR1.Read Then
                MSF.Rows(I).Cells(3).Value = DR1(0).ToString
            Else
                MSF.Rows(I).Cells(3).Value = ""
            End If

            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            MSF.Rows(I).Cells(0).Value = DR(0).ToString
            MSF.Rows(I).Cells(1).Value = DR(1).ToString
            MSF.Rows(I).Cells(2).Value = DR(2).ToString
            ' InsAmt is rounded to whole units, so 1250.6 shows as 1251, and the total below sums
            ' the rounded values.
            MSF.Rows(I).Cells(4).Value = Math.Round(DR("InsAmt"), 0)

            I += 1
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Two more rows make sure a row exists past the data to hold the total.
        MSF.Rows.Add(2)

        'Colomn Total
        K = 4
        Do Until K > 4
            Total = 0
            For J = 0 To I
                Total += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = Total
            K += 1
        Loop
    End Sub

    ''' <summary>
    ''' Same as the unit report but over every unit for the month, so the Unit column shows each
    ''' employee's own unit.
    ''' </summary>
    Private Sub butDisAll_Click(sender As Object, e As EventArgs) Handles butDisAll.Click
        MsfInit()

        I = 0
        Dim Cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Total As Long
        Dim Cmd1 As SqlClient.SqlCommand
        Dim DR1 As SqlClient.SqlDataReader

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlClient.SqlCommand("Select  EssNo,eName,Unit,InsAmt from AttnSal where Insamt>0 and   aMonth=@aMonth  order by essNo", Conn)
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR = Cmd.ExecuteReader
        While DR.Read
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Cmd1 = New SqlClient.SqlCommand("select policyNo from EmpMain where essno=@essno", Conn02)
            Cmd1.Parameters.AddWithValue("@essno", DR(0).ToString)
            DR1 = Cmd1.ExecuteReader
            If DR1.Read Then
                MSF.Rows(I).Cells(3).Value = DR1(0).ToString
            Else
                MSF.Rows(I).Cells(3).Value = ""
            End If

            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            MSF.Rows(I).Cells(0).Value = DR(0).ToString
            MSF.Rows(I).Cells(1).Value = DR(1).ToString
            MSF.Rows(I).Cells(2).Value = DR(2).ToString
            MSF.Rows(I).Cells(4).Value = Math.Round(DR("InsAmt"), 0)

            I += 1
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MSF.Rows.Add(2)

        'Colomn Total
        K = 4
        Do Until K > 4
            Total = 0
            For J = 0 To I
                Total += MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = Total
            K += 1
        Loop
    End Sub
    ''' <summary>
    ''' Writes the grid to an HTML file and opens it. Rows 0 to rnoVar - 1 are written, 45 per page.
    ''' A heading block opens each page when n1Var is a multiple of 45, and the table closes with a
    ''' page-break element once 45 rows are done. With rnoVar = 100, pages hold rows 0-44, 45-89 and
    ''' 90-99.
    ''' </summary>
    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do Until n1Var >= rnoVar
            If n1Var Mod 45 = 0 Then
                StrVar += "<html>" & vbNewLine & "<body>" & vbNewLine
                StrVar += "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbNewLine
                StrVar += "<tr> <td width=50% colspan=4>=========== Company Name ===========</td>"
                StrVar += "<td width=50% colspan=4> INSURANCE AMT STATEMENT </td></tr>" & vbNewLine
                StrVar += "<tr> <td colspan=4>=========== Address Line1  ===========</td>"
                StrVar += "<td colspan=2> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=2 align=right>PageNo : " & n2Var & "</td></tr>" & vbNewLine
                StrVar += "<tr> <td colspan=4>=========== Address Line2  ===========</td>"
                StrVar += "<td colspan=4> " & Combo1.Text & "</td></tr>" & vbNewLine

                StrVar += "<tr> <td width=12% align=center>ESSNo</td>"
                StrVar += "<td colspan=3 align=center>Name</td>"
                StrVar += "<td  width=10% align=center>Unit</td>"
                StrVar += "<td width=10% align=center>Policy No</td>"
                StrVar += "<td width=10% align=center>Policy Amt</td>" & vbNewLine
            End If

            StrVar += "<tr> <td width=15% align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            ' Names are cut to 25 characters; appending an empty string turns a Nothing cell into
            ' text first.
            StrVar += "<td colspan=3  align=left>" & Microsoft.VisualBasic.Left(MSF.Rows(n1Var).Cells(1).Value & "", 25) & "</td>"
            StrVar += "<td  align=left>" & MSF.Rows(n1Var).Cells(2).Value & "</td>"
            StrVar += "<td align=left>" & MSF.Rows(n1Var).Cells(3).Value & "</td>"
            StrVar += "<td  align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>" & vbNewLine

            n1Var += 1
            If n1Var Mod 45 = 0 Then
                n2Var += 1
                StrVar += "</table> </body> </html> <br>" & vbNewLine
                StrVar += "<h1 style=page-break-after:always;></h1>" & vbNewLine
            End If

        Loop
        Dim filePath As String = ".\htmlfile.htm"

        Dim aFileWriter As New IO.StreamWriter(filePath)
        aFileWriter.Write(StrVar)
        aFileWriter.Close()

        filePath = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(filePath)


    End Sub
    Private Sub PP1_Load(sender As Object, e As EventArgs) Handles PP1.Load
        ' PaperSize dimensions are in hundredths of an inch, so this page is 7 by 10.5 inches, in
        ' portrait.
        Dim ps As New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = ps
        PrintDocument1.DefaultPageSettings.Landscape = False

    End Sub
    ''' <summary>
    ''' Draws one page: the fixed heading and column titles, then up to 45 grid rows starting at
    ''' n1Var, which BeginPrint resets to 0.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim printFont As New Font("Verdana", 10)
        Dim x, y As Integer
        y = 0
        x = 0

        '------- first page header
        y = y + 20
        x = 20
        printFont = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", printFont, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("INSURANCE AMT STATEMENT", printFont, Brushes.Black, x, y)

        y = y + 20
        x = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", printFont, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), printFont, Brushes.Black, x, y)

        y = y + 20
        x = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", printFont, Brushes.Black, x, y)
        x = 400
        e.Graphics.DrawString(Combo1.Text, printFont, Brushes.Black, x, y)

        y = y + 20
        e.Graphics.DrawLine(Pens.Gray, 20 - 0, y, 1000, y)
        y = y + 5
        e.Graphics.DrawString("ESS No", printFont, Brushes.Black, 20, y)
        e.Graphics.DrawString("Name", printFont, Brushes.Black, 120, y)
        e.Graphics.DrawString("Unit", printFont, Brushes.Black, 350, y)
        e.Graphics.DrawString("Policy No", printFont, Brushes.Black, 400, y)
        e.Graphics.DrawString("Policy Amt", printFont, Brushes.Black, 500, y)
        e.Graphics.DrawLine(Pens.Gray, 20 - 0, y + 15, 1000, y + 15)

        ' Each page draws the next 45 rows, from n1Var on, as the HTML page does.
        For I = n1Var To Math.Min(rnoVar, n1Var + 45) - 1
            y = y + 20
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, printFont, Brushes.Black, 20, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(1).Value, printFont, Brushes.Black, 120, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, printFont, Brushes.Black, 350, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, printFont, Brushes.Black, 400, y)
            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, printFont, Brushes.Black, 500, y)
        Next
        e.Graphics.DrawLine(Pens.Gray, 20 - 0, y, 1000, y)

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

    ' A print or preview starts at the grid's first row and stops before its last.
    Private Sub PrintDocument1_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        n1Var = 0
        rnoVar = MSF.RowCount - 1
    End Sub

    Private Sub ButExcel_Click(sender As Object, e As EventArgs) Handles ButExcel.Click
        ' Excel is driven by late-bound COM through CreateObject, which needs Excel installed and
        ' Option Strict off. The workbook is saved beside the executable.
        Dim filename As String = System.AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        Dim xlexcel, xlWorkBook, WorkSheets As Object
        xlexcel = CreateObject("Excel.Application")
        xlWorkBook = xlexcel.Workbooks.Add
        WorkSheets = xlWorkBook.Worksheets(1)

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        WorkSheets.Range("A1").Value = "Insurance Amt STATEMENT "
        WorkSheets.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        ' Chr(I + 65) yields the column letters A to E, so grid column 0 maps to A; headers go in
        ' row 3 under the two title lines.
        For I = 0 To 4
            StrVar = Chr(I + 65) & "3"
            WorkSheets.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        ' Grid rows 0 to rnoVar - 1 are copied, the same range the HTML print writes; in the
        ' address, + binds tighter than &, so the row number is added before joining.
        Do While n1Var < rnoVar
            For K = 0 To 4
                ' Grid row n goes to sheet row n + 4, so grid row 0 lands on sheet row 4.
                StrVar = Chr(K + 65) & n1Var + 4
                WorkSheets.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next
            n1Var += 1
        Loop
        ' DisplayAlerts is turned off so SaveAs overwrites an earlier file of that name without
        ' prompting. Quit closes this instance before a visible Excel starts on the saved file,
        ' which is quoted in case its path has spaces.
        xlexcel.DisplayAlerts = False
        xlWorkBook.SaveAs(filename)
        xlexcel.Quit()
        Process.Start("EXCEL.EXE", """" & filename & """")

    End Sub
End Class
