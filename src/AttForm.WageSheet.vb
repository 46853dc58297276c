' Builds a monthly Form T wage register for the unit chosen in Combo1 and the month in cmDate,
' either as an HTML file opened in the default viewer or as a drawn print document. The button
' handler fills form-level state (AddVar, TotalAmtVar, rnoVar, the reader DR1p and the counters
' n1Var and n2Var) through four queries on the shared connection Conn. PrintDocument1_PrintPage
' then draws from that same state, so it depends on the handler having run before printing starts.
' PP1_Load sets the paper size the printed pages are laid out for.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs four queries in order: employer address, salary total, matching row count, then the
    ''' detail rows that drive both the HTML sheets and the printed pages. Every salary query uses
    ''' only rows with salNo = 1 for the chosen unit and month.
    ''' </summary>
    Private Sub butWagesheetNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWagesheetNew.Click
        ' Multiplies ExwDays in column C11, so with Check1 ticked an ExwDays of 3 shows as 24,
        ' otherwise as 12.
        Dim OtHoursPerDay As Integer
        If Check1.Checked = True Then
            OtHoursPerDay = 8
        Else
            OtHoursPerDay = 4
        End If
        ' Row counters read by PrintDocument1_PrintPage; zeroing them here restarts its paging
        ' from the first record.
        n1Var = 0
        n2Var = 0
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer " & _
        "where custNo= @custNo"

        '''''''' To Address
        rnoVar = 0
        ' Conn is shared by every query here, so closing it first when open lets Open succeed even
        ' if an earlier step left it open.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As New SqlCommand(StrSql, Conn)
        ' Combo1.Text serves as the customer number here and as the unit in the later queries.
        Cmd1.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        AddVar = ""
        If DR1.Read = True Then
            ' Index 0 (cName) is skipped, so the address starts at Add1. If no customer matches,
            ' AddVar stays empty.
            AddVar = DR1(1) & " " & DR1(2) & " " & DR1(3) & " " & DR1(4) & " " & DR1(5)
        End If
        Conn.Close()
        '''''''' Total Salary
        StrSql = "select sum(FinalSal) from AttnSal where Unit=@Unit and aMonth=@aMonth  and salNo=1"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd2 As New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd2.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR2 As SqlDataReader = Cmd2.ExecuteReader
        If DR2.Read = True Then
            ' SUM returns NULL when no row matches, so the total falls back to 0 instead of
            ' failing the conversion.
            TotalAmtVar = IIf(IsDBNull(DR2(0)), 0, DR2(0))
        End If
        Conn.Close()
        ' Called before the HTML is built so AmtString is ready for the footer line.
        AmtWords(TotalAmtVar)
        '''''''' Total no record
        rnoVar = 0
        ' Uses the same join and filters as the detail query, so rnoVar is meant to equal the
        ' number of detail rows; PrintDocument1_PrintPage compares n1Var against it to find the
        ' last row.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON  " & _
            " A.essNo=B.essno and B.Unit=@Unit and A.Unit=@Unit and B.aMonth=@aMonth  and B.salNo=1"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd3 As New SqlCommand(StrSql, Conn)
        Cmd3.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd3.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR3 As SqlDataReader = Cmd3.ExecuteReader
        If DR3.Read = True Then
            rnoVar = IIf(IsDBNull(DR3(0)), 0, DR3(0))
        End If
        Conn.Close()
        ' Aliases C10 to C39 give 30 columns read by index 0 to 29: 0 to 26 are numeric wage and
        ' deduction figures, 27 is hdfcNo, 28 essNo and 29 eName. Rows are ordered by employee
        ' name.
        StrSql = "select (B.wDays) as C10, ((ExwDays) * " & OtHoursPerDay & ") as C11, " & _
                "B.Basic as C12, B.daVda as C13, (B.HRA) as C14, B.Conv as C15,b.WashingWage as C16, B.woAmt as C17, (B.Alw + B.travAlw1) as C18, " & _
                "B.adAmt as C19,B.NFHAmt as C20,B.WashingAllowance as C21, B.LeaveWage as C22, B.BonusPaidAmt as C23, B.TotalE as C24, B.ESI as C25, " & _
                "B.Pf as C26, B.PT as C27, B.TDSAmt as C28, B.ZeroAmt as C29,B.InsAmt as C30,B.AdvanceAmt as C31,B.FineAmt as C32,B.ZeroAmt as C33," & _
                "B.LWFAmt as C34, B.TotalD as C35, B.FinalSal as C36,A.hdfcNo as C37, A.essNo as C38, A.eName as C39 from EmpMain AS A INNER JOIN AttnSal AS B ON  " & _
                " A.essNo=B.essno and B.Unit=@Unit and A.Unit=@Unit and B.aMonth=@aMonth  and B.salNo=1 " & _
                "order by A.eName"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Cmd1p and DR1p are form-level so the print handler can keep reading the same result set.
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR1p = Cmd1p.ExecuteReader
        ' With no matching rows, no HTML file is written or opened.
        If DR1p.HasRows = False Then
            Conn.Close()
            Exit Sub
        End If
        Dim Ncount As Integer = 1
        ' Running totals for indexes 0 to 26; being Integer, each entry holds only whole numbers.
        Dim ColTotal(30) As Integer
        StrVar = ""
        While DR1p.Read

            ' Ncount starts at 1 and rises after each row, so the header block is emitted before
            ' rows 1, 16, 31 and so on, giving 15 rows per sheet.
            If Ncount Mod 15 = 1 Then
                StrVar &= "<html>" & vbCrLf
                StrVar &= "<body>" & vbCrLf
                StrVar &= "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar &= "<tr> <td> <B> Form T </B> </td>" & _
                                "<td> <B> =========== Company Name ===========  </B> </td>" & _
                                "<td> <B> Name and Address of Employer </B> </td>" & _
                                "<td> <B> Month / Year </B> </td> </tr>" & vbCrLf
                StrVar &= "<tr> <td> Combined Muster Role </td>" & _
                                "<td> =========== Address Line1  =========== </td>" & _
                                "<td> " & Combo1.Text & " </td>" & _
                                "<td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " & vbCrLf
                StrVar &= "<tr> <td> Cum Register of Wages </td>" & _
                                "<td> =========== Address Line2  =========== </td>" & _
                                "<td colspan=2> " & AddVar & "  </td> </tr> " & vbCrLf
                StrVar &= "</table>" & vbCrLf
                StrVar &= "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar &= "<tr> <td width=50% colspan=2 align=center> Earned wage and other allowances </td>" & _
                                "<td width=50% colspan=2 align=center> Deductions </td> </tr> " & vbCrLf
                StrVar &= "</table>" & vbCrLf
                StrVar &= "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar &= "<tr>"
                ' Thirty header cells numbered 9 to 38, matching the thirty cells each data row
                ' produces: the Nil cell, 27 figures, the split hdfcNo cell and the essNo/name
                ' cell.
                For I = 9 To 38
                    StrVar &= "<td> <img src=.\images\t1i" & I & ".png> </td>"
                Next I
                StrVar &= "</tr>" & vbCrLf
                StrVar &= "<tr>"
                For I = 9 To 38
                    StrVar &= "<td align=center> " & I & " </td>"
                Next I
                StrVar &= "</tr>" & vbCrLf
            End If
            StrVar &= "<tr>"
            StrVar &= "<td align=left valign=top>Nil  </td>"
            ' Working days (index 0) keep two decimals; the other figures are shown as whole
            ' numbers.
            For I = 0 To 26
                If I = 0 Then
                    StrVar &= "<td align=Right valign=top>" & Math.Round(Val(DR1p(I)), 2) & "</td>"
                Else
                    StrVar &= "<td align=Right valign=top>" & Math.Round(Val(DR1p(I)), 0) & "</td>"
                End If
                ' Every column, working days included, is totalled after rounding with banker's
                ' rounding, so 24.5 days adds 24 and 25.5 adds 26 even though the row shows the
                ' decimal.
                ColTotal(I) += Math.Round(Val(DR1p(I)), 0)
            Next
            ' Splits hdfcNo over two lines: the first 8 characters, then the rest from the 9th on.
            StrVar &= "<td align=left valign=top>" & Microsoft.VisualBasic.Left(DR1p(27), 8) & "<br>" & Microsoft.VisualBasic.Mid(DR1p(27), 9) & "</td>"
            StrVar &= "<td align=left valign=top>" & DR1p(28) & "<br>"
            StrVar &= "<font size=1>" & Microsoft.VisualBasic.Left(DR1p(29), 15) & "</font></td>"
            StrVar &= "</tr>" & vbCrLf

            Ncount += 1
            ' After the 15th, 30th, and so on row, the table and document are closed and a page
            ' break pushes the next header block onto a new printed page.
            If Ncount Mod 15 = 1 Then
                StrVar &= "</table>" & vbCrLf
                StrVar &= "</body>" & vbCrLf & "</html>"
                StrVar &= "<br><br>" & vbCrLf
                StrVar &= "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While

        '''''''''''''''' Total 
        StrVar &= "</table>" & vbCrLf
        ' The totals table is one filler cell, 27 column totals and a two-column date cell, again
        ' thirty columns wide.
        StrVar &= "<BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar &= "<table border=1 width=100% cellspacing=0>" & vbCrLf
        StrVar &= "<tr>"
        StrVar &= "<td align=left valign=top>........  </td>"
        For I = 0 To 26
            StrVar &= "<td align=Right valign=top>" & Math.Round(ColTotal(I), 0) & "</td>"
        Next
        StrVar &= "<td align=right valign=top colspan=2>"
        ' Payment date is the 7th of the month after cmDate, so a December sheet shows the 7th of
        ' January of the next year.
        StrVar &= "Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td>"
        StrVar &= "</tr>" & vbCrLf
        StrVar &= "</table>" & vbCrLf
        StrVar &= "<BR><BR><BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar &= "<table border=0 width=100% cellspacing=0 cellpadding=5>" & vbCrLf
        StrVar &= "<tr> <td> Total Amount : " & TotalAmtVar & " </td>" & _
        "<td> Amount in words : " & AmtString & "</td>" & _
        "<td align=right>  Manager/Proprietor Signature </td> </tr> " & vbCrLf
        StrVar &= "</table>" & vbCrLf
        StrVar &= "</body>" & vbCrLf & "</html>"
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Relative path, so the file lands in the process's current directory and is overwritten
        ' on each run.
        Dim Fname As String = ".\htmlfile.htm"
        Dim sw1 As New StreamWriter(Fname)
        sw1.Write(StrVar)
        sw1.Close()
        Fname = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        ' Passing a file URI lets the shell open the page in whatever handles .htm files.
        Process.Start(Fname)


    End Sub

    Private Sub PP1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' PaperSize dimensions are in hundredths of an inch, giving a 15 by 10.5 inch page; the
        ' width is already the longer side with Landscape left False.
        Dim oPaperSize As New PaperSize("LegalSize", 1500, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = oPaperSize
        PrintDocument1.DefaultPageSettings.Landscape = False

    End Sub

    ''' <summary>
    ''' Called once per page; each call continues reading DR1p where the previous call stopped, and
    ''' n1Var carries the count of rows drawn across pages.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim filepath As String

        Dim str As String = System.Reflection.Assembly.GetExecutingAssembly().Location()
        filepath = System.IO.Path.GetDirectoryName(str)
        Dim printfont As New Font("Verdana", 10)
        Dim X, Y As Integer
        ' The form background is loaded from the folder holding the executable, not the current
        ' directory, and drawn before any text.
        Dim prImage As Image = Image.FromFile(filepath + "\newformt1.png")
        e.Graphics.DrawImage(prImage, 20, 10)
        Y = 10
        X = 1230
        printfont = New Font("Arial", 10)
        e.Graphics.DrawString(Format(cmDate.Value, "MM/yyyy"), printfont, Brushes.Black, X, Y)

        Y = 25
        X = 645
        e.Graphics.DrawString(Combo1.Text, printfont, Brushes.Black, X, Y)
        Y = 45
        e.Graphics.DrawString(AddVar, printfont, Brushes.Black, X, Y)
        Dim XCor(29) As Integer
        Y = 250
        X = 20
        XCor(0) = 70
        XCor(1) = 105
        XCor(2) = 136
        XCor(3) = 195
        XCor(4) = 245
        XCor(5) = 290
        XCor(6) = 335
        XCor(7) = 370
        XCor(8) = 410
        XCor(9) = 440
        XCor(10) = 485
        XCor(11) = 515
        XCor(12) = 555
        XCor(13) = 600
        XCor(14) = 640
        XCor(15) = 710
        XCor(16) = 750
        XCor(17) = 790
        XCor(18) = 830
        XCor(19) = 875
        XCor(20) = 900
        XCor(21) = 930
        XCor(22) = 965
        XCor(23) = 1000
        XCor(24) = 1030
        XCor(25) = 1065
        XCor(26) = 1115
        XCor(27) = 1165
        XCor(28) = 1230
        XCor(29) = 1280
        printfont = New Font("Arial", 8)
        ' Each row takes 50 units starting at Y = 250 on every page, with rules from 10 above the
        ' text to 40 below it.
        While DR1p.Read
            For I = 0 To 26
                e.Graphics.DrawString(Math.Round(Val(DR1p(I)), 0), printfont, Brushes.Black, XCor(I), Y)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, Y - 10, XCor(I) - 5, Y + 40)
            Next

            ' hdfcNo and essNo are drawn as text without rounding.
            For I = 27 To 28
                e.Graphics.DrawString(DR1p(I), printfont, Brushes.Black, XCor(I), Y)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, Y - 10, XCor(I) - 5, Y + 40)
            Next
            ' eName appears twice: beside essNo on the right and under the Nil label at the left
            ' edge.
            e.Graphics.DrawString(DR1p(29), printfont, Brushes.Black, XCor(29), Y + 15)
            e.Graphics.DrawString("Nil", printfont, Brushes.Black, 20, Y)
            e.Graphics.DrawString(DR1p(29), printfont, Brushes.Black, 20, Y + 15)
            e.Graphics.DrawLine(Pens.Gray, 20, Y + 40, 1500, Y + 40)
            Y = Y + 50
            n1Var = n1Var + 1
            ' Reaching rnoVar means the last row is drawn; totals go 150 units below the next row
            ' position, so after three rows on a page (Y ends at 400) they are drawn at 565.
            If n1Var = rnoVar Then
                printfont = New Font("Arial", 10)
                Y = Y + 150
                e.Graphics.DrawString("Total Amount : " & TotalAmtVar, printfont, Brushes.Black, 20, Y + 15)
                ' Recomputes AmtString from TotalAmtVar before drawing it.
                AmtWords(TotalAmtVar)
                e.Graphics.DrawString(AmtString, printfont, Brushes.Black, 250, Y + 15)
                e.Graphics.DrawString("Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), printfont, Brushes.Black, 1200, Y + 15)

                e.HasMorePages = False
                Exit Sub
            Else
                ' Every tenth row ends the page with HasMorePages set, so pages hold 10 rows; if
                ' DR1p runs out before either test fires, the loop ends and HasMorePages keeps its
                ' default of False.
                n2Var = n1Var Mod 10
                If n2Var = 0 Then
                    e.HasMorePages = True
                    Exit Sub
                End If
            End If
        End While
    End Sub
End Class
