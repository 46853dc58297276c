' Builds a yearly provident-fund statement in the grid MSF, for one unit or for every employee,
' and exports it as printed pages, an HTML file or an Excel workbook. MsfInit lays out the columns
' and month headers. Each display button then fills rows in two passes: first it keeps employees
' with a positive day total between March and the next February, then it writes three columns per
' month from attnsal and adds row and column totals. The print, HTML and Excel routines read the
' grid back, each resetting the shared counters n1Var, n2Var and rnoVar before it starts. Combo2
' picks an area, which refills Combo1, and Combo1's text is the unit that gets queried.
Imports System.Data.SqlClient
Imports System.Drawing.Printing


Public Class PFPeriodwiseForm

    ''' <summary>
    ''' Column cursor while a row is filled. It starts at 2 and moves three columns per month, so
    ''' the first month lands in columns 3 to 5.
    ''' </summary>
    Private ColNo As Byte
    ''' <summary>
    ''' Unit text copied from Combo1 when a display button is pressed; the per-unit employee and
    ''' day-sum queries filter on it.
    ''' </summary>
    Private UnitVar, essNoVar As String
    ''' <summary>
    ''' n1Var is a row index: the last filled row after a display, and the current row while
    ''' printing or exporting. n2Var is the HTML page number, and rnoVar is the row limit taken from
    ''' RowCount - 1.
    ''' </summary>
    Private rnoVar, n1Var, n2Var As Integer

    ''' <summary>
    ''' Month cursor. It starts on March 1 of the picker's year and steps one month at a time in
    ''' MsfInit and in both fill loops.
    ''' </summary>
    Dim mDate As Date
    Dim Cmd1p As New SqlCommand
    Dim DR1p As SqlDataReader

    ''' <summary>
    ''' Second connection for the day-sum query. By default SQL Server allows one open reader per
    ''' connection, and Conn's employee reader stays open while each sum runs.
    ''' </summary>
    Public Conn02 As New SqlConnection("Data Source=.\SQLEXPRESS;" & _
    "AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & _
    ";Integrated Security=True;User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the picker to the first day of the previous month, lays out the grid and fills both
    ''' combo boxes from Customer.
    ''' </summary>
    Private Sub PFPeriodwiseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        n1Var = 0

        Dim Cmd0 As SqlCommand
        Dim DR0, DR1 As SqlDataReader


        cmDate.Value = Date.Today
        ' Month - 1 would be 0 in January, which the Date constructor rejects, so January wraps to
        ' December 1 of the previous year.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If

        ' MsfInit reads cmDate's year for its month headers, so it runs only after the picker has
        ' been set.
        MsfInit()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd0 = New SqlCommand("select custNo from Customer order by custNo", Conn)

        DR0 = Cmd0.ExecuteReader

        Do While DR0.Read
            Combo1.Items.Add(DR0(0))
        Loop

        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' "ALL" goes in before the areas, so it is the first item. Combo2_Leave treats it as no
        ' area filter.
        Combo2.Items.Add("ALL")

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd0 = New SqlCommand("select distinct uarea from Customer order by uArea", Conn)

        DR1 = Cmd0.ExecuteReader

        Do While DR1.Read
            Combo2.Items.Add(DR1(0))
        Loop

        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    ''' <summary>
    ''' Clears the grid, sets 52 columns and 2 rows, and labels the fixed columns, the total columns
    ''' 45 to 47, ESSNo in column 49 and one header for each month triple.
    ''' </summary>
    Sub MsfInit()
        Dim rCol As DataGridViewColumn
        MSF.Rows.Clear()
        MSF.ColumnCount = 52
        MSF.RowCount = 2

        rCol = MSF.Columns(0)       'PFNo
        rCol.Width = 60
        rCol.HeaderText = "PF No"
        rCol.DefaultCellStyle.BackColor = Color.LightGray

        rCol = MSF.Columns(1)       'Unit
        rCol.Width = 60
        rCol.HeaderText = "Unit"
        rCol.DefaultCellStyle.BackColor = Color.LightGray

        rCol = MSF.Columns(2)       'Name
        rCol.Width = 200
        rCol.HeaderText = "Name"
        rCol.DefaultCellStyle.BackColor = Color.LightGray


        rCol = MSF.Columns(45)
        rCol.Width = 75
        rCol.HeaderText = "Days"
        rCol = MSF.Columns(46)
        rCol.Width = 75
        rCol.HeaderText = "Salary"
        rCol = MSF.Columns(47)
        rCol.Width = 75
        rCol.HeaderText = "PF"

        rCol = MSF.Columns(49)
        rCol.Width = 75
        rCol.HeaderText = "ESSNo"

        ' The string is parsed into a Date under the current culture, giving March 1 of the
        ' picker's year.
        mDate = "1/Mar/" & cmDate.Value.Year
        ' Only multiples of three from 0 to 36 get a header: thirteen columns (3, 6, ... 39),
        ' starting at March and moving one month each time.
        For I = 0 To 38
            If I Mod 3 = 0 Then
                ' The first pass keeps March. Later passes step one month, and December wraps to
                ' January of the next year.
                If I <> 0 Then
                    If mDate.Month = 12 Then
                        mDate = "1/Jan/" & mDate.Year + 1
                    Else
                        mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                    End If
                End If

                rCol = MSF.Columns(3 + I)   'Days1
                rCol.Width = 75
                rCol.HeaderText = mName(mDate.Month)

            End If
        Next

    End Sub


    ''' <summary>
    ''' Rebuilds Combo1 when focus leaves Combo2. "ALL" lists every customer number; any other text
    ''' lists only customers whose uArea equals it, passed as a parameter.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave

        Dim Cmd0 As SqlCommand
        Dim DR0 As SqlDataReader

        Dim Cmd1 As SqlCommand
        Dim DR1 As SqlDataReader


        ' Clearing first keeps repeated visits to Combo2 from piling up duplicate entries.
        Combo1.Items.Clear()
        If Combo2.Text = "ALL" Then             'ALL option is selected
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd0 = New SqlCommand("select custNo from Customer order by custNo", Conn)

            DR0 = Cmd0.ExecuteReader

            Do While DR0.Read
                Combo1.Items.Add(DR0(0))
            Loop

            If Conn.State = ConnectionState.Open Then Conn.Close()

        Else                                            'Area option is selected
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Cmd1 = New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            Cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)

            DR1 = Cmd1.ExecuteReader

            Do While DR1.Read
                Combo1.Items.Add(DR1(0))
            Loop

            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid for the unit in Combo1. The button stays red while the queries run and turns
    ''' grey again when they finish.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click

        Dim Cmd1, cmd2, cmd3 As SqlCommand
        Dim DR1, dr2, dr3 As SqlDataReader
        Dim TotDays, TotSal, TotPF As Integer
        Dim sum As Long

        butDisDetails.BackColor = Color.Red


        ' Resets the grid so a second press starts from empty rows, not from the last result.
        MsfInit()
        I = 0
        UnitVar = Combo1.Text

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Employees of the unit in essNo order. This reader holds Conn open, so the nested sum
        ' runs on Conn02.
        Cmd1 = New SqlCommand("select EssNo,eName,Unit,pfNo from empMain where  Unit=@Unit order by essNo", Conn)
        Cmd1.Parameters.AddWithValue("@Unit", UnitVar)

        DR1 = Cmd1.ExecuteReader

        I = 0
        Do While DR1.Read

            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            cmd2 = New SqlCommand("select sum(wDays) from attnsal where essno=@essno" & _
            " and Unit = @Unit and (aMonth >=@FromMonth" & _
            " and aMonth <= @ToMonth)", Conn02)
            cmd2.Parameters.AddWithValue("@essno", DR1("EssNo"))
            cmd2.Parameters.AddWithValue("@Unit", UnitVar)
            ' The picker shows only the year, so the window is the months shown: March of that
            ' year to February of the next, both ends inclusive.
            cmd2.Parameters.AddWithValue("@FromMonth", DateFormat(New Date(cmDate.Value.Year, 3, 1)))
            cmd2.Parameters.AddWithValue("@ToMonth", DateFormat(New Date(cmDate.Value.Year + 1, 2, 1)))

            dr2 = cmd2.ExecuteReader

            ' A NULL sum, meaning no attnsal rows in the window, counts as 0. Only employees with
            ' more than zero days get a row, so the grid can hold fewer rows than the unit has
            ' employees.
            If dr2.Read Then
                If IIf(IsDBNull(dr2(0)), 0, dr2(0)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR1("PFNo").ToString
                    MSF.Rows(I).Cells(1).Value = DR1("Unit").ToString
                    MSF.Rows(I).Cells(2).Value = DR1("eName").ToString

                    ' Temporary day total. The row-total pass later replaces it with the sum of
                    ' the monthly day cells.
                    MSF.Rows(I).Cells(45).Value = dr2(0).ToString

                    MSF.Rows(I).Cells(49).Value = DR1("EssNo").ToString
                    ' Each kept employee moves the row index on and appends a blank row, so the
                    ' next employee always has a row to write into.
                    I = I + 1
                    MSF.Rows.Add(1)
                End If
            End If
        Loop

        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Index of the last filled row. If no employee qualified it is -1, and the per-row loops
        ' below do not run.
        n1Var = I - 1

        ' Second pass: for each kept row and each of twelve months, reads that month's attnsal
        ' record by the EssNo and Unit stored in pass one.
        For I = 0 To n1Var

            ' Month J fills columns 3+3J to 5+3J. For example, March (J=0) fills 3, 4 and 5, and
            ' February (J=11) fills 36, 37 and 38.
            ColNo = 2
            mDate = "1/Mar/" & cmDate.Value.Year
            For J = 0 To 11

                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                cmd3 = New SqlCommand("select wDays,Basic,LeaveWage,pf  from attnsal where essno=@essno" _
                                       & " and Unit = @Unit" _
                                       & " and aMonth=@aMonth", Conn)
                cmd3.Parameters.AddWithValue("@essno", MSF.Rows(I).Cells(49).Value)
                cmd3.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                cmd3.Parameters.AddWithValue("@aMonth", DateFormat(mDate))

                dr3 = cmd3.ExecuteReader

                If dr3.Read Then        '-------------Basic---------------------------
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("wDays"), 0)

                    ColNo = ColNo + 1
                    ' Basic and LeaveWage are rounded separately before adding. For example,
                    ' 1000.6 and 200.6 give 1001 + 201 = 1202.
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("Basic"), 0) + _
                                                                Math.Round(dr3("LeaveWage"), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("PF"), 0)
                Else
                    ' A month with no record skips its three columns, so every later month still
                    ' lands in its own triple.
                    ColNo = ColNo + 3
                End If


                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next

        Next


        ' Row totals. Within 3 to 38, each column's place in its triple decides the total it
        ' feeds: days, salary, then PF. Val turns an empty cell into 0, so for example 26 and 25
        ' days in two months with the rest empty gives 51.
        For J = 0 To n1Var
            TotDays = 0 : TotSal = 0 : TotPF = 0
            For K = 3 To 38
                Select Case K
                    Case 3, 6, 9, 12, 15, 18, 21, 24, 27, 30, 33, 36
                        TotDays = TotDays + Val(MSF.Rows(J).Cells(K).Value)
                    Case 4, 7, 10, 13, 16, 19, 22, 25, 28, 31, 34, 37
                        TotSal = TotSal + Val(MSF.Rows(J).Cells(K).Value)
                    Case 5, 8, 11, 14, 17, 20, 23, 26, 29, 32, 35, 38
                        TotPF = TotPF + Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next
            MSF.Rows(J).Cells(45).Value = TotDays
            MSF.Rows(J).Cells(46).Value = TotSal
            MSF.Rows(J).Cells(47).Value = TotPF

        Next

        ' Column totals. After the inner loop J is n1Var + 1, the blank row appended after the
        ' last employee, so the totals go there. With rows 0 to 2 filled, row 3 gets the sums.
        For K = 3 To 48
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = sum
        Next


        butDisDetails.BackColor = Color.Gainsboro

    End Sub

    ''' <summary>
    ''' Same two passes as butDisDetails, but over every employee in empMain, each matched on its
    ''' own Unit.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click

        Dim Cmd1, cmd2, cmd3 As SqlCommand
        Dim DR1, dr2, dr3 As SqlDataReader
        Dim TotDays, TotSal, TotPF As Integer
        Dim sum As Long

        butDisAll.BackColor = Color.Red
        ' The message box waits for acknowledgement before any query runs.
        MessageBox.Show("This will take some time")


        MsfInit()
        I = 0
        ' Combo1's text is kept in UnitVar, but the queries below use each employee's own Unit.
        UnitVar = Combo1.Text

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' No unit filter. Every employee costs one sum query, and each kept row costs twelve more
        ' month queries.
        Cmd1 = New SqlCommand("select EssNo,eName,Unit,pfNo from empMain  order by essNo", Conn)

        DR1 = Cmd1.ExecuteReader

        I = 0
        Do While DR1.Read

            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            cmd2 = New SqlCommand("select sum(wDays) from attnsal where essno=@essno" & _
            " and Unit = @Unit and (aMonth >=@FromMonth" & _
            " and aMonth <= @ToMonth)", Conn02)
            cmd2.Parameters.AddWithValue("@essno", DR1("EssNo"))
            ' The unit comes from the employee row itself, so one employee's records are summed
            ' only within that unit.
            cmd2.Parameters.AddWithValue("@Unit", DR1("Unit"))
            cmd2.Parameters.AddWithValue("@FromMonth", DateFormat(New Date(cmDate.Value.Year, 3, 1)))
            cmd2.Parameters.AddWithValue("@ToMonth", DateFormat(New Date(cmDate.Value.Year + 1, 2, 1)))

            dr2 = cmd2.ExecuteReader

            If dr2.Read Then
                If IIf(IsDBNull(dr2(0)), 0, dr2(0)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR1("PFNo").ToString
                    MSF.Rows(I).Cells(1).Value = DR1("Unit").ToString
                    MSF.Rows(I).Cells(2).Value = DR1("eName").ToString

                    MSF.Rows(I).Cells(45).Value = dr2(0).ToString

                    MSF.Rows(I).Cells(49).Value = DR1("EssNo").ToString
                    I = I + 1
                    MSF.Rows.Add(1)
                End If
            End If
        Loop

        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Index of the last filled row, or -1 when no employee had days in the window.
        n1Var = I - 1

        For I = 0 To n1Var

            ColNo = 2
            mDate = "1/Mar/" & cmDate.Value.Year
            For J = 0 To 11

                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                cmd3 = New SqlCommand("select wDays,Basic,LeaveWage,pf  from attnsal where essno=@essno" _
                                       & " and Unit = @Unit" _
                                       & " and aMonth=@aMonth", Conn)
                cmd3.Parameters.AddWithValue("@essno", MSF.Rows(I).Cells(49).Value)
                cmd3.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                cmd3.Parameters.AddWithValue("@aMonth", DateFormat(mDate))

                dr3 = cmd3.ExecuteReader

                If dr3.Read Then        '-------------Basic---------------------------
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("wDays"), 0)

                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("Basic"), 0) + _
                                                                Math.Round(dr3("LeaveWage"), 0)
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(dr3("PF"), 0)
                Else
                    ColNo = ColNo + 3
                End If


                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next

        Next


        For J = 0 To n1Var
            TotDays = 0 : TotSal = 0 : TotPF = 0
            For K = 3 To 38
                Select Case K
                    Case 3, 6, 9, 12, 15, 18, 21, 24, 27, 30, 33, 36
                        TotDays = TotDays + Val(MSF.Rows(J).Cells(K).Value)
                    Case 4, 7, 10, 13, 16, 19, 22, 25, 28, 31, 34, 37
                        TotSal = TotSal + Val(MSF.Rows(J).Cells(K).Value)
                    Case 5, 8, 11, 14, 17, 20, 23, 26, 29, 32, 35, 38
                        TotPF = TotPF + Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next
            MSF.Rows(J).Cells(45).Value = TotDays
            MSF.Rows(J).Cells(46).Value = TotSal
            MSF.Rows(J).Cells(47).Value = TotPF

        Next

        For K = 3 To 48
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(K).Value = sum
        Next

        butDisAll.BackColor = Color.Gainsboro

    End Sub

    ''' <summary>
    ''' Writes the grid as HTML and opens it, with 45 grid rows per page. Each page starts with
    ''' html, body and table tags plus a heading block, and after every 45th row the table is closed
    ''' and a page break is added.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        n1Var = 0
        n2Var = 1
        ' The loop stops before index RowCount - 1, so the grid's final row is not written.
        rnoVar = MSF.RowCount - 1
        StrVar = ""
        Do While n1Var < rnoVar

            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
                StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=90% cellpadding=0 cellspacing=0>" + vbCrLf
                StrVar = StrVar & "<tr> <td width=50% colspan=11>=========== Company Name ===========</td>"
                StrVar = StrVar & "<td width=50% colspan=11> PF Period STATEMENT </td></tr>" + vbCrLf
                StrVar = StrVar & "<tr> <td colspan=11>=========== Address Line1  ===========</td>"
                StrVar = StrVar & "<td colspan=5> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=6 align=right>PageNo : " & n2Var & "</td></tr>" + vbCrLf
                StrVar = StrVar & "<tr> <td colspan=11>=========== Address Line2  ===========</td>"
                StrVar = StrVar & "<td colspan=11> Unit : " & Combo1.Text & "</td></tr>" + vbCrLf

                StrVar = StrVar & "<tr> <td  align=center>PF No</td>"
                StrVar = StrVar & "<td  align=left>Unit</td>"
                StrVar = StrVar & "<td  align=left>Name</td>"
                ' Steps through every third value from 0 to 48, giving seventeen header cells
                ' taken from columns 3, 6, ... 51, each spanning three data columns.
                For I = 0 To 48
                    If I Mod 3 = 0 Then
                        StrVar = StrVar & "<td colspan=3 width=5% align=center>" & MSF.Columns(I + 3).HeaderText & "</td>"
                    End If
                Next
            End If

            StrVar = StrVar & "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            ' Appending "" turns an empty cell into an empty string before Left. The unit is cut
            ' to 10 characters and the name to 15.
            StrVar = StrVar & "<td  align=left>" & Strings.Left((MSF.Rows(n1Var).Cells(1).Value & ""), 10) & "</td>"
            StrVar = StrVar & "<td align=left>" & Strings.Left((MSF.Rows(n1Var).Cells(2).Value & ""), 15) & "</td>"

            ' Columns 3 to 48 are written as rounded numbers; Val makes empty cells 0.
            For K = 3 To 48
                StrVar = StrVar & "<td align=right>" & Math.Round(Val(MSF.Rows(n1Var).Cells(K).Value), 0) & "</td>"
            Next

            n1Var = n1Var + 1

            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If

        Loop
        ' The relative path is resolved against the current working directory. GetFullPath builds
        ' the file URL, and Process.Start opens it in the program registered for it.
        Dim file As String = ".\htmlfile.htm"
        Dim sw As New System.IO.StreamWriter(file)
        sw.Write(StrVar)
        sw.Close()
        file = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(file)

    End Sub

    ''' <summary>
    ''' PaperSize takes hundredths of an inch, so 700 by 1050 is 7 by 10.5 inches, in portrait.
    ''' </summary>
    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        Dim PS As New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = PS
        PrintDocument1.DefaultPageSettings.Landscape = False
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Every print or preview starts at the first row and stops before the grid's last row, as
        ' ButtonPrint does.
        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
    End Sub

    ''' <summary>
    ''' Draws up to 45 rows from row n1Var on each page, 20 units apart, until the row before
    ''' rnoVar.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The header lines sit at Y 20, 40 and 60, the rule at 80 and the column titles at 85.
        ' Each data row is drawn 20 units below the one before.
        Dim printFont As New Font("Verdana", 10)

        Dim YPos, XPos As Integer

        YPos = 0 : XPos = 0

        YPos = YPos + 20 : XPos = 20

        printFont = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", printFont, Brushes.Black, XPos, YPos)

        XPos = 400

        e.Graphics.DrawString("PT MONTHLY STATEMENT", printFont, Brushes.Black, XPos, YPos)

        YPos = YPos + 20 : XPos = 20

        e.Graphics.DrawString("=========== Address Line1  ===========", printFont, Brushes.Black, XPos, YPos)

        XPos = 400

        e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), printFont, Brushes.Black, XPos, YPos)


        YPos = YPos + 20 : XPos = 20

        e.Graphics.DrawString("=========== Address Line2  ===========", printFont, Brushes.Black, XPos, YPos)

        XPos = 400

        e.Graphics.DrawString(Combo1.Text, printFont, Brushes.Black, XPos, YPos)
        YPos = YPos + 20

        e.Graphics.DrawLine(Pens.Gray, 20, YPos, 1000, YPos)
        YPos = YPos + 5

        e.Graphics.DrawString("PT No", printFont, Brushes.Black, 20, YPos)
        e.Graphics.DrawString("ESS No", printFont, Brushes.Black, 120, YPos)
        e.Graphics.DrawString("Name", printFont, Brushes.Black, 180, YPos)

        e.Graphics.DrawString("Days", printFont, Brushes.Black, 350, YPos)
        e.Graphics.DrawString("Salary", printFont, Brushes.Black, 400, YPos)
        e.Graphics.DrawString("PTAmt", printFont, Brushes.Black, 450, YPos)


        e.Graphics.DrawLine(Pens.Gray, 20, YPos + 15, 1000, YPos + 15)

        ' Cells 3, 4 and 5 hold the first month's days, salary and PF, drawn under the titles at X
        ' 350, 400 and 450.
        For I = n1Var To rnoVar - 1
            YPos = YPos + 20
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, printFont, Brushes.Black, 20, YPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(1).Value, printFont, Brushes.Black, 120, YPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, printFont, Brushes.Black, 180, YPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, printFont, Brushes.Black, 350, YPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, printFont, Brushes.Black, 400, YPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(5).Value, printFont, Brushes.Black, 450, YPos)
            n1Var = n1Var + 1
            ' n1Var counts grid rows, not rows on the page, so pages break at multiples of 45. For
            ' example, with rnoVar 100: rows 0–44, then 45–89, then 90–99.
            If n1Var Mod 45 = 0 Then Exit For
        Next

        e.Graphics.DrawLine(Pens.Gray, 20, YPos, 1000, YPos)

        ' Once every row up to rnoVar - 1 is drawn, no page follows. Otherwise n2Var is reused to
        ' hold n1Var mod 45, and 0 means this page ended on a full 45-row block.
        If n1Var = rnoVar Then
            e.HasMorePages = False
        Else
            n2Var = n1Var Mod 45
            If n2Var = 0 Then
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the current n1Var into the PF No cell of row n1Var, moves the counter on and appends
    ''' a blank row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        MSF.Rows(n1Var).Cells(0).Value = n1Var
        n1Var = n1Var + 1
        MSF.Rows.Add(1)

    End Sub

    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim xlsPath As String = System.AppDomain.CurrentDomain.BaseDirectory + _
              "eagleExcelSheet.xlsx"
        ' Excel is driven through late-bound COM: a new workbook is created and its first sheet is
        ' filled cell by cell.
        Dim objApp As Object = CreateObject("Excel.Application")
        Dim objBook As Object = objApp.Workbooks.Add
        Dim objSheet As Object = objBook.Worksheets(1)

        n1Var = 0
        n2Var = 1
        rnoVar = MSF.RowCount - 1
        StrVar = ""

        objSheet.Range("A1").Value = "PF Period STATEMENT "
        objSheet.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        objSheet.Range("A3").Value = "PF No"
        objSheet.Range("B3").Value = "Unit"
        objSheet.Range("C3").Value = "Name"

        For I = 3 To 48
            If I Mod 3 = 0 Then
                If I > 25 Then
                    StrVar = "A"
                    StrVar = StrVar & Chr((I Mod 26) + 65) & "3"
                Else
                    StrVar = Chr(I + 65) & "3"
                End If
                objSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
            End If
        Next

        ' Copies grid columns 0 to 48 for rows 0 to RowCount - 2 into sheet columns A to AW.
        Do While n1Var < rnoVar

            For K = 0 To 48
                If K > 25 Then
                    StrVar = "A"
                    StrVar = StrVar & Chr((K Mod 26) + 65) & (n1Var + 4)
                Else
                    ' Rows 1 and 2 hold the title and month, and row 3 the headers, so grid row 0
                    ' goes to sheet row 4.
                    StrVar = Chr(K + 65) & (n1Var + 4)
                End If
                objSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next


            n1Var = n1Var + 1
        Loop

        ' With alerts off, SaveAs replaces an existing file at the path without asking. The
        ' instance then quits, and the saved file is reopened with the path in quotes so spaces in
        ' it survive.
        objApp.DisplayAlerts = False
        objBook.SaveAs(xlsPath)
        objApp.Quit()

        Process.Start("EXCEL.EXE", """" & xlsPath & """")
    End Sub
End Class
