' Loads the attendance-salary rows of one unit for the month in cmDate, always filtered to salNo
' 3, and presents them in three ways: the MSF grid with a totals row, shared fields with the
' employer address and employee count, and a paged HTML wage register that is written to disk and
' opened. Each button handler closes and reopens Conn itself, so the handlers need no fixed order.
' They do share state through the class-level fields I, StrVar, AddVar, rnoVar and TotalAmtVar.
' The grid query filters by unitVar, while the slip and register queries use Combo1.Text as both
' unit and customer number. PP1_Load only sets the page format used by PrintDocument1.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    Private Sub butUnitDis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitDis.Click
        ' The empty check is on Combo1, but the queries below filter by unitVar, so the two must
        ' already agree when this runs.
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If

        MsfInit()
        I = 0
        'Retrieve Records From Tables
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Closing first means a connection left open by an earlier handler, possibly with a reader
        ' still attached, is reset before a new reader is run.
        Conn.Open()
        ' The select uses *, so the numeric indexes DR1(1), DR1(2) and DR1(4..6) below depend on
        ' the column order of AttnSal.
        Dim Cmd1 As SqlCommand = New SqlCommand("select * from AttnSal where Unit=@unit and aMonth='" & DateFormat(cmDate.Value) & "' " & " and salNo=3 order by essNo", Conn)
        ' A Nothing unitVar is sent as an empty string rather than as a null parameter value.
        Cmd1.Parameters.AddWithValue("@unit", If(unitVar, ""))
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        While DR1.Read
            MSF.Rows(I).Cells(0).Value = DR1(1)
            MSF.Rows(I).Cells(1).Value = DR1(2)
            MSF.Rows(I).Cells(3).Value = forCur(DR1(4))
            MSF.Rows(I).Cells(4).Value = forCur(DR1(5))
            MSF.Rows(I).Cells(5).Value = forCur(DR1(6))
            ' A second connection is needed because DR1 still holds Conn open, and one
            ' SqlConnection cannot run another command while a reader is active on it.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Dim Cmd2 As SqlCommand = New SqlCommand("select eDes,basic from empmain " & "where essno=@essno and unit=@unit", Conn02)
            ' Appending "" turns a DBNull EssNo into an empty string before it becomes a
            ' parameter.
            Cmd2.Parameters.AddWithValue("@essno", DR1("EssNo") & "")
            Cmd2.Parameters.AddWithValue("@unit", If(unitVar, ""))
            Dim DRR As SqlDataReader = Cmd2.ExecuteReader
            If DRR.Read Then
                MSF.Rows(I).Cells(2).Value = DRR("eDes") & ""
                ' A null basic in empmain is shown as forCur(0). When no employee row matches,
                ' both the designation and basic cells are blanked instead.
                MSF.Rows(I).Cells(10).Value = forCur(IIf(IsDBNull(DRR(1)), 0, DRR(1)))
            Else
                MSF.Rows(I).Cells(2).Value = ""
                MSF.Rows(I).Cells(10).Value = ""
            End If

            MSF.Rows(I).Cells(11).Value = forCur(DR1("Basic")) & ""
            MSF.Rows(I).Cells(12).Value = forCur(DR1("davda")) & ""
            MSF.Rows(I).Cells(13).Value = forCur(DR1("HRA")) & ""
            MSF.Rows(I).Cells(14).Value = forCur(DR1("Conv")) & ""
            MSF.Rows(I).Cells(15).Value = forCur(DR1("woAmt")) & ""
            MSF.Rows(I).Cells(16).Value = forCur(DR1("alw")) & ""
            MSF.Rows(I).Cells(17).Value = forCur(DR1("LeaveWage"))
            MSF.Rows(I).Cells(18).Value = forCur(DR1("adAmt"))

            MSF.Rows(I).Cells(19).Value = forCur(DR1("WashingWage"))
            MSF.Rows(I).Cells(20).Value = forCur(DR1("NFHAmt"))
            MSF.Rows(I).Cells(21).Value = forCur(DR1("totalE"))

            MSF.Rows(I).Cells(22).Value = forCur(DR1("PF")) & ""
            MSF.Rows(I).Cells(23).Value = forCur(DR1("ESI")) & ""
            MSF.Rows(I).Cells(24).Value = forCur(DR1("PT")) & ""
            MSF.Rows(I).Cells(25).Value = forCur(DR1("TDSAmt")) & ""
            MSF.Rows(I).Cells(26).Value = forCur(DR1("totalD"))
            MSF.Rows(I).Cells(28).Value = forCur(DR1("FinalSal")) & ""

            ' Columns 30 to 38 receive the raw values without forCur formatting.
            MSF.Rows(I).Cells(30).Value = DR1("Basic1")
            MSF.Rows(I).Cells(32).Value = DR1("hra1")
            MSF.Rows(I).Cells(33).Value = DR1("Conv1")
            MSF.Rows(I).Cells(34).Value = DR1("Alw1")
            MSF.Rows(I).Cells(35).Value = DR1("LeaveWage1")

            MSF.Rows(I).Cells(36).Value = DR1("WashingWage1")
            MSF.Rows(I).Cells(37).Value = DR1("TravAlw1")

            MSF.Rows(I).Cells(38).Value = DR1("TDS1")


            ' The row counter advances before a row is appended, so the next record goes to index
            ' I.
            I += 1
            MSF.Rows.Add()

        End While
        'calculating total
        For K = 3 To 28
            ' Only columns 3 to 28 are summed. Val reads each formatted cell text back into a
            ' number, and a blank cell counts as 0.
            Dim Total As Double = 0
            For J = 0 To I
                Total = Total + Val(MSF.Rows(J).Cells(K).Value)
            Next
            ' The label and the sums go to the row indexed by J as it stands once the inner loop
            ' has finished.
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = forCur(Total)
        Next
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()

    End Sub


    Private Sub butSalSlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSalSlip.Click
        ' This handler only fills shared fields: AddVar with the customer address and rnoVar with
        ' the matching employee count. It produces no output itself.
        n1Var = 0
        n2Var = 0

        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd3 As SqlCommand = New SqlCommand(StrSql, Conn)
        ' The selected Combo1 text is used here as the customer number, and below as the unit.
        Cmd3.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dim DR3 As SqlDataReader = Cmd3.ExecuteReader
        If DR3.Read Then
            ' Columns 1 to 5 (Add1 to pin) are joined with single spaces. cName at index 0 is not
            ' used.
            AddVar = DR3(1) & " " & DR3(2) & " " & DR3(3) & " " & DR3(4) & " " & DR3(5)
        End If
        Conn.Close()

        rnoVar = 0
        ' The count joins EmpMain to AttnSal on essNo with both sides restricted to the same unit,
        ' so only employees present in both tables for the month are counted.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "' " & " and B.salNo=3"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As SqlCommand = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        If DR1.Read Then
            ' A null count falls back to 0.
            rnoVar = IIf(IsDBNull(DR1(0)), 0, DR1(0))
        End If

        Conn.Close()


    End Sub

    Private Sub butWagesheetNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWagesheetNew.Click
        Dim OtHoursPerDay As Integer
        Dim Total(30) As Integer


        Dim Cmd1 As SqlCommand
        Dim DR1 As SqlDataReader
        Dim Cmd2 As SqlCommand
        Dim DR2 As SqlDataReader
        Dim Cmd3 As SqlCommand
        Dim DR3 As SqlDataReader
        Dim filename As String
        Dim sw As System.IO.StreamWriter

        ' The checkbox picks the hours per extra working day: with ExwDays 3, column C11 becomes
        ' 24 when checked and 12 otherwise.
        If Check1.Checked = True Then
            OtHoursPerDay = 8
        Else
            OtHoursPerDay = 4
        End If
        n1Var = 0
        n2Var = 0

        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1 = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@custNo", Combo1.Text)
        DR1 = Cmd1.ExecuteReader
        If DR1.Read Then
            AddVar = DR1(1) & " " & DR1(2) & " " & DR1(3) & " " & DR1(4) & " " & DR1(5)
        End If
        Conn.Close()

        StrSql = "select sum(FinalSal) from AttnSal where Unit=@unit and aMonth='" & DateFormat(cmDate.Value) & "' " & " and salNo=3"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd2 = New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@unit", Combo1.Text)
        DR2 = Cmd2.ExecuteReader
        If DR2.Read Then
            TotalAmtVar = IIf(IsDBNull(DR2(0)), 0, DR2(0))
        End If
        Conn.Close()
        ' TotalAmtVar, the month's summed FinalSal, is passed to AmtWords before the footer, which
        ' prints it next to AmtString.
        AmtWords(TotalAmtVar)

        rnoVar = 0
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "' " & " and B.salNo=3"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd3 = New SqlCommand(StrSql, Conn)
        Cmd3.Parameters.AddWithValue("@unit", Combo1.Text)
        DR3 = Cmd3.ExecuteReader
        If DR3.Read Then
            rnoVar = IIf(IsDBNull(DR3(0)), 0, DR3(0))
        End If
        Conn.Close()


        ' The select returns 27 numeric columns aliased C10 to C36 (ordinals 0 to 26), then
        ' hdfcNo, essNo and eName at ordinals 27, 28 and 29. The row loop below depends on exactly
        ' this order.
        StrSql = "select (B.wDays) as C10, ((ExwDays) * " & OtHoursPerDay & ") as C11, B.Basic as C12, B.daVda as C13, (B.HRA) as C14," &
                " B.Conv as C15,(B.Alw + B.travAlw1) as C16, B.woAmt as C17, b.WashingAllowance as C18, B.adAmt as C19," &
                "B.NFHAmt as C20,B.WashingWage as C21, B.LeaveWage as C22," &
                " B.BonusPaidAmt as C23, B.TotalE as C24," &
                " B.ESI as C25, B.Pf as C26, B.PT as C27, B.TDSAmt as C28, B.ZeroAmt as C29,B.InsAmt as C30,B.AdvanceAmt as C31,B.FineAmt as C32,B.ZeroAmt as C33,B.LWFAmt as C34, B.TotalD as C35, B.FinalSal as C36," &
                "A.hdfcNo as C37, A.essNo as C38, A.eName as C39" &
                " from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "' " & " and B.salNo=3 order by A.eName"


        If Conn.State = ConnectionState.Open Then Conn.Close()

        Conn.Open()

        ' Cmd1p and DR1p are class-level, not locals, unlike the earlier commands in this handler.
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        DR1p = Cmd1p.ExecuteReader()
        ' When there are no matching rows, the connection is closed and no file is written or
        ' opened.
        If Not DR1p.HasRows Then
            Conn.Close()
            Exit Sub
        End If


        Dim rowNo As Integer
        rowNo = 1
        StrVar = ""
        While DR1p.Read()

            ' Starts a new page of 15 employees. Because rowNo starts at 1, headers go before
            ' records 1, 16, 31 and so on.
            If rowNo Mod 15 = 1 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td> <B> Form T </B> </td><td> <B> =========== Company Name ===========  </B> </td><td> <B> Name and Address of Employer </B> </td><td> <B> Month / Year </B> </td> </tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td> Combined Muster Role </td><td> =========== Address Line1  =========== </td><td> " & Combo1.Text & " </td><td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " & vbCrLf
                StrVar = StrVar & "<tr> <td> Cum Register of Wages </td><td> =========== Address Line2  =========== </td><td colspan=2> " & AddVar & "  </td> </tr> " & vbCrLf
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=10 align=center>" & TextBox2.Text & "  </td> </tr> " & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=2 align=center> Earned wage and other allowances </td><td width=50% colspan=2 align=center> Deductions </td> </tr> " & vbCrLf
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr>"
                ' Thirty header columns (images 9 to 38) match each data row: one Nil cell, 27
                ' numbers and two text cells. Column 16 uses the "aa" image variant.
                For I = 9 To 38
                    If I = 16 Then
                        StrVar = StrVar & "<td> <img src=.\images\t1i" & I & "aa.png> </td>"
                    Else
                        StrVar = StrVar & "<td> <img src=.\images\t1i" & I & ".png> </td>"
                    End If

                Next
                StrVar = StrVar & "</tr>" & vbCrLf
                StrVar = StrVar & "<tr>"
                For I = 9 To 38
                    StrVar = StrVar & "<td align=center> " & I & " </td>"

                Next
                StrVar = StrVar & "</tr>" & vbCrLf
            End If


            StrVar = StrVar & "<tr>"
            StrVar = StrVar & "<td align=left valign=top>Nil  </td>"
            For I = 0 To 26
                ' Each value is rounded to a whole number before display. Because the running
                ' total adds these rounded figures into an Integer array, 10.4 and 10.4 total 20,
                ' not 21.
                StrVar = StrVar & "<td align=Right valign=top>" & Math.Round(Val(DR1p(I)), 0) & "</td>"
                Total(I) = Total(I) + Math.Round(Val(DR1p(I)), 0)
            Next
            ' The bank number is split into its first 8 characters and the remainder on a second
            ' line.
            StrVar = StrVar & "<td align=left valign=top>" & Microsoft.VisualBasic.Left(DR1p(27), 8) & "<br>" & Mid(DR1p(27), 9) & "</td>"
            ' The employee number is shown above the name, and the name is cut to 15 characters.
            StrVar = StrVar & "<td align=left valign=top>" & DR1p(28) & "<br>" & "" & Microsoft.VisualBasic.Left(DR1p(29), 15) & "</td>"

            StrVar = StrVar & "</tr>" & vbCrLf

            rowNo = rowNo + 1
            ' After records 15, 30 and so on, the page's table and document are closed and a CSS
            ' page break is added, so the next record opens a fresh header.
            If rowNo Mod 15 = 1 Then
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "</body>" & vbCrLf & "</html>"
                StrVar = StrVar & "<br><br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf

            End If
        End While
        StrVar = StrVar & "</table>" & vbCrLf

        StrVar = StrVar & "<BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar = StrVar & "<table border=1 width=100% cellspacing=0>" & vbCrLf
        StrVar = StrVar & "<tr>"
        StrVar = StrVar & "<td align=left valign=top>........  </td>"
        For I = 0 To 26
            StrVar = StrVar & "<td align=Right valign=top>" & Math.Round(Total(I), 0) & "</td>"
        Next
        StrVar = StrVar & "<td align=right valign=top colspan=2>"

        ' The payment date is always shown as the 7th of the month after cmDate, so a March cmDate
        ' prints 7/Apr of the same year.
        StrVar = StrVar & "Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td>"

        StrVar = StrVar & "</tr>" & vbCrLf
        StrVar = StrVar & "</table>" & vbCrLf

        StrVar = StrVar & "<BR><BR><BR>" & vbCrLf & vbCrLf & vbCrLf

        StrVar = StrVar & "<table border=0 width=100% cellspacing=0 cellpadding=5>" & vbCrLf
        StrVar = StrVar & "<tr> <td> Total Amount : " & TotalAmtVar & " </td><td> Amount in words : " & AmtString & "</td><td align=right>  Manager/Proprietor Signature </td> </tr> " & vbCrLf
        StrVar = StrVar & "</table>" & vbCrLf

        StrVar = StrVar & "</body>" & vbCrLf & "</html>"


        If Conn.State = ConnectionState.Open Then Conn.Close()

        'construct your file path 
        filename = ".\htmlfile.htm"
        'Open the file to write 
        sw = New System.IO.StreamWriter(filename)
        ' The file path is relative to the process's current directory, and each run overwrites
        ' the previous htmlfile.htm.
        sw.Write(StrVar)
        'Close your file 
        sw.Close()
        'To open the file, use a process 
        'The Start method will start our file in the appropriate application as if it has been just double clicked
        filename = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        ' The full path is turned into a file URL so the shell opens it with the default HTML
        ' handler.
        System.Diagnostics.Process.Start(filename)


    End Sub
    ''' <summary>
    ''' PaperSize measures in hundredths of an inch, so 1500 by 1050 gives a 15 by 10.5 inch sheet,
    ''' which is then printed in landscape.
    ''' </summary>
    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        ' Long Size Page
        Dim PS As New PaperSize("LegalSize", 1500, 1050)
        ' Set The Page Size
        PrintDocument1.DefaultPageSettings.PaperSize = PS
        'Set Page Orientation To Landscape
        PrintDocument1.DefaultPageSettings.Landscape = True

    End Sub


End Class
