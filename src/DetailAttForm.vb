' Edits one unit's day-by-day attendance for a month in the MSF grid and prints it as a Form T
' register. Display loads active employees and their worked days for the chosen customer and
' month. Generate or the fill buttons then mark each day column. Save replaces the month's
' DetailAttTab rows, and the saved-display button reads them back into the grid. The unit print
' button builds an HTML register from the saved rows and opens it, and leaves Cmd1p set so the
' PrintDocument handlers can rerun that query for paper output. Conn is shared, and every handler
' that opens it closes it first.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Diagnostics

Public Class DetailAttForm
    Dim pageNo As Integer
    Dim essNoVar, unitVar, UnitVar1 As String
    Dim dVar, wDaysVar, wDays1Var, exWdaysVar, whDaysVar As Double
    Dim rNo, cNo, totDaysVar As Long
    Dim tVar, OneDayVar As Double
    Dim BasicVar, IncVar, aWagesVar, TotAWagesVar As Double
    Dim HRAVar, ConvVar, AlwVar, PFVar, PF1Var, ESIVar, ESI1Var As Double
    Dim PTVar, LeaveAmtVar, BonusAmtVar, LBAmtVar As Double
    Dim WashingWageVar, LeaveWageVar, TravAlwVar, TravAlw1DAYVar, TDSVar, tAmtVar As Double
    Dim allCatVar As Byte
    ''' <summary>
    ''' rnoVar, n1Var and n2Var drive print paging; butUnitPrint resets them, and butFillP also
    ''' overwrites rnoVar with the selected row index.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    ''' <summary>
    ''' Cmd1p keeps the unit print query and its parameters so PrintDocument1_BeginPrint can run it
    ''' again; DR1p is the reader that PrintPage advances across pages.
    ''' </summary>
    Dim Cmd1p As New SqlCommand
    Dim DR1p As SqlDataReader
    ''' <summary>
    ''' Defaults the picker to the first of the previous month, builds the empty grid and fills
    ''' Combo1 with customer numbers and Combo2 with distinct areas.
    ''' </summary>
    Private Sub DetailAttForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        I = 0
        Me.cmDate.Value = Date.Today
        ' In January the previous month is December of the year before, so both the year and month
        ' change.
        If Me.cmDate.Value.Month = 1 Then
            Me.cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            Me.cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        Call MsfInit()
        ' Opening a SqlConnection that is already open throws, and other handlers can leave Conn
        ' open, so it is closed before each Open.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        Do While rdr.Read = True
            Combo1.Items.Add(rdr(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd1 As New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim rdr1 As SqlDataReader = cmd1.ExecuteReader
        Do While rdr1.Read = True
            Combo2.Items.Add(rdr1(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid empty with 50 columns. Day d of the month sits in column d + 10 (columns
    ''' 11 to 41, headed 1 to 31), an offset every other handler depends on.
    ''' </summary>
    Sub MsfInit()
        Dim column As DataGridViewColumn
        MSF.Rows.Clear()
        MSF.ColumnCount = 50
        column = MSF.Columns(0)
        column.Width = 70
        column.HeaderText = "ESS No"
        column.DefaultCellStyle.BackColor = Color.LightGray
        column.Frozen = True

        column = MSF.Columns(1)
        column.Width = 150
        column.HeaderText = "Name"
        column.DefaultCellStyle.BackColor = Color.LightGray
        column.Frozen = True

        column = MSF.Columns(2)
        column.Width = 60
        column.HeaderText = "Unit/Des"
        column.DefaultCellStyle.BackColor = Color.LightGray
        column.Frozen = True

        column = MSF.Columns(3)
        column.Width = 50
        column.HeaderText = "Days"

        ' Columns 4 to 10 carry no data here and are shrunk to their minimum width.
        For I = 4 To 10
            column = MSF.Columns(I)
            column.Width = column.MinimumWidth
        Next

        For I = 11 To 41
            column = MSF.Columns(I)
            column.Width = 30
            column.HeaderText = I - 10 & ""
        Next
    End Sub
    ''' <summary>
    ''' Lists the unit's employees with their worked days for the month, refilling columns 0 to 3
    ''' and leaving every day column blank.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If
        ' totDaysVar is the last day column for the month, so a 30-day month gives 40. mDays gives
        ' February 29 days in a year divisible by 4, the year it reads from CurrentYearVar.
        CurrentYearVar = cmDate.Value.Year
        totDaysVar = mDays(cmDate.Value.Month) + 10
        Call MsfInit()
        ' Pins the picker to day 1 so every query for this month passes the same date to
        ' DateFormat.
        Me.cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month, 1)
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' An employee appears only if marked active and holding an attnSal row with salNo 1 for
        ' the same unit and month; Days comes from that row's wDays.
        Dim cmd As New SqlCommand("select A.essNo,A.eName,A.edes,(B.wDays ) as workDays  from empMain A, attnSal B where a.essno=b.essno and  A.unit=@unit and B.unit=@unit and B.amonth =@amonth and A.active='YES' and B.salNo=1 order by A.ename", Conn)
        cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        cmd.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value) & "")
        Dim rdr As SqlDataReader = cmd.ExecuteReader
        While rdr.Read = True
            MSF.Rows.Add(1)
            MSF.Rows(I).Cells(0).Value = rdr(0).ToString
            MSF.Rows(I).Cells(1).Value = rdr(1).ToString
            MSF.Rows(I).Cells(2).Value = rdr(2).ToString
            MSF.Rows(I).Cells(3).Value = forCur(rdr(3))
            I = I + 1
        End While
    End Sub
    ''' <summary>
    ''' Fills each row with Ps for its worked days and a W on every seventh day, starting from an
    ''' offset that varies by row.
    ''' </summary>
    Private Sub butGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGenerate.Click
        CurrentYearVar = cmDate.Value.Year
        totDaysVar = mDays(cmDate.Value.Month) + 10
        For I = 0 To MSF.RowCount - 1
            ' Assigning the Single from Rnd to a Long rounds it, so rNo starts as 0 or 1.
            rNo = Rnd(1)
            'In cNo, total Working days are filled for one row employee
            cNo = Val(MSF.Rows(I).Cells(3).Value)
            ' Rows with no Days, including an empty trailing row, are left untouched.
            If cNo <> 0 Then
                rNo = cNo * rNo
                ' The offset is 0 or cNo Mod 7. With Days 26 and rNo 1 the offset is 5, giving W
                ' on days 6, 13, 20 and 27 and P on the other days through day 30.
                rNo = rNo Mod 7
                Dim cd As Integer = 1
                For J = 11 To totDaysVar
                    If rNo = J - 11 Then
                        MSF.Rows(I).Cells(J).Value = "W"
                        rNo = rNo + 7
                    Else
                        MSF.Rows(I).Cells(J).Value = "P"
                        cd = cd + 1
                    End If
                    ' cd starts at 1, so the loop stops right after the cNo-th P. Cells beyond
                    ' that point keep whatever they held before.
                    If cd > cNo Then
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves the grid as this month's DetailAttTab rows for the unit, numbering them by grid order.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        Dim str1, str2 As String
        Dim slNo As Integer = 1
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Earlier rows for the same month and unit are deleted first, so saving twice replaces the
        ' set instead of adding duplicates.
        StrSql = "delete from DetailAttTab where amonth=@amonth and unit = @unit"
        Dim Cmd4 As New SqlCommand(StrSql, Conn)
        Cmd4.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value) & "")
        Cmd4.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd4.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Stops one short of the last grid row and skips rows with no ESS No.
        For I = 0 To MSF.RowCount - 2
            If Not MSF.Rows(I).Cells(0).Value = "" Then
                Dim cmd1 As New SqlCommand
                str1 = "insert into detailAttTab("
                str2 = " values("
                str1 = str1 & "amonth,"
                str2 = str2 & "@amonth,"
                cmd1.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value) & "")
                str1 = str1 & "essNo,"
                str2 = str2 & "@essNo,"
                cmd1.Parameters.AddWithValue("@essNo", MSF.Rows(I).Cells(0).Value & "")

                str1 = str1 & "eName,"
                str2 = str2 & "@eName,"
                cmd1.Parameters.AddWithValue("@eName", MSF.Rows(I).Cells(1).Value & "")

                str1 = str1 & "Unit,"
                str2 = str2 & "@unit,"
                cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
                str1 = str1 & "wDays,"
                ' wDays goes into the SQL as a literal number; Val turns non-numeric text into 0.
                str2 = str2 & "" & Val(MSF.Rows(I).Cells(3).Value) & ","
                ' All 31 day columns are written even in shorter months, as d1 to d31.
                For J = 11 To 41
                    str1 = str1 & "d" & J - 10 & ","
                    str2 = str2 & "@d" & J - 10 & ","
                    cmd1.Parameters.AddWithValue("@d" & J - 10, MSF.Rows(I).Cells(J).Value & "")
                Next
                str1 = str1 & "Rem1,"
                str2 = str2 & "'ok',"
                str1 = str1 & "slNo)"
                ' slNo counts only saved rows, and the print query orders by it, so the printed
                ' order follows the grid.
                str2 = str2 & "" & slNo & ")"
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                cmd1.CommandText = str1 & str2
                cmd1.Connection = Conn
                cmd1.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()
                slNo = slNo + 1
            End If
        Next
        MessageBox.Show("Record Saved")
    End Sub
    ''' <summary>
    ''' Reloads the saved rows into the grid by column position. It assumes the table's columns run
    ''' amonth, essNo, eName, Unit, wDays, d1 to d31, as ButSave lists them.
    ''' </summary>
    Private Sub butSaveDis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveDis.Click
        Dim j, rIndex As Integer
        Dim DR As SqlDataReader
        Call MsfInit()
        rIndex = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlCommand("select *  from DetailAttTab where amonth=@amonth and unit = @unit order by ename", Conn)
        cmd.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value) & "")
        cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        DR = cmd.ExecuteReader
        While DR.Read = True
            MSF.Rows.Add(1)
            j = 1
            For I = 0 To 1   'essno=0, ename = 1 :    'unit=2  :  'wDays=3 
                MSF.Rows(rIndex).Cells(I).Value = DR(j)
                j = j + 1
            Next
            ' Ordinal 3 (unit) is skipped, so Unit/Des stays empty; ordinal 4 is wDays.
            MSF.Rows(rIndex).Cells(3).Value = DR(4)
            j = 5
            ' Ordinals 5 to 35 are d1 to d31.
            For I = 11 To 41 'marking for 31 days 
                MSF.Rows(rIndex).Cells(I).Value = DR(j) & ""
                j = j + 1
            Next
            rIndex = rIndex + 1
        End While
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs over all rows except the last. Cells already marked, such as a W from Generate, are
    ''' kept.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CurrentYearVar = cmDate.Value.Year
        For I = 0 To MSF.RowCount - 2
            For J = 11 To mDays(cmDate.Value.Month) + 10
                ' Empty cells are filled up to the month's last day. A cell never set holds
                ' Nothing, which compares equal to "".
                If MSF.Rows(I).Cells(J).Value = "" Then
                    MSF.Rows(I).Cells(J).Value = "P"
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears all 31 day cells of every row but the last, whatever the month's length.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        For I = 0 To MSF.RowCount - 2
            For J = 11 To 41
                MSF.Rows(I).Cells(J).Value = ""
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes the saved month as an HTML Form T register, 15 employees per page, to htmlfile.htm in
    ''' the working folder and opens it.
    ''' </summary>
    Private Sub butUnitPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitPrint.Click
        Dim StrPath As String
        Dim cntVar As Integer
        n1Var = 1
        n2Var = 0
        ' N0 to N9 take ordinals 0 to 9 and B.* starts at 10. With the DetailAttTab order above,
        ' d1 to d31 land on ordinals 15 to 45. N8 sums the employee's pay components.
        StrSql = "select b.slno as N0, A.essNo as N1,A.eName as N2,A.Gender as N3,A.eDes as N4,A.doj as N5,A.EsiNo as N6,A.NewPFNo as N7,(A.Basic + A.davda + A.HRA + A.conv + A.Alw  + A.travAlw   ) as N8,A.fName as N9, B.* from EmpMain A , DetailAttTab B where A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@amonth   order by B.slno"

        rnoVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value) & "")
        DR1p = Cmd1p.ExecuteReader
        ' With nothing saved for the month, no file is written or opened.
        If DR1p.HasRows = False Then
            Conn.Close()
            Exit Sub
        End If
        cntVar = 1
        StrVar = ""
        While DR1p.Read = True
            ' cntVar is 1, 16, 31 and so on at the start of each page, so a fresh heading and
            ' table open before every fifteenth row.
            If (cntVar Mod 15) = 1 Then
                StrVar = StrVar + "<html>" & vbNewLine & "<body>" & vbNewLine
                StrVar = StrVar + "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbNewLine
                StrVar = StrVar + "<tr> <td> <B> Form T </B> </td><td> <B> =========== Company Name ===========  </B> </td><td> <B> Name of Employer </B> </td><td> <B> Month / Year </B> </td> </tr>" & vbNewLine
                StrVar = StrVar + "<tr> <td ><img src=.\images\formt1attn1.png >  </td><td> =========== Address Line1  =========== </td><td> " & Combo1.Text & " </td><td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " + vbNewLine
                StrVar = StrVar + "<tr> <td ><img src=.\images\formt1attn2.png >  </td><td> =========== Address Line2  =========== </td><td colspan=2>   </td> </tr> " + vbNewLine
                StrVar = StrVar + "</table>" & vbNewLine
                StrVar = StrVar + "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbNewLine
                StrVar = StrVar + "<tr>"
                For I = 0 To 8
                    StrVar = StrVar + "<td> <img src=.\images\tf0" & I & ".png> </td>"
                Next
                StrVar = StrVar + "<td colspan=31> <img src=.\images\tf09.png> </td>"
                StrVar = StrVar + "</tr>" & vbNewLine
                StrVar = StrVar + "<tr>"
                For I = 0 To 8
                    StrVar = StrVar + "<td> " & I & " </td>"
                Next
                For I = 1 To 31
                    StrVar = StrVar + "<td> " & Format(I, "0#") & " </td>"
                Next
                StrVar = StrVar + "</tr>" & vbNewLine
            End If
            StrVar = StrVar + "<tr>"
            ' Ordinals 0 to 7 fill the identity cells. Designation (4) is cut to two characters,
            ' and the name (2) is proper-cased to 20 characters with N9 on a second line.
            For I = 0 To 7
                If I = 4 Then
                    StrVar = StrVar + "<td align=left valign=top>" & Strings.Left(DR1p(I), 2) & " </td>"
                ElseIf I = 2 Then
                    StrVar = StrVar + "<td align=left valign=top>" & StrConv(Strings.Left(DR1p(I), 20), vbProperCase) & "<br>" & StrConv(Strings.Left(DR1p("N9"), 20), vbProperCase) & " </td>"
                Else
                    StrVar = StrVar + "<td align=left valign=top>" & DR1p(I) & "</td>"
                End If
            Next
            StrVar = StrVar + "<td align=right valign=top>" & Math.Round(Val(DR1p("N8")), 0) & "</td>"
            For I = 15 To 45
                StrVar = StrVar + "<td align=center valign=top>" & DR1p(I) & "</td>"
            Next
            StrVar = StrVar + "</tr>" & vbNewLine
            cntVar = cntVar + 1
            ' After the fifteenth row of a page the table is closed and a page break follows. Each
            ' page carries its own html and body tags inside the one file.
            If (cntVar Mod 15) = 1 Then
                StrVar = StrVar + "</table>" & vbNewLine
                StrVar = StrVar + "</body>" & vbNewLine & "</html>"
                StrVar = StrVar + "<br>" & vbNewLine
                StrVar = StrVar + "<h1 style=page-break-after:always;></h1>" & vbNewLine
            End If
        End While
        StrVar = StrVar + "</table>" & vbNewLine
        StrVar = StrVar + "<BR><BR><BR>" & vbNewLine & vbNewLine & vbNewLine
        StrVar = StrVar + "</body>" & vbNewLine & "</html>"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Process.Start on the file URL opens it with the system's default handler.
        StrPath = ".\htmlfile.htm"
        Dim sw As New System.IO.StreamWriter(StrPath)
        sw.Write(StrVar)
        sw.Close()
        StrPath = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        Process.Start(StrPath)
    End Sub
    ''' <summary>
    ''' Cmd1p holds a query only after the unit print button has run.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' The unit print button closes Conn under DR1p once its page is written, so each print job
        ' runs the button's query again on an open connection.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        DR1p = Cmd1p.ExecuteReader
    End Sub
    ''' <summary>
    ''' Draws the form image and month and unit heading, then prints rows 50 units apart from y =
    ''' 250. The 31 day marks start at x = 700, 23 apart, with gray dividers.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim AssemblyPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim dir As String = System.IO.Path.GetDirectoryName(AssemblyPath)
        Dim Font As New Font("Verdana", 10)
        Dim i_img As System.Drawing.Image = System.Drawing.Image.FromFile(dir & "\newformt2.png")
        e.Graphics.DrawImage(i_img, 20, 10)
        Dim toplabel As Integer = 25
        Dim toplabel1 As Integer = 1100
        Font = New Font("Arial", 10)
        e.Graphics.DrawString(Format(cmDate.Value, "MM/yyyy"), Font, Brushes.Black, toplabel1, toplabel)
        toplabel = toplabel + 25
        e.Graphics.DrawString(Combo1.Text, Font, Brushes.Black, toplabel1, toplabel)
        Dim points As Integer = 250
        Dim left As Integer = 20
        ' Entries 0 to 7 are the x positions for ordinals 0 to 7; entry 8 is for N8.
        Dim xPos() As Integer = {40, 75, 125, 285, 310, 355, 440, 530, 640}
        While DR1p.Read = True
            For I = 0 To 7
                e.Graphics.DrawString(DR1p(I), Font, Brushes.Black, xPos(I), points)
            Next
            e.Graphics.DrawString(Math.Round(DR1p("N8"), 0), Font, Brushes.Black, xPos(8), points)
            e.Graphics.DrawString(DR1p("N9"), Font, Brushes.Black, xPos(2), points + 20)
            left = 700
            For I = 15 To 45
                e.Graphics.DrawLine(Pens.Gray, left - 10, points - 10, left - 10, points + 40)
                e.Graphics.DrawString(DR1p(I), Font, Brushes.Black, left, points)
                left = left + 23
            Next
            e.Graphics.DrawLine(Pens.Gray, left - 10, points - 10, left - 10, points + 40)
            e.Graphics.DrawLine(Pens.Gray, 20, points + 40, 1500, points + 40)
            points = points + 50
            n1Var = n1Var + 1
            ' n1Var starts at 1 and rises by one per row. Any integer Mod 1 is 0, so unless n1Var
            ' has just reached rnoVar, each page takes one row and asks for another page.
            If n1Var = rnoVar Then
                e.HasMorePages = False
            Else
                n2Var = n1Var Mod 1
                If n2Var = 0 Then
                    e.HasMorePages = True
                    Exit Sub
                End If
            End If
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
    ''' <summary>
    ''' PaperSize is in hundredths of an inch, so the page is 15 by 10.5 inches.
    ''' </summary>
    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        Dim x As New System.Drawing.Printing.PaperSize("LegalSize", 1500, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = x
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub
    ''' <summary>
    ''' Opens EmpForm as a child window of MDIParent1.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        EmpForm.MdiParent = MDIParent1
        EmpForm.Show()
    End Sub

    ''' <summary>
    ''' Fills the row holding the current cell from day 1 to the month's last day, leaving cells
    ''' that already hold a mark.
    ''' </summary>
    Private Sub butFillP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butFillP.Click
        '=============Fill -P- Staring from Selected Column============================
        CurrentYearVar = cmDate.Value.Year
        K = mDays(Me.cmDate.Value.Month)
        ' This also changes rnoVar, the value PrintPage compares n1Var against.
        rnoVar = MSF.CurrentCell.RowIndex
        For I = 11 To K + 10
            If MSF.Rows(rnoVar).Cells(I).Value = "" Then
                MSF.Rows(rnoVar).Cells(I).Value = "P"
            End If
        Next
    End Sub
End Class
