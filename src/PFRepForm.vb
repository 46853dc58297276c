' Builds a monthly PF statement in the MSF grid and sends that grid to an HTML page, a printed
' page or an Excel workbook. On load, the month picker is set to the first day of the previous
' month, and the unit and area boxes are filled from Customer; leaving the area box refills the
' unit list. Each display button reads AttnSal rows for the month and looks up each employee's PF
' numbers in EmpMain on a second connection, then adds a totals row. The three outputs read rows
' back from the grid, not the database, and share the n1Var cursor, the rnoVar limit and the n2Var
' page number.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Public Class PFRepForm
    ''' <summary>
    ''' rnoVar is the exclusive upper bound of the grid rows that are output, n1Var is the next grid
    ''' row to output, and n2Var is the page number written into the HTML header.
    ''' </summary>
    Dim rnoVar As Integer, n1Var As Integer, n2Var As Integer
    Dim Cmd1p As New SqlCommand
    Dim DR1p As SqlDataReader
    Dim MyFont As New Font("Verdana", 10)
    ''' <summary>
    ''' These are the drawing position in PrintDocument1_PrintPage, reset at the start of every
    ''' page.
    ''' </summary>
    Dim XPos As Int32
    Dim YPos As Int32
    ''' <summary>
    ''' A second connection lets each EmpMain lookup run while the AttnSal reader on Conn is still
    ''' open, because one connection holds only one open reader unless multiple active result sets
    ''' are enabled, and this string does not enable them.
    ''' </summary>
    Public Conn02 As New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & Module1.DatabaseNameVar & ";Integrated Security=True;User Instance=True")
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub PFRepForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As SqlCommand, DR As SqlDataReader
        Dim cmd1 As SqlCommand, DR1 As SqlDataReader
        ' The date is set to day 1 of the month before today's month; for month 1 the year drops
        ' by one and the month becomes 12, otherwise month 7 gives month 6.
        cmDate.Value = Date.Today
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        Call MsfInit()

        ' Conn is shared and may be left open elsewhere, and calling Open on an open SqlConnection
        ' throws, so every use closes it first.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        cmd = New SqlCommand("select custNo from Customer order by custNo", Conn)
        DR = cmd.ExecuteReader
        Do While DR.Read
            Combo1.Items.Add(DR(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' "ALL" is added first, so it is item 0; Combo2_Leave treats it as no area filter.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        cmd1 = New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        DR1 = cmd1.ExecuteReader
        Do While DR1.Read
            Combo2.Items.Add(DR1(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    ''' <summary>
    ''' Resets the grid before each display: existing rows are removed and one empty row is left for
    ''' the first record to fill. Columns 0 to 10 get widths and headers, and the three identity
    ''' columns are shaded grey.
    ''' </summary>
    Sub MsfInit()
        MSF.Rows.Clear()

        MSF.ColumnCount = 12
        MSF.RowCount = 1

        With MSF.Columns(0)
            .Width = 120
            .HeaderText = "PF No"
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
            .HeaderText = "Basic"
        End With
        With MSF.Columns(5)
            .Width = 75
            .HeaderText = "Emp"
        End With
        With MSF.Columns(6)
            .Width = 75
            .HeaderText = "Comp"
        End With
        With MSF.Columns(7)
            .Width = 80
            .HeaderText = "Total"
        End With
        With MSF.Columns(8)
            .Width = 100
            .HeaderText = "TotalSal"
        End With
        With MSF.Columns(9)
            .Width = 140
            .HeaderText = "Unit"
        End With
        With MSF.Columns(10)
            .Width = 80
            .HeaderText = "UAN No"
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the unit list from whatever text the area box holds when focus leaves it, so typed
    ''' text works too; an area that matches no customer leaves the unit list empty.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Dim cmd As SqlCommand, DR As SqlDataReader
        Dim cmd1 As SqlCommand, DR1 As SqlDataReader
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            cmd = New SqlCommand("select custNo from Customer order by custNo", Conn)
            DR = cmd.ExecuteReader
            Do While DR.Read
                Combo1.Items.Add(DR(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            cmd1 = New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)
            DR1 = cmd1.ExecuteReader
            Do While DR1.Read
                Combo1.Items.Add(DR1(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows one unit's statement: only rows whose finalsal is above zero, with Basic worked back
    ''' from the PF share and the Unit column left blank.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        Dim Pay As Double
        Dim TV As Long
        Call MsfInit()
        I = 0
        Dim cmd As SqlCommand, DR As SqlDataReader
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Rows are filtered on Unit equal to Combo1.Text, so the customer number chosen in Combo1
        ' is what is matched against AttnSal.Unit.
        cmd = New SqlCommand("select EssNo,eName,wDays,(Basic + DAVDA +  TravAlw1+ conv +washingallowance) as TotalSal1,PF,PFcomp,(TotalE+adotamt) as TotalSal from AttnSal where aMonth=@aMonth and Unit=@unit  and finalsal > 0 order by essNo", Conn)
        cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        DR = cmd.ExecuteReader

        Dim cmd1 As SqlCommand, DR1 As SqlDataReader
        Do While DR.Read
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            ' If EmpMain has several rows for the employee, the last one read wins; if it has
            ' none, the PF No and UAN No cells stay empty.
            cmd1 = New SqlCommand("select PFNo,newPFNo from EmpMain where essno=@essno", Conn02)
            cmd1.Parameters.AddWithValue("@essno", DR(0).ToString)
            DR1 = cmd1.ExecuteReader
            Do While DR1.Read
                MSF.Rows(I).Cells(0).Value = DR1(0).ToString
                MSF.Rows(I).Cells(10).Value = DR1(1).ToString
            Loop
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            ' Basic is worked back from the rounded employee share. For example, with PFempPerVar
            ' 0.12, a PF of 1,800 gives a Basic of 15,000.
            Pay = Math.Round(DR("PF"), 0)
            Pay = Pay / PFempPerVar
            MSF.Rows(I).Cells(1).Value = DR(0).ToString
            MSF.Rows(I).Cells(2).Value = DR(1).ToString
            ' Math.Round defaults to round-half-to-even, so a value of 24.5 shows as 24 and 25.5
            ' shows as 26.
            MSF.Rows(I).Cells(3).Value = Math.Round(DR("wDays"), 2)
            MSF.Rows(I).Cells(4).Value = Math.Round(Pay, 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR("PF"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR("PFComp"), 0)
            ' The Total column rounds the sum, not the two rounded shares. For example, 1800.4 and
            ' 1800.4 give 3601 here, while the Emp and Comp cells show 1800 each.
            MSF.Rows(I).Cells(7).Value = Math.Round(DR("PF") + DR("PFComp"), 0)
            MSF.Rows(I).Cells(8).Value = Math.Round(DR("TotalSal"), 0)
            MSF.Rows(I).Cells(9).Value = ""
            I = I + 1
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Two more rows make room for the totals row below the empty row at index I.
        MSF.Rows.Add(2)
        K = 4
        ' Columns 4 to 8 (Basic, Emp, Comp, Total and TotalSal) are summed into a Long; Days is
        ' not totalled.
        Do While K <= 8
            TV = 0
            ' The range includes the empty row at index I, whose cells are Nothing and add 0 under
            ' late binding.
            For J = 0 To I
                TV = TV + MSF.Rows(J).Cells(K).Value
            Next J
            ' After Next, J equals I + 1, so with 3 records the data fills rows 0 to 2, row 3
            ' stays blank and "Total" lands in row 4.
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = TV
            K = K + 1
        Loop
    End Sub

    ''' <summary>
    ''' Shows every unit for the month with no finalsal filter. Basic comes from the summed
    ''' allowance columns rather than from PF, and each row's unit goes into column 9. The totals
    ''' are built as in butDisDetails_Click.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click
        Dim TV As Long
        Call MsfInit()
        I = 0
        Dim cmd As SqlCommand, DR As SqlDataReader
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        cmd = New SqlCommand("select EssNo,eName,unit,(wDays) as wDays1,(Basic + DAVDA +  TravAlw1 + conv + washingallowance) as TotalSal1, (PF) as PF1, (PFcomp) as PF2, (TotalE+ adotamt) as TotalSal2 from AttnSal where aMonth=@aMonth   order by essNo", Conn)
        cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR = cmd.ExecuteReader

        Dim cmd1 As SqlCommand, DR1 As SqlDataReader
        Do While DR.Read
            MSF.Rows.Add(1)
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            cmd1 = New SqlCommand("select PFNo,newPFNo from EmpMain where essno=@essno", Conn02)
            cmd1.Parameters.AddWithValue("@essno", DR(0).ToString)
            DR1 = cmd1.ExecuteReader
            Do While DR1.Read
                MSF.Rows(I).Cells(0).Value = DR1(0).ToString
                MSF.Rows(I).Cells(10).Value = DR1(1).ToString
            Loop
            If Conn02.State = ConnectionState.Open Then Conn02.Close()

            MSF.Rows(I).Cells(1).Value = DR(0).ToString
            MSF.Rows(I).Cells(2).Value = DR(1).ToString
            MSF.Rows(I).Cells(3).Value = Math.Round(DR("wDays1"), 2)
            ' Unlike the single-unit view, this Basic column is TotalSal1, the sum of Basic,
            ' DAVDA, TravAlw1, conv and washingallowance.
            MSF.Rows(I).Cells(4).Value = Math.Round(DR("TotalSal1"), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(DR("PF1"), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(DR("PF2"), 0)
            MSF.Rows(I).Cells(7).Value = Math.Round(DR("PF1") + DR("PF2"), 0)
            MSF.Rows(I).Cells(8).Value = Math.Round(DR("TotalSal2"), 0)
            MSF.Rows(I).Cells(9).Value = DR("Unit").ToString
            I = I + 1
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MSF.Rows.Add(2)
        K = 4
        Do While K <= 8
            TV = 0
            For J = 0 To I
                TV = TV + MSF.Rows(J).Cells(K).Value
            Next J
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = TV
            K = K + 1
        Loop
    End Sub

    ''' <summary>
    ''' Writes the grid as HTML in pages of 45 rows, each with a repeated header block, and opens
    ''' the file.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        ' The last grid row is left out. For example, with 50 rows rnoVar is 49, page 1 holds rows
        ' 0 to 44 and page 2 holds rows 45 to 48.
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do While n1Var < rnoVar
            ' A new table and header open whenever the cursor sits on a multiple of 45, so this
            ' includes row 0.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf
                StrVar = StrVar & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=4>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=4> PF MONTHLY STATEMENT </td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=2> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=2 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=4> " & Combo1.Text & "</td></tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=12% align=center>PF No</td>"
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
            ' Appending "" turns an empty cell's Nothing into a string before the name is cut to
            ' 15 characters.
            StrVar = StrVar & "<td  align=left>" & Microsoft.VisualBasic.Strings.Left(MSF.Rows(n1Var).Cells(2).Value & "", 15) & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(3).Value, 0) & "</td>"
            StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(5).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(6).Value & "</td>"
            StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(7).Value & "</td></tr>" & vbCrLf
            n1Var = n1Var + 1
            ' After every 45th row, the table is closed and a page-break element is emitted, and
            ' the page number used by the next header goes up by one.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        Loop
        Dim filnam As String
        ' The relative path resolves against the current directory, and each run overwrites the
        ' file.
        filnam = ".\htmlfile.htm"
        Dim file = New System.IO.StreamWriter(filnam)
        file.Write(StrVar)
        file.Close()
        ' The absolute file URL is handed to the shell, which opens it in the default handler for
        ' .htm files.
        filnam = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(filnam)
    End Sub

    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' PaperSize takes hundredths of an inch, so this page is 7 by 10.5 inches, in portrait.
        Dim PaperSize As New Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = PaperSize
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    ''' <summary>
    ''' Draws one printed page per call: a fixed header, then rows from n1Var until a multiple of 45
    ''' or rnoVar. The cursor persists between calls, so n1Var and rnoVar must be set before
    ''' printing begins.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        XPos = 0
        YPos = 0

        YPos = 20
        XPos = 20
        MyFont = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", MyFont, Brushes.Black, XPos, YPos)

        XPos = 380
        e.Graphics.DrawString("PF MONTHLY STATEMENT", MyFont, Brushes.Black, XPos, YPos)
        YPos = YPos + 20

        XPos = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", MyFont, Brushes.Black, XPos, YPos)

        XPos = 380
        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), MyFont, Brushes.Black, XPos, YPos)
        YPos = YPos + 20

        XPos = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", MyFont, Brushes.Black, XPos, YPos)

        XPos = 380
        e.Graphics.DrawString(Combo1.Text, MyFont, Brushes.Black, XPos, YPos)
        YPos = YPos + 20

        e.Graphics.DrawLine(Pens.Gray, 20, YPos, 1000, YPos)
        YPos = YPos + 5
        e.Graphics.DrawString("PF No", MyFont, Brushes.Black, 20, YPos)
        e.Graphics.DrawString("ESS No", MyFont, Brushes.Black, 145, YPos)
        e.Graphics.DrawString("Name", MyFont, Brushes.Black, 200, YPos)
        e.Graphics.DrawString("Days", MyFont, Brushes.Black, 380, YPos)
        e.Graphics.DrawString("Basic", MyFont, Brushes.Black, 430, YPos)
        e.Graphics.DrawString("Emp", MyFont, Brushes.Black, 480, YPos)
        e.Graphics.DrawString("Comp", MyFont, Brushes.Black, 530, YPos)
        e.Graphics.DrawString("Total", MyFont, Brushes.Black, 580, YPos)
        e.Graphics.DrawLine(Pens.Gray, 20, YPos + 15, 1000, YPos + 15)
        ' The header ends at Y 85, so the first row is drawn at 105 and the 45th at 985, inside
        ' the 1050-high page.
        Do While n1Var < rnoVar
            YPos = YPos + 20

            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(0).Value, MyFont, Brushes.Black, 20, YPos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(1).Value, MyFont, Brushes.Black, 145, YPos)
            e.Graphics.DrawString(Microsoft.VisualBasic.Strings.Left(MSF.Rows(n1Var).Cells(2).Value & "", 18), MyFont, Brushes.Black, 200, YPos)
            e.Graphics.DrawString(Math.Round(MSF.Rows(n1Var).Cells(3).Value, 0), MyFont, Brushes.Black, 380, YPos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(4).Value, MyFont, Brushes.Black, 430, YPos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(5).Value, MyFont, Brushes.Black, 480, YPos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(6).Value, MyFont, Brushes.Black, 530, YPos)
            e.Graphics.DrawString(MSF.Rows(n1Var).Cells(7).Value, MyFont, Brushes.Black, 580, YPos)
            n1Var = n1Var + 1
            ' The last row ends the job. Otherwise, a multiple of 45 rules off the page, asks for
            ' another one and returns, and the next call resumes at n1Var.
            If n1Var = rnoVar Then
                e.HasMorePages = False
                e.Graphics.DrawLine(Pens.Gray, 20, YPos + 20, 1000, YPos + 20)
            ElseIf n1Var Mod 45 = 0 Then
                e.Graphics.DrawLine(Pens.Gray, 20, YPos + 20, 1000, YPos + 20)
                e.HasMorePages = True
                Return
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Copies the grid into a new Excel workbook through late-bound COM, saves it next to the
    ''' program and reopens it in Excel.
    ''' </summary>
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim FileName2 As String, oExcel As Object, oBook As Object, oSheet As Object
        FileName2 = AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        ' CreateObject starts Excel through COM, so this needs Excel installed; the workbook,
        ' sheet and range calls below are late bound.
        oExcel = CreateObject("Excel.Application")
        oBook = oExcel.Workbooks.Add
        oSheet = oBook.Worksheets(1)
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        oSheet.Range("A1").Value = "PF STATEMENT "
        oSheet.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")
        oSheet.Range("A3").Value = "PF No"
        oSheet.Range("B3").Value = "Unit"
        oSheet.Range("C3").Value = "Name"

        ' Grid columns 0 to 10 map to letters A to K (65 is "A"), so these headers overwrite the
        ' three labels just written in A3 to C3.
        For I = 0 To 10
            StrVar = Chr(I + 65) & "3"
            oSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        Do While n1Var < rnoVar
            ' In the address built below, + binds tighter than &, so n1Var + 4 is added before it
            ' is appended; for example, K 2 and n1Var 0 give C4.
            For K = 0 To 10
                ' Sheet row is grid row plus 4, because rows 1 to 3 hold the title, the month and
                ' the headers and Excel rows start at 1. For example, grid row 0 goes to sheet row 4.
                StrVar = Chr(K + 65) & n1Var + 4
                oSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next K
            n1Var = n1Var + 1
        Loop
        ' With alerts off, SaveAs replaces an existing file of that name without a prompt.
        oExcel.DisplayAlerts = False
        oBook.SaveAs(FileName2)
        oExcel.Quit()
        ' The path is wrapped in quotes so a base directory with spaces reaches Excel as one
        ' argument.
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & FileName2 & """")
    End Sub
    End Class
