' Builds and manages salary-sheet data for one month (cmDate) and salary number 3 from the AttnSal
' and EmpMain tables, working through the form's shared Conn, StrSql, StrVar and result fields.
' The print handler runs four queries in a row, reopening and closing Conn each time, then
' assembles an HTML register and opens it from disk. The other handlers fill the Combo1 list by
' area, load a payment list into the MSF grid, deactivate the employee in the grid's current row,
' recount duty days per grid row, and delete a month's sheet. Several handlers read MSF cells by
' position, so they depend on how the grid was last filled.
Imports System.Data.SqlClient

Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form


    Private Sub butAddSheetPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddSheetPrint.Click
        Dim OtHoursPerDay As Integer
        ' Check1 sets the hours multiplier used in the detail query, so exOTwdays of 3 prints as
        ' 24 when checked and 12 when not.
        If Check1.Checked = True Then
            OtHoursPerDay = 8
        Else
            OtHoursPerDay = 4
        End If

        Dim Cmd As SqlCommand
        Dim DR As SqlDataReader
        Dim Cmd1 As SqlCommand
        Dim DR1 As SqlDataReader
        Dim Cmd2 As SqlCommand
        Dim DR2 As SqlDataReader

        n1Var = 0
        n2Var = 0

        ' The employer address in AddVar comes from columns 1 to 5 joined by spaces; if no
        ' customer matches, AddVar keeps whatever value it already had.
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"

        rnoVar = 0
        ' Conn is shared across the form, so each query closes any open state first and closes
        ' again after reading; no reader is left open when the next command starts.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlCommand(StrSql, Conn)
        Cmd.Parameters.AddWithValue("@custNo", Combo1.Text)
        DR = Cmd.ExecuteReader
        If DR.Read Then
            AddVar = DR(1) & " " & DR(2) & " " & DR(3) & " " & DR(4) & " " & DR(5)
        End If
        Conn.Close()

        StrSql = "select sum(AdOtAmt) from AttnSal where Unit=@unit and aMonth='" & DateFormat(cmDate.Value) & "'  and salNo=3"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1 = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        DR1 = Cmd1.ExecuteReader
        If DR1.Read Then
            ' A month with no matching rows makes SUM return NULL, which becomes 0 here.
            TotalAmtVar = IIf(IsDBNull(DR1(0)), 0, DR1(0))
        End If
        Conn.Close()

        ' AmtWords is called with the total before the footer later prints AmtString next to
        ' TotalAmtVar.
        AmtWords(TotalAmtVar)

        rnoVar = 0
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "'  and B.salNo=3 and (b.adOTAmt>0 and b.AdOTAmt < 15000)"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd2 = New SqlCommand(StrSql, Conn)
        Cmd2.Parameters.AddWithValue("@unit", Combo1.Text)
        DR2 = Cmd2.ExecuteReader
        If DR2.Read Then
            rnoVar = IIf(IsDBNull(DR2(0)), 0, DR2(0))
        End If
        Conn.Close()

        ' The deduction is AdOtAmt times @esiEmp, and FinalSal1 is AdOtAmt minus that deduction.
        ' With AdOtAmt 10000 and a rate of 0.0075, Esi1 and TotalD1 are 75 and FinalSal1 is 9925.
        ' Only amounts above 0 and below 15000 are listed, ordered by name.
        StrSql = "select A.essNo,A.eName,A.hdfcNo,A.eDes,B.AdOTAmt as conv1 ,B.AdOtAmt as TotalE1,(B.AdOtAmt*@esiEmp) as  Esi1,(B.AdOtAmt*@esiEmp) as TotalD1,(B.AdOtAmt - (B.AdOtAmt*@esiEmp)) as FinalSal1,(B.exOTwdays * " & OtHoursPerDay & ") as exOTwdays from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "'  and B.salNo=3 and (b.adOTAmt>0 and b.AdOTAmt < 15000) order by A.eName"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        DR1p = Cmd1p.ExecuteReader
        Dim rowNo As Integer
        rowNo = 1
        StrVar = ""
        Do While DR1p.Read
            ' Each page holds 15 rows. A page header opens when rowNo Mod 15 is 1, which happens
            ' at rows 1, 16, 31 and so on.
            If (rowNo Mod 15) = 1 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td> <B> Form T </B> </td><td> <B> =========== Company Name ===========  </B> </td><td> <B> Name and Address of Employer </B> </td><td> <B> Month / Year </B> </td> </tr>" & vbCrLf
                StrVar = StrVar & "<tr> <td> Combined Muster Role </td><td> =========== Address Line1  =========== </td><td> " & Combo1.Text & " </td><td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " & vbCrLf

                StrVar = StrVar & "<tr> <td> Cum Register of Wages </td><td> =========== Address Line2  =========== </td><td colspan=2> " & AddVar & "  </td> </tr> " & vbCrLf
                StrVar = StrVar & "</table>" & vbCrLf

                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=2 align=center> Earned wage and other allowances </td><td width=50% colspan=2 align=center> Deductions </td> </tr> " & vbCrLf
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf
                StrVar = StrVar & "<tr>"
                ' The header has 30 image cells (9 to 38). Each data row below also writes exactly
                ' 30 cells, 3+7+1+4+1+1+9+1+1+1+1, so the columns line up.
                For I = 9 To 38
                    StrVar = StrVar & "<td> <img src=.\images\t1i" & I & ".png> </td>"
                Next
                StrVar = StrVar & "</tr>" & vbCrLf
            End If

            StrVar = StrVar & "<tr>"
            StrVar = StrVar & "<td align=left valign=top>Nil  </td>"
            StrVar = StrVar & "<td align=left valign=top> </td>"
            ' Val and Math.Round(…, 0) turn each amount into a whole number for display. A NULL or
            ' non-numeric value shows as 0.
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
            ' The account number is split into its first 8 characters and the rest from the 9th
            ' on, so long numbers wrap onto two lines.
            StrVar = StrVar & "<td align=left valign=top>" & Strings.Left(DR1p("hdfcNo"), 8) & "<br>" & Mid(DR1p("hdfcno"), 9) & "</td>"


            ' Names are cut to 15 characters to keep the last column narrow.
            StrVar = StrVar & "<td align=left valign=top>" & DR1p("essNo") & "<br>" & "" & Strings.Left(DR1p("eName"), 15) & "</td>"

            StrVar = StrVar & "</tr>" & vbCrLf
            rowNo = rowNo + 1

            ' rowNo has already been incremented, so after the 15th row it is 16 and the page is
            ' closed with a forced page break. If the loop ends mid-page, the closing tags after
            ' the loop finish that table instead.
            If (rowNo Mod 15) = 1 Then
                StrVar = StrVar & "</table>" & vbCrLf
                StrVar = StrVar & "</body>" & vbCrLf & "</html>"
                StrVar = StrVar & "<br><br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        Loop
        StrVar = StrVar & "</table>" & vbCrLf
        StrVar = StrVar & "<BR><BR><BR>" & vbCrLf & vbCrLf & vbCrLf
        StrVar = StrVar & "<table border=1 width=100% cellspacing=0>" & vbCrLf
        ' The payment date is always the 7th of the month after cmDate. A sheet for March prints
        ' 7/Apr plus the year.
        StrVar = StrVar & "<tr> <td> Total Amount : " & TotalAmtVar & " </td><td> Amount in words : " & AmtString & "</td><td>  </td><td>Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & " </td> </tr> " & vbCrLf
        StrVar = StrVar & "</table>" & vbCrLf
        StrVar = StrVar & "</body>" & vbCrLf & "</html>"
        If Conn.State = ConnectionState.Open Then Conn.Close()


        Dim htmlfilename As String
        Dim writer As System.IO.StreamWriter
        htmlfilename = ".\htmlfile.htm"

        writer = New System.IO.StreamWriter(htmlfilename)
        writer.Write(StrVar)
        writer.Close()

        htmlfilename = "file:///" & IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(htmlfilename)

    End Sub

    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        ' Items are cleared first so leaving the box repeatedly does not append duplicates. "ALL"
        ' lists every customer number, and any other text filters by uArea.
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then
            Dim Cmd As SqlCommand
            Dim DR As SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd = New SqlCommand("select custNo from Customer order by custNo", Conn)
            DR = Cmd.ExecuteReader
            Do While DR.Read()
                Combo1.Items.Add(DR(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        Else
            Dim Cmd As SqlCommand
            Dim DR As SqlDataReader
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd = New SqlCommand("select custNo from Customer where uArea=@area order by custNo", Conn)
            Cmd.Parameters.AddWithValue("@area", Combo2.Text)
            DR = Cmd.ExecuteReader
            Do While DR.Read()
                Combo1.Items.Add(DR(0))
            Loop
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If

    End Sub

    Private Sub ButtonForm2PrintWeb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonForm2PrintWeb.Click

        ' firstTimePrinting is a form-level flag. Page setup is shown only on the first print, and
        ' every call shows the preview.
        If firstTimePrinting Then
            firstTimePrinting = False
            Me.WebBrowser1.ShowPageSetupDialog()
        End If

        Me.WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub butTDSList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTDSList.Click

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim DS As New DataSet
        ' This lists all units, with no unit filter, for rows of salary number 3 whose finalsal is
        ' at least 21000, ordered by essno. Binding the first table replaces whatever MSF showed
        ' before, and essno lands in column 0.
        Dim DA As New SqlDataAdapter("select essno,ename,wdays,exwDays,whdays,Basic,davda,hra,conv,alw,leavewage,woamt,adamt,washingwage,nfhamt,totalE,PF,ESI,PT,TDSAmt,TotalD,FinalSal from AttnSal where  aMonth='" & (DateFormat(cmDate.Value)) & "'  and salNo=3 and finalsal >= 21000 order by essNo", Conn)
        DA.Fill(DS)
        MSF.DataSource = DS.Tables(0)
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    Private Sub ButNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNW.Click
        ' A unit must be chosen because the update is limited to both the employee and that unit.
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name")
            Exit Sub
        End If

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "update EmpMain set active='NO' where ESSNo=@essNo  and unit=@unit"
        Dim Cmd As SqlCommand = New SqlCommand(StrSql, Conn)
        ' The employee number is read from column 0 of the grid's current row, which matches the
        ' essno column loaded by the list above.
        Cmd.Parameters.AddWithValue("@essNo", Convert.ToString(MSF.CurrentRow.Cells(0).Value))
        Cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim DutyVar, monthDays As Integer
        ' monthDays depends only on the month of cmDate, while duty is summed over the f1Date to
        ' f2Date range inclusive, for salary number 1 and unitVar. unitVar falls back to an empty
        ' string when it is Nothing.
        monthDays = mDays(cmDate.Value.Month)
        TextBox2.Text = "From : " & Format(f1Date.Value, "MMM/yyyy") & "  To : " & Format(f2Date.Value, "MMM/yyyy")

        For I = 0 To MSF.RowCount - 1
            ' Rows whose first cell is empty, such as a blank new-row line, are skipped.
            If MSF.Rows(I).Cells(0).Value <> "" Then
                Dim cmd3 As SqlCommand
                Dim dr3 As SqlDataReader
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                cmd3 = New SqlCommand("select (sum(wdays) + sum(exwDays) + sum(exOtwDays)) as duty1 from AttnSal where essNo=@essNo and (aMonth >='" & DateFormat(f1Date.Value) & "' and aMonth <='" & DateFormat(f2Date.Value) & "')  and  Unit=@unit and  SalNo=1", Conn)
                cmd3.Parameters.AddWithValue("@essNo", Convert.ToString(MSF.Rows(I).Cells(0).Value))
                cmd3.Parameters.AddWithValue("@unit", If(unitVar, ""))
                dr3 = cmd3.ExecuteReader
                Do While dr3.Read()
                    ' SUM yields one row; a NULL result, meaning no attendance in range, becomes
                    ' 0.
                    DutyVar = IIf(IsDBNull(dr3(0)), 0, dr3(0))
                Loop
                If Conn.State = ConnectionState.Open Then Conn.Close()

                ' Duty beyond the month length spills into column 4. With 31 month days and 40
                ' duty days, column 3 gets 31 and column 4 gets 9. Otherwise only column 3 is set
                ' and column 4 is left as it was.
                If DutyVar > monthDays Then
                    DutyVar = DutyVar - monthDays
                    MSF.Rows(I).Cells(3).Value = monthDays
                    MSF.Rows(I).Cells(4).Value = DutyVar
                Else : MSF.Rows(I).Cells(3).Value = DutyVar
                End If

            End If
        Next

    End Sub

    Private Sub butSalSheetDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSalSheetDelete.Click

        ' Only a Yes answer deletes. The delete removes every salary-number-3 row for unitVar in
        ' cmDate's month, with no per-employee filter.
        If MsgBoxResult.Yes = MsgBox("Are you sure you want delete this month salary sheet of this Unit", MsgBoxStyle.YesNo) Then

            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            StrSql = "Delete from AttnSal where Unit=@unit and aMonth='" & DateFormat(cmDate.Value) & "' and salNo=3"
            Dim cmd As SqlCommand = New SqlCommand(StrSql, Conn)
            cmd.Parameters.AddWithValue("@unit", If(unitVar, ""))
            cmd.ExecuteNonQuery()
            If Conn.State = ConnectionState.Open Then Conn.Close()

        End If
    End Sub

End Class
