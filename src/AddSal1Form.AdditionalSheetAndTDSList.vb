' Builds a printable wage register for one unit and month from the AttnSal rows with salNo 2,
' writes it to an HTML file and opens that file. The same form also fills the unit list from an
' area choice, lists high-pay salary rows in the MSF grid, marks the employee in the current grid
' row inactive, fills summed duty days into that grid, and deletes a month's sheet. Every handler
' shares the single connection Conn, closing it if open before reopening, and takes the month from
' cmDate. Printing and deactivation take the unit from Combo1.Text, while the duty and delete
' handlers use unitVar.
Imports System.Data.SqlClient
Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    Private Sub butAddSheetPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddSheetPrint.Click

        Dim Cmd1, Cmd1A, Cmd2 As SqlCommand
        Dim DR1, DR1a, DR2 As SqlDataReader
        Dim OtHoursPerDay As Integer
        If Check1.Checked = True Then OtHoursPerDay = 8 Else OtHoursPerDay = 4
        n1Var = 0
        n2Var = 0

        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1 = New SqlCommand(StrSql, Conn)
        ' Combo1.Text is used both as the customer number here and as the Unit value in the
        ' AttnSal queries below, so the unit code and customer number must match for the address
        ' to appear.
        Cmd1.Parameters.AddWithValue("@custNo", Combo1.Text)
        DR1 = Cmd1.ExecuteReader
        If DR1.Read Then
            ' Columns 1 to 5 are joined with spaces and column 0 (cName) is skipped. If no
            ' customer row matches, AddVar keeps whatever value it held before.
            AddVar = DR1(1) & " " & DR1(2) & " " & DR1(3) & " " & DR1(4) & " " & DR1(5)
        End If
        Conn.Close()

        ' This total covers every salNo 2 row of the unit and month, without the 0 to 15000 band
        ' that the listed rows use, so it can differ from the sum of the printed rows.
        StrSql = "select sum(AdOtAmt) from AttnSal where Unit=@unit and aMonth=@aMonth  and salNo=2"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1A = New SqlCommand(StrSql, Conn)
        Cmd1A.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1A.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR1a = Cmd1A.ExecuteReader
        If DR1a.Read Then
            ' SUM yields NULL when no row matches, and the IIf turns that into 0.
            TotalAmtVar = IIf(IsDBNull(DR1a(0)), 0, DR1a(0))

        End If
        Conn.Close()

        AmtWords(TotalAmtVar)

        rnoVar = 0
        ' Counts the rows that pass exactly the same filter as the detail query below.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B " _
               & "ON A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@aMonth " _
               & " and B.salNo=2 and (b.adOTAmt>0 and b.AdOTAmt < 15000)"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd2 = New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd2.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR2 = Cmd2.ExecuteReader
        If DR2.Read Then
            rnoVar = IIf(IsDBNull(DR2(0)), 0, DR2(0))
        End If
        Conn.Close()

        ' OtHoursPerDay is only ever 8 or 4, set from Check1 above. conv1 and TotalE1 both come
        ' from AdOtAmt, and Esi1 and TotalD1 are the same product. FinalSal1 is AdOtAmt minus that
        ' product.
        StrSql = "select A.essNo,A.eName,A.hdfcNo,A.eDes,B.AdOTAmt as conv1 ,B.AdOtAmt as TotalE1,(B.AdOtAmt*@esiEmp) as  Esi1,(B.AdOtAmt*@esiEmp) as TotalD1,(B.AdOtAmt - (B.AdOtAmt*@esiEmp)) as FinalSal1,(B.exOTwdays * " & OtHoursPerDay & ") as exOTwdays " _
                 & "from EmpMain AS A INNER JOIN AttnSal AS B " _
                 & "ON A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@aMonth " _
                 & " and B.salNo=2 and (b.adOTAmt>0 and b.AdOTAmt < 15000) order by A.eName"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        ' ESIempPerVar is applied as a multiplier. For example, with AdOtAmt 10000 and a
        ' multiplier of 0.01, Esi1 and TotalD1 are 100 and FinalSal1 is 9900.
        Cmd1p.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        DR1p = Cmd1p.ExecuteReader
        Dim rowNo As Integer
        rowNo = 1
        StrVar = ""
        Do While DR1p.Read
            ' rowNo starts at 1, so this holds for rows 1, 16, 31 and so on. Each page of 15 rows
            ' therefore opens with its own header block.
            If rowNo Mod 15 = 1 Then
                StrVar = StrVar & "<html>" & vbCrLf
                StrVar = StrVar & "<body>" & vbCrLf

                StrVar = StrVar & "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> "
                StrVar = StrVar & "<td> <B> Form T </B> </td>"
                StrVar = StrVar & "<td> <B> =========== Company Name ===========  </B> </td>"
                StrVar = StrVar & "<td> <B> Name and Address of Employer </B> </td>"
                StrVar = StrVar & "<td> <B> Month / Year </B> </td>"
                StrVar = StrVar & " </tr>" & vbCrLf
                StrVar = StrVar & "<tr> "
                StrVar = StrVar & "<td> Combined Muster Role </td>"
                StrVar = StrVar & "<td> =========== Address Line1  =========== </td>"
                StrVar = StrVar & "<td> " & Combo1.Text & " </td>"
                StrVar = StrVar & "<td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td>"
                StrVar = StrVar & " </tr> " & vbCrLf

                StrVar = StrVar & "<tr> "
                StrVar = StrVar & "<td> Cum Register of Wages </td>"
                StrVar = StrVar & "<td> =========== Address Line2  =========== </td>"
                StrVar = StrVar & "<td colspan=2> " & AddVar & "  </td>"
                StrVar = StrVar & " </tr> " & vbCrLf


                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> "
                StrVar = StrVar & "<td width=50% colspan=2 align=center> Earned wage and other allowances </td>"
                StrVar = StrVar & "<td width=50% colspan=2 align=center> Deductions </td>"
                StrVar = StrVar & " </tr> " & vbCrLf
                StrVar = StrVar & "</table>" & vbCrLf

                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr>"
                ' The header is one row of 30 image cells, t1i9 to t1i38. The images are found
                ' relative to the folder of the written HTML file.
                For I = 9 To 38
                    StrVar = StrVar & "<td> <img src=.\images\t1i" & I & ".png> </td>"
                Next
                StrVar = StrVar & "</tr>" & vbCrLf
            End If
            ' Each data row emits exactly 30 cells to line up with the 30 header images: 3 leading
            ' cells, 7 blanks, conv1, 4 blanks, TotalE1, ESI1, 9 blanks, TotalD1, FinalSal1, the
            ' account cell and the id and name cell.
            StrVar = StrVar & "<tr>"
            StrVar = StrVar & "<td align=left valign=top>Nil  </td>"
            StrVar = StrVar & "<td align=left valign=top> </td>"
            ' Val parses the column text and Math.Round to 0 places uses banker's rounding, so 2.5
            ' prints as 2 and 3.5 prints as 4.
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("exOTwdays")), 0) & "</td>"

            For I = 1 To 7
                StrVar = StrVar & "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("Conv1")), 0) & "</td>"

            For I = 1 To 4
                StrVar = StrVar & "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("TotalE1")), 0) & "</td>"
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("ESI1")), 0) & "</td>"

            For I = 1 To 9
                StrVar = StrVar & "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("TotalD1")), 0) & "</td>"
            StrVar = StrVar & "<td align=left valign=top>" & Math.Round(Val(DR1p("FinalSal1")), 0) & "</td>"


            ' The account number is split after 8 characters. A 14-character value prints as its
            ' first 8 characters and then the remaining 6 on a second line. Mid returns an empty
            ' string when the value is 8 characters or shorter.
            StrVar = StrVar & "<td align=left valign=top>" & Strings.Left(DR1p("hdfcNo"), 8) & "<br>" & Mid(DR1p("hdfcno"), 9) & "</td>"

            ' The employee name is cut to its first 15 characters to keep the cell narrow.
            StrVar = StrVar & "<td align=left valign=top>" & DR1p("essNo") & "<br>" & "" & Strings.Left(DR1p("eName"), 15) & "</td>"

            StrVar = StrVar & "</tr>" & vbCrLf
            rowNo = rowNo + 1
            ' After the increment, rowNo becomes 16 once 15 rows are written, so the page is
            ' closed here and a page break is inserted before the next header.
            If rowNo Mod 15 = 1 Then
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "</body>" & vbCrLf & "</html>"

                StrVar = StrVar & "<br><br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If

        Loop
        ' The footer table follows the last page. It carries the unfiltered total and the text in
        ' AmtString, which is read after the AmtWords call.
        StrVar = StrVar & "</table>" & vbCrLf
        StrVar = StrVar & "<BR><BR><BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar = StrVar & "<table border=1 width=100% cellspacing=0>" & vbCrLf
        StrVar = StrVar & "<tr> "
        StrVar = StrVar & "<td> Total Amount : " & TotalAmtVar & " </td>"
        StrVar = StrVar & "<td> Amount in words : " & AmtString & "</td>"
        StrVar = StrVar & "<td>  </td>"
        ' The payment date is always day 7 of the month after cmDate. DateAdd rolls the year, so a
        ' December cmDate prints 7/Jan of the next year.
        StrVar = StrVar & "<td>Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & " </td>"
        StrVar = StrVar & " </tr> " & vbCrLf
        StrVar = StrVar & "</table>" & vbCrLf
        StrVar = StrVar & "</body>" & vbCrLf & "</html>"


        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The path is relative to the current working directory, and the file is overwritten on
        ' every print.
        Dim filePath As String = ".\htmlfile.htm"
        Dim writer As New System.IO.StreamWriter(filePath)
        writer.Write(StrVar)
        writer.Close()
        filePath = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        ' Process.Start with a file URL hands the page to the system's default handler for HTML
        ' files.
        Process.Start(filePath)

    End Sub

    ''' <summary>
    ''' Rebuilds the unit list each time focus leaves Combo2. Clearing it first stops the entries
    ''' from being duplicated. "ALL" lists every customer, and any other text filters on uArea.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            Dim Cmd1 As SqlCommand
            Dim DR1 As SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd1 = New SqlCommand("select custNo from Customer order by custNo", Conn)
            DR1 = Cmd1.ExecuteReader
            Do While DR1.Read
                Combo1.Items.Add(DR1(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            Dim Cmd1 As SqlCommand
            Dim DR1 As SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd1 = New SqlCommand("select custNo from Customer where uArea=@area order by custNo", Conn)
            Cmd1.Parameters.AddWithValue("@area", Combo2.Text)
            DR1 = Cmd1.ExecuteReader
            Do While DR1.Read
                Combo1.Items.Add(DR1(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()

        End If
    End Sub


    'preview and printing 
    Private Sub ButtonForm2PrintWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonForm2PrintWeb.Click

        ' firstTimePrinting is a shared field, so page setup is offered only on the first click.
        ' Later clicks go straight to preview of whatever WebBrowser1 currently holds.
        If firstTimePrinting = True Then
            firstTimePrinting = False
            WebBrowser1.ShowPageSetupDialog()
        End If
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    ''' <summary>
    ''' Loads salNo 2 rows for the month with finalsal of at least 21000 into MSF, ordered by essNo.
    ''' No unit filter is applied. Column 0 is essno, which ButNW and Button1 read, and columns 3
    ''' and 4 are exwDays and whdays.
    ''' </summary>
    Private Sub butTDSList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTDSList.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim DSet As New DataSet
        Dim DAdapter As SqlDataAdapter
        ' Here the month is placed into the SQL text itself rather than passed as a parameter.
        DAdapter = New SqlDataAdapter("select essno,ename,wdays,exwDays,whdays," _
               & "Basic,davda,hra,conv,alw,leavewage,woamt,adamt,washingwage,nfhamt,totalE,PF,ESI,PT,TDSAmt,TotalD,FinalSal " _
               & "from AttnSal where  aMonth='" & DateFormat(cmDate.Value) & "'  and salNo=2 and finalsal >= 21000 order by essNo", Conn)

        DAdapter.Fill(DSet)
        MSF.DataSource = DSet.Tables(0)
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub ButNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNW.Click
        ' Stops when no unit is chosen, because the update is limited to that unit.
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name")
            Exit Sub
        End If
        Dim Cmd1 As SqlCommand

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "update EmpMain set active='NO' where ESSNo=@essNo  and unit=@unit"
        Cmd1 = New SqlCommand(StrSql, Conn)
        ' Concatenating with "" turns an empty cell value of Nothing into an empty string before
        ' it is passed as the essNo.
        Cmd1.Parameters.AddWithValue("@essNo", "" & MSF.CurrentRow.Cells(0).Value)
        Cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Duty days above monthDays are split. Cell 3 is capped at monthDays and the excess goes to
        ' cell 4. For example, with monthDays 30 and 34 duty days, the cells get 30 and 4.
        Dim monthDays As Integer = mDays(cmDate.Value.Month)
        ' The label shows the month range that the duty sums below cover.
        TextBox2.Text = "From : " & Format(f1Date.Value, "MMM/yyyy") & "  To : " & Format(f2Date.Value, "MMM/yyyy")
        For I = 0 To MSF.RowCount - 1
            ' In Visual Basic, Nothing compares equal to "", so the grid's blank new row is
            ' skipped along with any empty ids.
            If Not MSF.Rows(I).Cells(0).Value = "" Then
                Dim DutyVar As Integer
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' Sums days from salNo 1 rows, with both ends of the month range included. If any
                ' of the three SUMs is NULL, or no rows match, the whole expression is NULL and
                ' becomes 0 below.
                Dim cmd3 As New SqlCommand("select (sum(wdays) + sum(exwDays) + sum(exOtwDays)) as duty1 from AttnSal where essNo=@essNo and (aMonth >=@fromMonth and aMonth <=@toMonth)  and  Unit=@unit and  SalNo=1", Conn)
                cmd3.Parameters.AddWithValue("@essNo", "" & MSF.Rows(I).Cells(0).Value)
                cmd3.Parameters.AddWithValue("@fromMonth", DateFormat(f1Date.Value))
                cmd3.Parameters.AddWithValue("@toMonth", DateFormat(f2Date.Value))
                cmd3.Parameters.AddWithValue("@unit", unitVar & "")
                Dim dr3 As SqlDataReader = cmd3.ExecuteReader
                ' An aggregate query returns one row, so DutyVar is set once for each grid row.
                Do While dr3.Read
                    DutyVar = IIf(IsDBNull(dr3(0)), 0, dr3(0))

                Loop
                If Conn.State = ConnectionState.Open Then Conn.Close()
                ' When DutyVar is at most monthDays, only cell 3 is written and cell 4 keeps its
                ' earlier value.
                If DutyVar > monthDays Then


                    DutyVar = DutyVar - monthDays

                    MSF.Rows(I).Cells(3).Value = monthDays
                    MSF.Rows(I).Cells(4).Value = DutyVar
                Else
                    MSF.Rows(I).Cells(3).Value = DutyVar
                End If

            End If

        Next


    End Sub

    Private Sub butSalSheetDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSalSheetDelete.Click
        ' The rows are deleted for unitVar and the cmDate month only after the user answers Yes.
        ' Nothing in this handler restores them.
        If vbYes = MsgBox("Are you sure you want delete this month salary sheet of this Unit", vbYesNo) Then
            Dim Cmd1 As SqlCommand
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()

            StrSql = "Delete from AttnSal where Unit=@unit and aMonth=@aMonth and salNo=2"
            Cmd1 = New SqlCommand(StrSql, Conn)
            Cmd1.Parameters.AddWithValue("@unit", unitVar & "")
            Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
            Cmd1.ExecuteNonQuery()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub
End Class
