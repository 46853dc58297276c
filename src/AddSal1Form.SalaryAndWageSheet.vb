' Builds monthly salary views for one unit from AttnSal records that have salNo 2. One handler
' fills the MSF grid with each employee's earnings and deductions and adds a totals row. Another
' writes a paged HTML wage register and opens it. A third loads only the customer address and an
' employee count into shared variables. The outer queries all use the shared Conn, which each
' handler closes if open and then reopens, and results pass between steps through shared variables
' such as AddVar, rnoVar, TotalAmtVar and StrVar.
Imports System.Data.SqlClient

Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the MSF grid with one row per AttnSal record for unitVar and the chosen month, ordered
    ''' by essNo. It then writes a Total label and the column sums for columns 3 to 28 into the row
    ''' after the data. It needs a unit picked in Combo1; otherwise it prompts and returns before
    ''' touching the grid.
    ''' </summary>
    Private Sub butUnitDis_Click(sender As System.Object, e As System.EventArgs) Handles butUnitDis.Click
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If
        MsfInit()
        I = 0
        '-----------------------------
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        ' The positional reads below (indexes 1, 2, 4, 5 and 6) depend on the AttnSal column order
        ' returned by select *, unlike the later reads by name.
        Dim Cmd1p = New SqlCommand("select * from AttnSal where Unit=@Unit and aMonth=@aMonth  and salNo=2 order by essNo", Conn)
        Cmd1p.Parameters.AddWithValue("@Unit", unitVar & "")
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value) & "")
        Dim DR1p As SqlDataReader = Nothing
        DR1p = Cmd1p.ExecuteReader()
        While DR1p.Read
            MSF.Rows(I).Cells(0).Value = DR1p(1)
            MSF.Rows(I).Cells(1).Value = DR1p(2)
            MSF.Rows(I).Cells(3).Value = forCur(DR1p(4))
            MSF.Rows(I).Cells(4).Value = forCur(DR1p(5))
            MSF.Rows(I).Cells(5).Value = forCur(DR1p(6))
            ' Conn still carries the open DR1p reader, so the per-employee lookup runs on Conn02.
            ' Closing Conn02 first also releases the previous row's DR1 reader before a new one is
            ' opened.
            If Conn02.State = ConnectionState.Open Then
                Conn02.Close()
            End If
            Conn02.Open()
            Dim Cmd1 = New SqlCommand("select eDes,basic from empmain where essno=@EssNo and unit=@Unit", Conn02)
            Cmd1.Parameters.AddWithValue("@EssNo", DR1p("EssNo") & "")
            Cmd1.Parameters.AddWithValue("@Unit", unitVar & "")
            Dim DR1 As SqlDataReader = Nothing
            DR1 = Cmd1.ExecuteReader
            ' When the employee is not in empmain for this unit, the designation and base pay
            ' cells are set to empty strings; a NULL basic shows as 0.
            If DR1.Read Then
                MSF.Rows(I).Cells(2).Value = DR1("eDes") & ""
                MSF.Rows(I).Cells(10).Value = forCur(IIf(IsDBNull(DR1(1)), 0, DR1(1)))
            Else
                MSF.Rows(I).Cells(2).Value = ""
                MSF.Rows(I).Cells(10).Value = ""
            End If
            MSF.Rows(I).Cells(11).Value = forCur(DR1p("Basic")) & ""
            MSF.Rows(I).Cells(12).Value = forCur(DR1p("davda")) & ""
            MSF.Rows(I).Cells(13).Value = forCur(DR1p("HRA")) & ""
            MSF.Rows(I).Cells(14).Value = forCur(DR1p("Conv")) & ""
            MSF.Rows(I).Cells(15).Value = forCur(DR1p("woAmt")) & ""
            MSF.Rows(I).Cells(16).Value = forCur(DR1p("alw")) & ""
            MSF.Rows(I).Cells(17).Value = forCur(DR1p("LeaveWage"))
            MSF.Rows(I).Cells(18).Value = forCur(DR1p("adAmt"))
            MSF.Rows(I).Cells(19).Value = forCur(DR1p("WashingWage"))
            MSF.Rows(I).Cells(20).Value = forCur(DR1p("NFHAmt"))
            MSF.Rows(I).Cells(21).Value = forCur(DR1p("totalE"))
            MSF.Rows(I).Cells(22).Value = forCur(DR1p("PF")) & ""
            MSF.Rows(I).Cells(23).Value = forCur(DR1p("ESI")) & ""
            MSF.Rows(I).Cells(24).Value = forCur(DR1p("PT")) & ""
            MSF.Rows(I).Cells(25).Value = forCur(DR1p("TDSAmt")) & ""
            MSF.Rows(I).Cells(26).Value = forCur(DR1p("totalD"))
            MSF.Rows(I).Cells(28).Value = forCur(DR1p("FinalSal")) & ""
            ' Columns 30 to 38 get raw values without forCur and lie outside the 3 to 28 range
            ' that the totals pass sums.
            MSF.Rows(I).Cells(30).Value = DR1p("Basic1")
            MSF.Rows(I).Cells(32).Value = DR1p("hra1")
            MSF.Rows(I).Cells(33).Value = DR1p("Conv1")
            MSF.Rows(I).Cells(34).Value = DR1p("Alw1")
            MSF.Rows(I).Cells(35).Value = DR1p("LeaveWage1")
            MSF.Rows(I).Cells(36).Value = DR1p("WashingWage1")
            MSF.Rows(I).Cells(37).Value = DR1p("TravAlw1")
            MSF.Rows(I).Cells(38).Value = DR1p("TDS1")
            I = I + 1
            MSF.Rows.Add()
        End While
        'In last row write Total 
        'and also write total of every column
        For K = 3 To 28
            ' Each column from 3 to 28 is summed over rows 0 to I. Val reads an empty cell as 0,
            ' so for example 100, an empty cell and 250 in column 11 give 350.
            Dim Total As Double = 0
            For J = 0 To I
                Total = Total + Val(MSF.Rows(J).Cells(K).Value)
            Next
            ' After the inner loop J is one past I, so the Total label and the sums go in the row
            ' after the last one read.
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = forCur(Total)
        Next
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Looks up the customer whose custNo equals Combo1.Text and joins its address into AddVar. It
    ''' then stores in rnoVar how many of that unit's employees have salNo 2 records for the month;
    ''' nothing is displayed.
    ''' </summary>
    Private Sub butSalSlip_Click(sender As Object, e As System.EventArgs) Handles butSalSlip.Click
        n1Var = 0
        n2Var = 0
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Dim Cmd2 = New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dim DR2 As SqlDataReader = Nothing
        DR2 = Cmd2.ExecuteReader()
        If DR2.Read Then
            ' Only fields 1 to 5 are joined, with spaces; cName at index 0 is left out. If no
            ' customer matches, AddVar keeps its earlier value.
            AddVar = DR2(1) & " " & DR2(2) & " " & DR2(3) & " " & DR2(4) & " " & DR2(5)
        End If
        Conn.Close()
        rnoVar = 0
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@Unit and A.Unit=@Unit and B.aMonth=@aMonth  and B.salNo=2"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Dim Cmd1 = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value) & "")
        Dim DR1 As SqlDataReader = Nothing
        DR1 = Cmd1.ExecuteReader()
        If DR1.Read Then
            ' The count is copied to rnoVar, with 0 if it comes back NULL.
            rnoVar = IIf(IsDBNull(DR1(0)), 0, DR1(0))
        End If
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Writes the monthly wage register for the unit in Combo1 as an HTML file and opens it. It
    ''' first gathers the customer address, the FinalSal total and the employee count, then streams
    ''' one row per employee from the EmpMain and AttnSal join into StrVar. Records are grouped 15
    ''' to a page, and running totals go in a footer.
    ''' </summary>
    Private Sub butWagesheetNew_Click(sender As System.Object, e As System.EventArgs) Handles butWagesheetNew.Click
        Dim OtHoursPerDay As Integer
        ' OT hours are ExwDays times 8 when Check1 is ticked, otherwise times 4; 3 extra days give
        ' 24 or 12 hours in column C11.
        If Check1.Checked = True Then
            OtHoursPerDay = 8
        Else
            OtHoursPerDay = 4
        End If
        n1Var = 0
        n2Var = 0

        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Dim Cmd2 = New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dim DR2 As SqlDataReader = Nothing
        DR2 = Cmd2.ExecuteReader()
        If DR2.Read Then
            AddVar = DR2(1) & " " & DR2(2) & " " & DR2(3) & " " & DR2(4) & " " & DR2(5)
        End If
        Conn.Close()

        ' sum() over no matching rows returns NULL, which becomes a TotalAmtVar of 0 below; this
        ' total is printed in the footer.
        StrSql = "select sum(FinalSal) from AttnSal where Unit=@Unit and aMonth=@aMonth  and salNo=2"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Dim Cmd = New SqlCommand(StrSql, Conn)
        Cmd.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value) & "")
        Dim DR As SqlDataReader = Nothing
        DR = Cmd.ExecuteReader()
        If DR.Read Then
            TotalAmtVar = IIf(IsDBNull(DR(0)), 0, DR(0))
        End If
        Conn.Close()
        ' AmtWords gets the same total before the report is built; the footer prints AmtString
        ' next to TotalAmtVar.
        AmtWords(TotalAmtVar)
        rnoVar = 0
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@Unit and A.Unit=@Unit and B.aMonth=@aMonth  and B.salNo=2"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Dim Cmd1 = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value) & "")
        Dim DR1 As SqlDataReader = Nothing
        DR1 = Cmd1.ExecuteReader()
        If DR1.Read Then
            rnoVar = IIf(IsDBNull(DR1(0)), 0, DR1(0))
        End If
        Conn.Close()

        ' Aliases C10 to C36 are 27 numeric columns read by index 0 to 26 below, followed by
        ' hdfcNo, essNo and eName at indexes 27 to 29. Reordering the select list shifts every
        ' printed column. OtHoursPerDay is an Integer, so concatenating it into the SQL adds only
        ' a number.
        StrSql = "select (B.wDays) as C10, ((ExwDays) * " & OtHoursPerDay & ") as C11, " _
                & "B.Basic as C12, " _
                & "B.daVda as C13, " _
                & "(B.HRA) as C14, " _
                & "B.Conv as C15," _
                & "(B.Alw + B.travAlw1) as C16, " _
                & "B.woAmt as C17, " _
                & "b.WashingAllowance as C18, " _
                & "B.adAmt as C19," _
                & "B.NFHAmt as C20," _
                & "B.WashingWage as C21, " _
                & "B.LeaveWage as C22, " _
                & "B.BonusPaidAmt as C23," _
                & " B.TotalE as C24," _
                & " B.ESI as C25," _
                & " B.Pf as C26," _
                & " B.PT as C27," _
                & " B.TDSAmt as C28," _
                & " B.ZeroAmt as C29,B.InsAmt as C30,B.AdvanceAmt as C31," _
                & "B.FineAmt as C32,B.ZeroAmt as C33,B.LWFAmt as C34, " _
                & "B.TotalD as C35, B.FinalSal as C36," _
                & "A.hdfcNo as C37, A.essNo as C38, A.eName as C39" _
                & " from EmpMain AS A" _
                & " INNER JOIN AttnSal AS B" _
                & " ON   A.essNo=B.essno and B.Unit=@Unit and A.Unit=@Unit and B.aMonth=@aMonth  and B.salNo=2 order by A.eName"

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@Unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value) & "")
        DR1p = Cmd1p.ExecuteReader()
        ' With no records for the unit and month, no file is written and nothing is opened, though
        ' AddVar, TotalAmtVar and rnoVar have already been updated.
        If Not DR1p.HasRows Then
            Conn.Close()
            Exit Sub
        End If

        ' rowNo starts at 1, so the first record (1 Mod 15 = 1) opens a page header. Records 16,
        ' 31 and so on open later pages, giving 15 records per page.
        Dim rowNo As Integer = 1
        StrVar = ""
        ' Total holds rounded Integer sums per numeric column across all pages; only indexes 0 to
        ' 26 are used.
        Dim Total(30) As Integer
        While DR1p.Read
            '-----------------------------------------------------------
            If rowNo Mod 15 = 1 Then
                StrVar = StrVar + "<html>" & vbCrLf
                StrVar = StrVar + "<body>" & vbCrLf
                StrVar = StrVar + "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                '-------------------------Header ---------------------------
                StrVar = StrVar + "<tr> <td> <B> Form T </B> </td><td> <B> =========== Company Name ===========  </B> </td><td> <B> Name and Address of Employer </B> </td><td> <B> Month / Year </B> </td> </tr>" & vbCrLf
                StrVar = StrVar + "<tr> <td> Combined Muster Role </td><td> =========== Address Line1  =========== </td><td> " & Combo1.Text & " </td><td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " & vbCrLf
                StrVar = StrVar + "<tr> <td> Cum Register of Wages </td><td> =========== Address Line2  =========== </td><td colspan=2> " & AddVar & "  </td> </tr> " & vbCrLf
                StrVar = StrVar + "</table>" & vbCrLf
                StrVar = StrVar + "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar + "<tr> <td width=50% colspan=10 align=center>" & TextBox2.Text & "  </td> </tr> " & vbCrLf
                StrVar = StrVar + "<tr> <td width=50% colspan=2 align=center> Earned wage and other allowances </td><td width=50% colspan=2 align=center> Deductions </td> </tr> " & vbCrLf
                StrVar = StrVar + "</table>" & vbCrLf
                StrVar = StrVar + "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar + "<tr>"
                ' Header image cells run from 9 to 38, which is 30 columns matching each data row:
                ' the Nil cell, 27 numbers and 2 text cells. Column 16 uses the image with the aa
                ' suffix.
                For I = 9 To 38
                    If I = 16 Then
                        StrVar = StrVar + "<td> <img src=.\images\t1i" & I & "aa.png> </td>"
                    Else
                        StrVar = StrVar + "<td> <img src=.\images\t1i" & I & ".png> </td>"
                    End If
                Next
                StrVar = StrVar + "</tr>" & vbCrLf
                StrVar = StrVar + "<tr>"
                ' A second header row prints the column numbers 9 to 38.
                For I = 9 To 38
                    StrVar = StrVar + "<td align=center> " & I & " </td>"
                Next
                StrVar = StrVar + "</tr>" & vbCrLf
            End If
            '-----------------------------------------------------------
            StrVar = StrVar + "<tr>"
            ' The first cell of every record is the fixed text Nil.
            StrVar = StrVar + "<td align=left valign=top>Nil  </td>"
            For I = 0 To 26
                ' Math.Round with no mode rounds halves to even, so 2.5 prints as 2 and 3.5 as 4.
                ' Total adds the same rounded values, so the footer sums match the printed cells.
                StrVar = StrVar + "<td align=Right valign=top>" & Math.Round(Val(DR1p(I)), 0) & "</td>"
                Total(I) = Total(I) + Math.Round(Val(DR1p(I)), 0)
            Next
            ' hdfcNo is split onto two lines after 8 characters, so a 14-character number shows as
            ' 8 then 6. Under essNo, eName is cut to its first 15 characters.
            StrVar = StrVar + "<td align=left valign=top>" & Strings.Left(DR1p(27), 8) & "<br>" & Mid(DR1p(27), 9) & "</td>"
            StrVar = StrVar + "<td align=left valign=top>" & DR1p(28) & "<br>" & "" & Strings.Left(DR1p(29), 15) & "</td>"
            StrVar = StrVar + "</tr>" & vbCrLf
            rowNo = rowNo + 1
            '--------------------------------------------------
            If rowNo Mod 15 = 1 Then
                ' Once a page's 15th record is written, rowNo becomes 16, 31 and so on. The page's
                ' table is then closed, and a heading with page-break-after starts the next page
                ' when printed.
                StrVar = StrVar + "</table>" & vbCrLf
                StrVar = StrVar + "</body>" & vbCrLf & "</html>"


                StrVar = StrVar + "<br><br>" & vbCrLf
                StrVar = StrVar + "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While
        ' Closes the table still open after the last record.
        StrVar = StrVar + "</table>" & vbCrLf
        StrVar = StrVar + "<BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar = StrVar + "<table border=1 width=100% cellspacing=0>" & vbCrLf
        StrVar = StrVar + "<tr>"
        StrVar = StrVar + "<td align=left valign=top>........  </td>"
        ' The footer row prints the 27 running totals under their columns.
        For I = 0 To 26
            StrVar = StrVar + "<td align=Right valign=top>" & Math.Round(Total(I), 0) & "</td>"
        Next
        StrVar = StrVar + "<td align=right valign=top colspan=2>"
        ' The payment date is the 7th of the month after cmDate, formatted as 7/MMM/yyyy.
        StrVar = StrVar + "Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td>"
        StrVar = StrVar + "</tr>" & vbCrLf
        StrVar = StrVar + "</table>" & vbCrLf

        StrVar = StrVar + "<BR><BR><BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar = StrVar + "<table border=0 width=100% cellspacing=0 cellpadding=5>" & vbCrLf
        StrVar = StrVar + "<tr> <td> Total Amount : " & TotalAmtVar & " </td><td> Amount in words : " & AmtString & "</td><td align=right>  Manager/Proprietor Signature </td> </tr> " & vbCrLf
        StrVar = StrVar + "</table>" & vbCrLf
        StrVar = StrVar + "</body>" & vbCrLf & "</html>"

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        ' The page is written to htmlfile.htm in the current working directory, replacing any
        ' earlier copy. It is then opened through a file URL built from the full path.
        Dim fName As String = ".\htmlfile.htm"
        Dim sw As New System.IO.StreamWriter(fName)
        sw.Write(StrVar)
        sw.Close()
        fName = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        Process.Start(fName)
    End Sub
    '--------------------------------------------------------------------------
    Private Sub PP1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' PaperSize width and height are in hundredths of an inch, so this is 15 by 10.5 inches,
        ' set to print landscape.
        Dim ps As New System.Drawing.Printing.PaperSize("LegalSize", 1500, 1050) 'custom size
        PrintDocument1.DefaultPageSettings.PaperSize = ps
        PrintDocument1.DefaultPageSettings.Landscape = True
    End Sub

End Class
