' Builds a six-month ESI statement in a grid, starting from the first day of the month before
' today, and sends it to an HTML page, a printed document or an Excel workbook. Loading the form
' fills the customer-number and area lists, and leaving the area list refilters the customer
' numbers. Each display button rebuilds the grid through MsfInit and lists employees who worked
' days in the range. It then fills days, salary and ESI for each month in column triples from
' column 3, writes row totals into columns 25 to 28, and puts column totals in the spare row after
' the last employee. The HTML, print and Excel code reads that filled grid and shares n1Var, n2Var
' and rnoVar as row and page counters, so a display run should come before any of them.
Imports System.Data.SqlClient

Public Class ESIPeriodwiseForm
    ''' <summary>
    ''' Column cursor for the monthly fill; it starts at 2 and is raised before each write, so the
    ''' first value lands in column 3.
    ''' </summary>
    Dim ColNo As Byte
    Dim UnitVar As String
    Dim essNoVar As String
    ''' <summary>
    ''' Shared counters: n1Var is the last filled row index after a display run and the row cursor
    ''' while printing or exporting, n2Var holds the page number or a page remainder, and rnoVar is
    ''' the row at which output stops.
    ''' </summary>
    Dim rnoVar, n1Var, n2Var As Integer
    Dim mDate As Date
    Dim Cmd1p As New SqlCommand
    Dim DR1p As SqlDataReader
    ''' <summary>
    ''' A second connection to the same attached SQL Express database file, so the per-employee day
    ''' sum can run while the employee reader still holds Conn; one connection cannot carry two open
    ''' readers at once here.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";" & _
                                            "Integrated Security=True;" & _
                                            "User Instance=True")

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ESIPeriodwiseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the last-row index until a display button fills the grid.
        n1Var = 0
        cmDate.Value = System.DateTime.Today
        ' Sets the start of the six months to the first of the previous month; in January this
        ' becomes December of the year before.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If

        ' Headers depend on cmDate, so the grid is laid out only after the start month is set.
        MsfInit()

        Dim Cmd1, Cmd2 As SqlCommand
        Dim DR1, DR2 As SqlDataReader

        ' Conn is closed first when it is already open, because opening an open connection throws;
        ' closing it also ends any reader still left on it.
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd1 = New SqlCommand("select custNo from Customer order by custNo", Conn)
        DR1 = Cmd1.ExecuteReader()

        While DR1.Read()
            Combo1.Items.Add(DR1.Item(0))
        End While
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If

        ' "ALL" is added before the areas so it is the first choice; Combo2_Leave treats it as "no
        ' area filter".
        Combo2.Items.Add("ALL")

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd2 = New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        DR2 = Cmd2.ExecuteReader()

        While DR2.Read()
            Combo2.Items.Add(DR2.Item(0))
        End While
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Resets the grid to two rows and 40 columns, sets fixed headers for the name and total
    ''' columns, then labels the six month triples. Display buttons call it first so no rows or
    ''' values are kept from an earlier run.
    ''' </summary>
    Sub MsfInit()
        MSF.Rows.Clear()
        MSF.ColumnCount = 40
        MSF.RowCount = 2

        With MSF.Columns(0)
            .Width = 60
            .HeaderText = "ESI No"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(1)
            .Width = 60
            .HeaderText = "Unit"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        With MSF.Columns(2)
            .Width = 200
            .HeaderText = "Name"
            .DefaultCellStyle.BackColor = Color.LightGray
        End With

        With MSF.Columns(25)
            .Width = 75
            .HeaderText = "Days"
        End With
        With MSF.Columns(26)
            .Width = 75
            .HeaderText = "Salary"

        End With
        With MSF.Columns(27)
            .Width = 75
            .HeaderText = "ESI"
        End With
        With MSF.Columns(28)
            .Width = 75
            .HeaderText = "DaySal"
        End With
        With MSF.Columns(30)
            .Width = 75
            .HeaderText = "Hospital"
        End With
        With MSF.Columns(31)
            .Width = 75
            .HeaderText = "ESSNo"
        End With
        With MSF.Columns(32)
            .Width = 75
            .HeaderText = "Father Name"
        End With
        With MSF.Columns(33)
            .Width = 75
            .HeaderText = "Designation"
        End With
        With MSF.Columns(34)
            .Width = 75
            .HeaderText = "Date of Join"
        End With
        mDate = cmDate.Value
        ' Only I = 0, 3, 6, 9, 12 and 15 pass the Mod test, so the six month names go on columns
        ' 3, 6, 9, 12, 15 and 18, and each heads its days, salary and ESI triple. The month moves
        ' forward once per header, so the second header is the month after cmDate.
        For I = 0 To 16
            If I Mod 3 = 0 Then
                If I <> 0 Then
                    ' December rolls into January of the next year, and other months rebuild a
                    ' "1/name/year" string that is converted to a Date. ButDisDetails and
                    ' butDisAll use the same step, so the month they query matches the header.
                    If mDate.Month = 12 Then
                        mDate = "1/Jan/" & mDate.Year + 1
                    Else
                        mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                    End If
                End If
                With MSF.Columns(3 + I)
                    .Width = 75
                    .HeaderText = mName(mDate.Month)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the area list and refills the customer numbers, either for all
    ''' customers or for the chosen area only.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()

        ' The area text is passed as a parameter rather than joined into the SQL.
        If Combo2.Text = "ALL" Then
            Dim Cmd1 As SqlCommand
            Dim DR1 As SqlDataReader


            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
            Conn.Open()
            Cmd1 = New SqlCommand("select custNo from Customer order by custNo", Conn)
            DR1 = Cmd1.ExecuteReader()

            While DR1.Read()
                Combo1.Items.Add(DR1.Item(0))
            End While
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
        Else
            Dim Cmd1 As SqlCommand
            Dim DR1 As SqlDataReader


            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
            Conn.Open()
            Cmd1 = New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            Cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)
            DR1 = Cmd1.ExecuteReader()

            While DR1.Read()
                Combo1.Items.Add(DR1.Item(0))
            End While
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid for the unit typed or picked in Combo1. Combo1 holds custNo values from
    ''' Customer, and that text is matched against empMain.Unit.
    ''' </summary>
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click

        MsfInit()
        I = 0
        Dim Cmd As SqlCommand
        Dim Cmd11 As SqlCommand
        Dim DR As SqlDataReader
        Dim DR11 As SqlDataReader
        Dim wDaysVar, TotSal, TotESI As Integer
        Dim sum As Long

        UnitVar = Combo1.Text

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd = New SqlCommand("select EssNo,eName,esiNo,EsiHosp,uNIT,fname,eDes,doj from empMain where  Unit=@Unit order by essNo", Conn)
        Cmd.Parameters.AddWithValue("@Unit", UnitVar)
        DR = Cmd.ExecuteReader()
        I = 0
        Do While DR.Read
            If Conn02.State = ConnectionState.Open Then
                Conn02.Close()
            End If
            Conn02.Open()
            ' Checks each employee against the whole six-month range before any monthly lookups
            ' run. The day sum needs Conn02 because DR is still reading on Conn.
            Cmd11 = New SqlCommand("select sum(wDays) from attnsal where essno=@EssNo and Unit = @Unit and (aMonth >=@FromMonth and aMonth <= @ToMonth)", Conn02)
            Cmd11.Parameters.AddWithValue("@EssNo", DR.Item("EssNo"))
            Cmd11.Parameters.AddWithValue("@Unit", UnitVar)
            Cmd11.Parameters.AddWithValue("@FromMonth", DateFormat(cmDate.Value))
            ' Both bounds are inclusive, with the upper bound at cmDate.AddMonths(5), the sixth
            ' month shown.
            Cmd11.Parameters.AddWithValue("@ToMonth", DateFormat(cmDate.Value.AddMonths(5)))
            DR11 = Cmd11.ExecuteReader()
            If DR11.Read Then
                ' A NULL sum means no attendance rows in the range, and IIf turns it into 0.
                ' Employees with no rows or zero total days are left out of the grid.
                If IIf(IsDBNull(DR11.Item(0)), 0, DR11.Item(0)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR.Item("ESINo").ToString()
                    MSF.Rows(I).Cells(1).Value = DR.Item("Unit").ToString()
                    MSF.Rows(I).Cells(2).Value = DR.Item("eName").ToString()
                    ' Cell 25 holds the whole range's day sum until the row totals overwrite it
                    ' with the six months' days.
                    MSF.Rows(I).Cells(25).Value = DR11.Item(0).ToString()
                    MSF.Rows(I).Cells(30).Value = DR.Item("EsiHosp").ToString()
                    MSF.Rows(I).Cells(31).Value = DR.Item("EssNo").ToString()
                    MSF.Rows(I).Cells(32).Value = DR.Item("fName").ToString()
                    MSF.Rows(I).Cells(33).Value = DR.Item("eDes").ToString()
                    MSF.Rows(I).Cells(34).Value = DR.Item("doj").ToString()
                    I = I + 1
                    ' A fresh row is added after each filled one, so one empty row always follows
                    ' the last employee. The column totals are written into that row.
                    MSF.Rows.Add(1)
                End If
            End If
        Loop

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        ' Index of the last filled row; it is -1 when no employee qualified.
        n1Var = I - 1
        For I = 0 To n1Var
            ColNo = 2
            mDate = cmDate.Value
            ' Six lookups per employee, one for each month shown. The unit and the employee's
            ' number are read back from grid cells 1 and 31.
            For J = 0 To 5
                If Conn.State = ConnectionState.Open Then
                    Conn.Close()
                End If
                Conn.Open()
                Cmd = New SqlCommand("select wDays,totalE,ESI,WashingWage,BonusPaidAmt,WashingAllowance,adotamt from attnsal where essno=@EssNo and Unit = @Unit and aMonth=@Month", Conn)
                Cmd.Parameters.AddWithValue("@EssNo", MSF.Rows(I).Cells(31).Value)
                Cmd.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                Cmd.Parameters.AddWithValue("@Month", DateFormat(mDate))
                DR = Cmd.ExecuteReader()
                If DR.Read Then
                    ' A found month writes its days, salary and ESI in turn; a missing month moves
                    ' ColNo forward by 3, so month J always lands in columns 3+3J to 5+3J. For
                    ' example, J = 2 uses columns 9, 10 and 11.
                    ColNo = ColNo + 1
                    ' Math.Round with no mode rounds halves to the even neighbour, so 2.5 days
                    ' shows as 2 and 3.5 shows as 4.
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("wDays"), 0)
                    ColNo = ColNo + 1
                    DecimalVar = IIf(IsDBNull(DR.Item("washingallowance")), 0, DR.Item("washingallowance"))
                    ' Salary is totalE plus adotamt, less washingwage and the washing allowance,
                    ' each rounded on its own, and a NULL allowance counts as 0. For example,
                    ' 12000.4 + 500 − 200 − NULL gives 12000 + 500 − 200 − 0 = 12300.
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("totalE"), 0) + Math.Round(DR.Item("adotamt"), 0) - Math.Round(DR.Item("washingwage"), 0) - Math.Round(DecimalVar, 0)
                    ColNo = ColNo + 1

                    ' Removes from the stored ESI the rounded product of adotamt and ESIempPerVar,
                    ' so the ESI shown leaves out the part computed on adotamt.
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("ESI"), 0) - Math.Round(DR.Item("adotamt") * ESIempPerVar, 0)
                Else
                    ColNo = ColNo + 3
                End If

                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next J
        Next I

        ' First totals pass over columns 3 to 28 of the filled rows.
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                ' Blank cells add as zero. Cell 25 may hold text from ToString, which is converted
                ' to a number here.
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next J
            ' When the inner loop ends, J is n1Var + 1, which is the spare row after the last
            ' employee. With no employees, n1Var is -1 and the loop does not run, so J stays 0 and
            ' zero totals go into row 0.
            MSF.Rows(J).Cells(K).Value = sum
        Next K

        For J = 0 To n1Var
            wDaysVar = 0
            TotSal = 0
            TotESI = 0
            ' Columns 3 to 20 repeat as days, salary, ESI, so (K − 3) picks the running total each
            ' cell belongs to. For example, K = 10 gives 7, which is a salary column.
            For K = 3 To 20
                Select Case K - 3
                    Case 0, 3, 6, 9, 12, 15
                        wDaysVar += Val(MSF.Rows(J).Cells(K).Value)
                    Case 1, 4, 7, 10, 13, 16
                        TotSal += Val(MSF.Rows(J).Cells(K).Value)
                    Case 2, 5, 8, 11, 14, 17
                        TotESI += Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next K
            MSF.Rows(J).Cells(25).Value = wDaysVar
            MSF.Rows(J).Cells(26).Value = TotSal
            MSF.Rows(J).Cells(27).Value = TotESI
            ' When an employee has zero days, the day rate is skipped and cell 28 stays blank. For
            ' example, a salary of 15000 over 25 days gives 600.
            If wDaysVar > 0 Then
                MSF.Rows(J).Cells(28).Value = Math.Round(TotSal / wDaysVar, 0)
            End If
        Next J


        ' Second totals pass. Columns 25 to 28 now hold the six-month row totals, so the totals
        ' row is recomputed from them. Its column 28 is the sum of the per-row day rates.
        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next J
            MSF.Rows(J).Cells(K).Value = sum
        Next K

    End Sub

    ''' <summary>
    ''' Same steps as butDisDetails, but over every employee, with each employee's own unit as the
    ''' key. Here cell 25 starts as the rounded sum.
    ''' </summary>
    Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click


        MsfInit()
        I = 0
        Dim Cmd As SqlCommand
        Dim Cmd11 As SqlCommand
        Dim DR As SqlDataReader
        Dim DR11 As SqlDataReader
        Dim wDaysVar, TotSal, TotESI As Integer
        Dim sum As Long

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd = New SqlCommand("select EssNo,eName,esiNo,EsiHosp,uNIT,fname,eDes,doj from empMain  order by essNo", Conn)
        DR = Cmd.ExecuteReader()
        I = 0
        Do While DR.Read
            If Conn02.State = ConnectionState.Open Then
                Conn02.Close()
            End If
            Conn02.Open()
            Cmd11 = New SqlCommand("select sum(wDays) from attnsal where essno=@EssNo and Unit = @Unit and (aMonth >=@FromMonth and aMonth <= @ToMonth)", Conn02)
            Cmd11.Parameters.AddWithValue("@EssNo", DR.Item("EssNo"))
            ' The unit comes from each employee's own record, so the same employee number in
            ' another unit is looked up under that unit.
            Cmd11.Parameters.AddWithValue("@Unit", DR.Item("Unit"))
            Cmd11.Parameters.AddWithValue("@FromMonth", DateFormat(cmDate.Value))
            Cmd11.Parameters.AddWithValue("@ToMonth", DateFormat(cmDate.Value.AddMonths(5)))
            DR11 = Cmd11.ExecuteReader()
            If DR11.Read Then
                If IIf(IsDBNull(DR11.Item(0)), 0, DR11.Item(0)) > 0 Then
                    MSF.Rows(I).Cells(0).Value = DR.Item("ESINo").ToString()
                    MSF.Rows(I).Cells(1).Value = DR.Item("Unit").ToString()
                    MSF.Rows(I).Cells(2).Value = DR.Item("eName").ToString()
                    MSF.Rows(I).Cells(25).Value = Math.Round(DR11.Item(0), 0)
                    MSF.Rows(I).Cells(30).Value = DR.Item("EsiHosp").ToString()
                    MSF.Rows(I).Cells(31).Value = DR.Item("EssNo").ToString()
                    MSF.Rows(I).Cells(32).Value = DR.Item("fName").ToString()
                    MSF.Rows(I).Cells(33).Value = DR.Item("eDes").ToString()
                    MSF.Rows(I).Cells(34).Value = DR.Item("doj").ToString()
                    I = I + 1
                    MSF.Rows.Add(1)
                End If
            End If
        Loop

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        ' As in ButDisDetails, this is the last filled row, or -1 when the grid stayed empty.
        n1Var = I - 1
        For I = 0 To n1Var
            ColNo = 2
            mDate = cmDate.Value
            For J = 0 To 5
                If Conn.State = ConnectionState.Open Then
                    Conn.Close()
                End If
                Conn.Open()
                Cmd = New SqlCommand("select wDays,totalE,ESI,WashingWage,BonusPaidAmt,WashingAllowance,adotamt from attnsal where essno=@EssNo and Unit = @Unit and aMonth=@Month", Conn)
                Cmd.Parameters.AddWithValue("@EssNo", MSF.Rows(I).Cells(31).Value)
                Cmd.Parameters.AddWithValue("@Unit", MSF.Rows(I).Cells(1).Value)
                Cmd.Parameters.AddWithValue("@Month", DateFormat(mDate))
                DR = Cmd.ExecuteReader()
                If DR.Read Then
                    ColNo = ColNo + 1
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("wDays"), 0)
                    ColNo = ColNo + 1
                    DecimalVar = IIf(IsDBNull(DR.Item("washingallowance")), 0, DR.Item("washingallowance"))
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("totalE"), 0) + Math.Round(DR.Item("adotamt"), 0) - Math.Round(DR.Item("washingwage"), 0) - Math.Round(DecimalVar, 0)
                    ColNo = ColNo + 1
                    ' Same ESI adjustment as ButDisDetails, taking the rounded adotamt share off
                    ' the stored ESI.
                    MSF.Rows(I).Cells(ColNo).Value = Math.Round(DR.Item("ESI"), 0) - Math.Round(DR.Item("adotamt") * ESIempPerVar, 0)
                Else
                    ColNo = ColNo + 3
                End If

                If mDate.Month = 12 Then
                    mDate = "1/Jan/" & mDate.Year + 1
                Else
                    mDate = "1/" & mName(mDate.Month + 1) & "/" & mDate.Year
                End If
            Next J
        Next I

        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next J
            ' J is n1Var + 1 here too, so the totals go into the spare row after the last
            ' employee.
            MSF.Rows(J).Cells(K).Value = sum
        Next K

        For J = 0 To n1Var
            wDaysVar = 0
            TotSal = 0
            TotESI = 0
            For K = 3 To 20
                Select Case K - 3
                    Case 0, 3, 6, 9, 12, 15
                        wDaysVar += Val(MSF.Rows(J).Cells(K).Value)
                    Case 1, 4, 7, 10, 13, 16
                        TotSal += Val(MSF.Rows(J).Cells(K).Value)
                    Case 2, 5, 8, 11, 14, 17
                        TotESI += Val(MSF.Rows(J).Cells(K).Value)
                End Select
            Next K
            MSF.Rows(J).Cells(25).Value = wDaysVar
            MSF.Rows(J).Cells(26).Value = TotSal
            MSF.Rows(J).Cells(27).Value = TotESI
            If wDaysVar > 0 Then
                MSF.Rows(J).Cells(28).Value = Math.Round(TotSal / wDaysVar, 0)
            End If
        Next J

        For K = 3 To 28
            sum = 0
            For J = 0 To n1Var
                sum = sum + MSF.Rows(J).Cells(K).Value
            Next J
            MSF.Rows(J).Cells(K).Value = sum
        Next K
    End Sub

    ''' <summary>
    ''' Writes the grid to an HTML file in pages of 45 rows, then opens it with the system's handler
    ''' for file URLs.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        n1Var = 0
        n2Var = 1
        ' Output stops before the grid's last row.
        rnoVar = MSF.RowCount - 1

        StrVar = ""
        While n1Var < rnoVar
            ' A new page header opens at rows 0, 45, 90 and so on. It shows the start month, the
            ' page number and the unit text, then the six month names read back from the grid
            ' headers.
            If n1Var Mod 45 = 0 Then
                StrVar = StrVar & "<html>" & vbCrLf _
                                & "<body>" & vbCrLf

                StrVar = StrVar + "<table align=center border=1 bordercolor=#DDDDDD width=90% cellpadding=0 cellspacing=0>" & vbCrLf
                StrVar = StrVar + "<tr> <td width=50% colspan=11>=========== Company Name ===========</td>"
                StrVar = StrVar + "<td width=50% colspan=11> ESI Period STATEMENT </td></tr>" & vbCrLf
                StrVar = StrVar + "<tr> <td colspan=11>=========== Address Line1  ===========</td>"
                StrVar = StrVar + "<td colspan=5> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td> <td colspan=6 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
                StrVar = StrVar + "<tr> <td colspan=11>=========== Address Line2  ===========</td>"
                StrVar = StrVar + "<td colspan=11> Unit : " & Combo1.Text & "</td></tr>" & vbCrLf


                StrVar = StrVar & "<tr> <td  align=center>ESI No</td>"
                StrVar = StrVar & "<td  align=left>Unit</td>"
                StrVar = StrVar & "<td  align=left>Name</td>"

                For I = 0 To 16
                    If I Mod 3 = 0 Then
                        ' Each month name spans three cells, over the days, salary and ESI values
                        ' written for every row below.
                        StrVar = StrVar + "<td colspan=3 width=5% align=center>" & MSF.Columns(3 + I).HeaderText & "</td>"
                    End If
                Next
            End If
            StrVar = StrVar + "<tr> <td align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
            ' Appending "" turns an empty cell into an empty string before Left cuts the unit to
            ' 10 characters; the name is cut to 15 in the same way.
            StrVar = StrVar + "<td  align=left>" & Microsoft.VisualBasic.Left(MSF.Rows(n1Var).Cells(1).Value & "", 10) & "</td>"
            StrVar = StrVar + "<td align=left>" & Microsoft.VisualBasic.Left(MSF.Rows(n1Var).Cells(2).Value & "", 15) & "</td>"
            ' Only the six month triples in columns 3 to 20 are written; the total columns are
            ' left out of the HTML.
            For K = 3 To 20
                StrVar = StrVar + "<td align=right>" & Math.Round(MSF.Rows(n1Var).Cells(K).Value, 0) & "</td>"
            Next K
            n1Var = n1Var + 1
            ' After every 45th row the table is closed, the page number goes up, and a page-break
            ' element starts the next page.
            If n1Var Mod 45 = 0 Then
                n2Var = n2Var + 1
                StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf

                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While

        Dim FILE_NAME As String
        ' The file path is relative, so it resolves against the current working directory;
        ' GetFullPath below builds the URL from that same directory.
        FILE_NAME = ".\htmlfile.htm"

        Dim myStreamWriter As System.IO.StreamWriter
        myStreamWriter = New System.IO.StreamWriter(FILE_NAME)
        myStreamWriter.Write(StrVar)
        myStreamWriter.Close()

        Dim FileOpen As String
        FileOpen = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        Process.Start(FileOpen)
    End Sub

    ''' <summary>
    ''' PaperSize takes hundredths of an inch, so 700 by 1050 is a 7 by 10.5 inch portrait page.
    ''' </summary>
    Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
        Dim ps As New System.Drawing.Printing.PaperSize("LegalSize", 700, 1050)
        PrintDocument1.DefaultPageSettings.PaperSize = ps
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
    ''' Draws up to 45 rows from row n1Var on each page, until the row before rnoVar.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim f As New Font("Verdana", 10)
        Dim xPos, yPos As Integer

        xPos = 0
        yPos = 0
        ' The three header lines are drawn 20 units apart from the top, with the left text at x =
        ' 20 and the right text at x = 400.
        yPos = yPos + 20
        xPos = 20

        f = New Font("Arial", 10)
        e.Graphics.DrawString("=========== Company Name ===========", f, Brushes.Black, xPos, yPos)
        xPos = 400
        e.Graphics.DrawString("PT MONTHLY STATEMENT", f, Brushes.Black, xPos, yPos)

        yPos = yPos + 20
        xPos = 20
        e.Graphics.DrawString("=========== Address Line1  ===========", f, Brushes.Black, xPos, yPos)
        xPos = 400
        e.Graphics.DrawString("Month : " + Format(cmDate.Value, "MM/yyyy"), f, Brushes.Black, xPos, yPos)

        yPos = yPos + 20
        xPos = 20
        e.Graphics.DrawString("=========== Address Line2  ===========", f, Brushes.Black, xPos, yPos)
        xPos = 400
        e.Graphics.DrawString(Combo1.Text, f, Brushes.Black, xPos, yPos)

        yPos = yPos + 20
        e.Graphics.DrawLine(Pens.Gray, 20, yPos, 1000, yPos)

        yPos = yPos + 5

        e.Graphics.DrawString("PT No", f, Brushes.Black, 20, yPos)
        e.Graphics.DrawString("ESS No", f, Brushes.Black, 120, yPos)
        e.Graphics.DrawString("Name", f, Brushes.Black, 180, yPos)

        e.Graphics.DrawString("Days", f, Brushes.Black, 350, yPos)
        e.Graphics.DrawString("Salary", f, Brushes.Black, 400, yPos)
        e.Graphics.DrawString("PTAmt", f, Brushes.Black, 450, yPos)
        e.Graphics.DrawLine(Pens.Gray, 20, yPos + 15, 1000, yPos + 15)

        ' Draws cells 0 to 5 of each row at fixed x positions and moves down 20 units per row,
        ' continuing from wherever the last page stopped.
        For I = n1Var To rnoVar - 1
            yPos = yPos + 20
            e.Graphics.DrawString(MSF.Rows(I).Cells(0).Value, f, Brushes.Black, 20, yPos)

            e.Graphics.DrawString(MSF.Rows(I).Cells(1).Value, f, Brushes.Black, 120, yPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(2).Value, f, Brushes.Black, 180, yPos)

            e.Graphics.DrawString(MSF.Rows(I).Cells(3).Value, f, Brushes.Black, 350, yPos)

            e.Graphics.DrawString(MSF.Rows(I).Cells(4).Value, f, Brushes.Black, 400, yPos)
            e.Graphics.DrawString(MSF.Rows(I).Cells(5).Value, f, Brushes.Black, 450, yPos)
            n1Var = n1Var + 1
            If n1Var Mod 45 = 0 Then Exit For
        Next I
        e.Graphics.DrawLine(Pens.Gray, 20, yPos, 1000, yPos)
        ' HasMorePages starts false and becomes true only when the page ended on a multiple of 45
        ' rows before the last. n2Var is reused here for that remainder.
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
    ''' Writes the current n1Var into cell 0 of that row, then appends a row so the next click has a
    ''' row to write into.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        MSF.Rows(n1Var).Cells(0).Value = n1Var
        n1Var = n1Var + 1
        MSF.Rows.Add(1)

    End Sub

    ''' <summary>
    ''' Automates Excel through late binding, copies grid columns 0 to 20 under a title, the month
    ''' and header rows, saves the workbook beside the program, then opens it in Excel.
    ''' </summary>
    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click

        Dim FILE_NAME As String = System.AppDomain.CurrentDomain.BaseDirectory + "PayrollExcelSheet.xlsx"

        Dim xlsApp As Object
        Dim xlsBook As Object
        Dim xlsSheet01 As Object

        xlsApp = CreateObject("Excel.Application")
        xlsBook = xlsApp.Workbooks.Add
        xlsSheet01 = xlsBook.Worksheets(1)

        xlsSheet01.Range("A1").Value = "Last Name"

        n1Var = 0
        n2Var = 1
        ' Export covers the same rows as ButtonPrint, stopping before the grid's last row.
        rnoVar = MSF.RowCount - 1

        StrVar = ""

        xlsSheet01.Range("A1").Value = "ESI Period STATEMENT "
        xlsSheet01.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")

        xlsSheet01.Range("A3").Value = "ESI No"
        xlsSheet01.Range("B3").Value = "Unit"
        xlsSheet01.Range("C3").Value = "Name"

        For I = 0 To 16
            If I Mod 3 = 0 Then
                StrVar = Chr(I + 68) & "3"
                xlsSheet01.Range(StrVar).Value = MSF.Columns(3 + I).HeaderText
            End If
        Next
        While n1Var < rnoVar

            For K = 0 To 20
                ' Chr(65 + K) gives columns A to U for grid columns 0 to 20, and data starts on
                ' sheet row 4, below the title, the month and the headers. Single-letter
                ' addressing only reaches column Z.
                StrVar = Chr(K + 65) & n1Var + 4
                xlsSheet01.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next K
            n1Var = n1Var + 1
        End While

        ' With alerts off, SaveAs replaces an existing file without a prompt. Excel is then quit,
        ' and the saved file is reopened in a new Excel process, with the path quoted so spaces
        ' survive.
        xlsApp.DisplayAlerts = False
        xlsBook.SaveAs(FILE_NAME)
        xlsApp.Quit()
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & FILE_NAME & """")

    End Sub
End Class
