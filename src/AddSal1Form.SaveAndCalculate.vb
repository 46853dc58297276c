' Saves the second salary run's attendance and pay figures from the grid into AttnSal, then
' calculates that run's salary for each employee of the selected unit. The save button has to run
' first, because it writes one salNo 2 row per qualifying grid row and then enables the calculate
' button. The calculate button reads the unit's customer settings and builds the employee list.
' Timer1 then takes one employee per tick: it loads the row, prorates it in CalSalary and writes
' the results back. The handlers share state through form-level fields such as unitVar,
' essnoArray, NoEmpVar and rowVar, and every query is limited to the unit, the month and salNo 2.
Imports System.Data.SqlClient

Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every grid row and stores it only when both the attendance days (J) and the pay
    ''' components (K) are above zero; for other rows the delete is skipped too, so any earlier
    ''' stored row stays.
    ''' </summary>
    Private Sub butSaveAttn_Click(sender As System.Object, e As System.EventArgs) Handles butSaveAttn.Click
        ' unitVar is read again from the combo here, so a save uses the unit shown even if the
        ' combo never lost focus.
        unitVar = Combo1.Text

        For rNo = 0 To MSF.RowCount - 1
            ' J adds Days, ExDays, WHalf and NFH (cells 3 to 6); Val turns a blank or non-numeric
            ' cell into 0, so such a cell adds nothing.
            J = Val(MSF.Rows(rNo).Cells(3).Value) + Val(MSF.Rows(rNo).Cells(4).Value) + Val(MSF.Rows(rNo).Cells(5).Value) + Val(MSF.Rows(rNo).Cells(6).Value)
            K = 0
            ' K covers cells 31 to 38 (DAVDA through TDS); cell 30, Basic, is saved below but is
            ' not part of K, so a row with only Basic filled in is skipped.
            For i As Integer = 31 To 38
                K = K + Val(MSF.Rows(rNo).Cells(i).Value)
            Next
            ' Both are written as 0 into ExwDays and exOtwdays of the new row; the ExDays cell
            ' only feeds J.
            exOTwdaysVar = 0
            exWdaysVar = 0
            If J > 0 And K > 0 Then
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' Deleting first makes a re-save replace the employee's salNo 2 row rather than
                ' add a second one. The delete and the insert both take the combo's unit.
                StrSql = "delete from AttnSal where essno=@essno and amonth=@amonth and unit=@unit and salNo=2"
                Dim cmd2 As New SqlCommand(StrSql, Conn)
                cmd2.Parameters.AddWithValue("@essno", "" & MSF.Rows(rNo).Cells(0).Value)
                cmd2.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
                cmd2.Parameters.AddWithValue("@unit", If(unitVar, ""))
                cmd2.ExecuteNonQuery()

                If Conn.State = ConnectionState.Open Then Conn.Close()


                ' Each statement in this handler opens and closes Conn around itself, so the
                ' insert starts on a freshly opened connection.
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' Column order matters: whDays takes cell 5, NFHDays cell 6, AdvanceAmt cell 7 and
                ' FineAmt cell 8, and the next line appends Basic1 to TDS1 from cells 30 to 38 in
                ' sequence, matching the headers MsfInit gives those columns.
                StrSql = "insert into AttnSal(aMonth,EssNo,ename,Unit,wDays,ExwDays,whDays,NFHDays,salNo,exOtwdays,AdvanceAmt,FineAmt,Basic1,DaVda1,HRA1,Conv1,Alw1,LeaveWage1,WashingWage1,TravAlw1,TDS1) values(@amonth,@essno,@ename,@unit,@wdays," & exWdaysVar & "," & Val(MSF.Rows(rNo).Cells(5).Value) & "," & Val(MSF.Rows(rNo).Cells(6).Value) & ",2," & exOTwdaysVar & "," & Val(MSF.Rows(rNo).Cells(7).Value) & "," & Val(MSF.Rows(rNo).Cells(8).Value) & ""
                StrSql = StrSql & "," & Val(MSF.Rows(rNo).Cells(30).Value) & "," & Val(MSF.Rows(rNo).Cells(31).Value) & "," & Val(MSF.Rows(rNo).Cells(32).Value) & "," & Val(MSF.Rows(rNo).Cells(33).Value) & "," & Val(MSF.Rows(rNo).Cells(34).Value) & "," & Val(MSF.Rows(rNo).Cells(35).Value) & "," & Val(MSF.Rows(rNo).Cells(36).Value) & "," & Val(MSF.Rows(rNo).Cells(37).Value) & "," & Val(MSF.Rows(rNo).Cells(38).Value) & ")"

                cmd2 = New SqlCommand(StrSql, Conn)
                cmd2.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
                cmd2.Parameters.AddWithValue("@essno", "" & MSF.Rows(rNo).Cells(0).Value)
                cmd2.Parameters.AddWithValue("@ename", "" & MSF.Rows(rNo).Cells(1).Value)
                cmd2.Parameters.AddWithValue("@unit", If(unitVar, ""))
                cmd2.Parameters.AddWithValue("@wdays", Val(MSF.Rows(rNo).Cells(3).Value))
                cmd2.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()
            End If
        Next
        ' The calculation reads the salNo 2 rows this save writes, so its button is enabled only
        ' once the save has run.
        butSaveAttn.Enabled = False
        ButSalCal.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets the grid to 40 empty columns and 5 rows and sets headers and widths; the save handler
    ''' reads these column indices by position.
    ''' </summary>
    Sub MsfInit()
        ' A bound DataGridView does not allow Rows.Clear, so the data source is dropped first.
        MSF.DataSource = Nothing
        MSF.Rows.Clear()
        MSF.ColumnCount = 40
        MSF.RowCount = 5
        With MSF.Columns(0)
            .Width = 70
            .HeaderText = "ESS No"
            .DefaultCellStyle.BackColor = Color.LightGray
            ' Freezing the first three columns keeps ESS No, Name and Unit/Des in view while the
            ' wide pay columns scroll.
            .Frozen = True
        End With
        With MSF.Columns(1)
            .Width = 150
            .HeaderText = "Name"

            .DefaultCellStyle.BackColor = Color.LightGray
            .Frozen = True
        End With
        With MSF.Columns(2)
            .Width = 80
            .HeaderText = "Unit/Des"
            .DefaultCellStyle.BackColor = Color.LightGray
            .Frozen = True
        End With
        With MSF.Columns(3)
            .Width = 75
            .HeaderText = "Days"
        End With
        With MSF.Columns(4)
            .Width = 75
            .HeaderText = "ExDays"
        End With
        With MSF.Columns(5)
            .Width = 75
            .HeaderText = "WHalf"
        End With
        With MSF.Columns(6)
            .Width = 75
            .HeaderText = "NFH"
        End With
        With MSF.Columns(7)
            .Width = 80
            .HeaderText = "AdvAmt"
        End With
        With MSF.Columns(8)
            .Width = 80
            .HeaderText = "FineAmt"
        End With
        With MSF.Columns(9)
            ' Columns 9 and 27 get the minimum width and no header, so they take almost no space
            ' between the column groups.
            .Width = .MinimumWidth
            .HeaderText = ""
        End With

        With MSF.Columns(10)
            .Width = 75
            .HeaderText = "Basic Sal"
        End With
        With MSF.Columns(11)
            .Width = 75
            .HeaderText = "Basic"
        End With
        With MSF.Columns(12)
            .Width = 75
            .HeaderText = "DA/VDA"
        End With
        With MSF.Columns(13)
            .Width = 75
            .HeaderText = "HRA"
        End With
        With MSF.Columns(14)
            .Width = 75
            .HeaderText = "Conv"
        End With
        With MSF.Columns(15)
            .Width = 75
            .HeaderText = "WOAmt"
        End With
        With MSF.Columns(16)
            .Width = .MinimumWidth
            .HeaderText = "Allowance"
        End With
        With MSF.Columns(17)
            .Width = .MinimumWidth
            .HeaderText = "LeaveWage"
        End With
        With MSF.Columns(18)
            .Width = 75
            .HeaderText = "ADAmt"
        End With
        With MSF.Columns(19)
            .Width = 75
            .HeaderText = "Medical"
        End With
        With MSF.Columns(20)
            .Width = 75
            .HeaderText = "NFH"
        End With
        With MSF.Columns(21)
            .Width = 75
            .HeaderText = "Total"
        End With
        With MSF.Columns(22)
            .Width = 75
            .HeaderText = "PF"
        End With
        With MSF.Columns(23)
            .Width = 75
            .HeaderText = "ESI"
        End With
        With MSF.Columns(24)
            .Width = .MinimumWidth
            .HeaderText = "PT"
        End With
        With MSF.Columns(25)
            .Width = .MinimumWidth
            .HeaderText = "TDS"
        End With
        With MSF.Columns(26)
            .Width = 75
            .HeaderText = "Total"
        End With
        With MSF.Columns(27)
            .Width = .MinimumWidth
            .HeaderText = ""
        End With
        With MSF.Columns(28)
            .Width = 75
            .HeaderText = "Salary"
        End With
        With MSF.Columns(30)
            .Width = 75
            .HeaderText = "Basic"
        End With
        With MSF.Columns(31)
            .Width = 75
            .HeaderText = "DAVDA"
        End With
        With MSF.Columns(32)
            .Width = 75
            .HeaderText = "HRA"
        End With
        With MSF.Columns(33)
            .Width = 75
            .HeaderText = "Conv"
        End With
        With MSF.Columns(34)
            .Width = 75
            .HeaderText = "Petrol A/w"
        End With
        With MSF.Columns(35)
            .Width = 75
            .HeaderText = "Leave Wage"
        End With
        With MSF.Columns(36)
            .Width = 75
            .HeaderText = "Washing A/w"
        End With
        With MSF.Columns(37)
            .Width = 75
            .HeaderText = "Travel A/w"
        End With
        With MSF.Columns(38)
            .Width = 75
            .HeaderText = "TDS"
        End With

    End Sub

    ''' <summary>
    ''' Loads the unit's customer settings, works out the bonus-period and LWF values for the month,
    ''' and lists the employees to process; the per-employee work happens later in Timer1_Tick.
    ''' </summary>
    Private Sub ButSalCal_Click(sender As System.Object, e As System.EventArgs) Handles ButSalCal.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' The customer row is looked up by custNo equal to the unit text; with no match PFChVar
        ' and NFHAlwChVar fall back to "Y" and NFHCalDaysVar keeps its earlier value.
        Dim cmd5 As New SqlCommand("select LWapp,eMail,conPer from customer where custNo=@custNo", Conn)
        cmd5.Parameters.AddWithValue("@custNo", If(unitVar, ""))
        Dim dr5 As SqlDataReader
        dr5 = cmd5.ExecuteReader
        If dr5.Read Then
            PFChVar = dr5.Item(0)
            NFHAlwChVar = dr5.Item(1)
            NFHCalDaysVar = Val(dr5.Item(2))

        Else
            PFChVar = "Y"
            NFHAlwChVar = "Y"
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        BMChVar = 0
        ' March and September are bonus months: for March bfDate is 1 October of the previous year
        ' and btDate is 1 February; for September the range is 1 April to 1 August of the same
        ' year; BMChVar is 1 or 2 for these and 0 for any other month.
        If cmDate.Value.Month = 3 Then
            LblBonusMonth.Visible = True
            BMChVar = 1
            bfDate = DateSerial(cmDate.Value.Year - 1, 10, 1)
            btDate = DateSerial(cmDate.Value.Year, 2, 1)
        ElseIf cmDate.Value.Month = 9 Then
            LblBonusMonth.Visible = True
            BMChVar = 2
            bfDate = DateSerial(cmDate.Value.Year, 4, 1)
            btDate = DateSerial(cmDate.Value.Year, 8, 1)
        Else
            BMChVar = 0
            LblBonusMonth.Visible = False
        End If
        ' LWFAmtVar is 20 only in December and 0 in every other month.
        If cmDate.Value.Month = 12 Then
            LWFAmtVar = 20
        Else
            LWFAmtVar = 0
        End If

        ' Whatever the customer row held, PFChVar leaves this handler as "N".
        PFChVar = "N"
        NoEmpVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Lists only employees with some working, extra or weekly-half days, in EssNo order; the
        ' timer processes them in that order.
        Dim cmd3 As New SqlCommand("select EssNo from AttnSal where (wDays+ExwDays+whDays) > 0 and Unit=@unit " & " and aMonth=@amonth " & " and salNo=2" & " order by EssNo", Conn)
        cmd3.Parameters.AddWithValue("@unit", If(unitVar, ""))
        cmd3.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
        Dim dr3 As SqlDataReader
        dr3 = cmd3.ExecuteReader
        ' essnoArray is filled from index 1, not 0, because Timer1_Tick raises rowVar before it
        ' reads the array.
        While dr3.Read
            NoEmpVar = NoEmpVar + 1
            essnoArray(NoEmpVar) = dr3.Item(0)
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Resetting rowVar to 0 restarts the walk at the first employee; with no qualifying rows
        ' the timer stays off and nothing is calculated.
        rowVar = 0
        If NoEmpVar > 0 Then Timer1.Enabled = True

    End Sub

    Private Sub Combo1_Leave(sender As Object, e As System.EventArgs) Handles Combo1.Leave
        unitVar = Combo1.Text
    End Sub

    ''' <summary>
    ''' Each tick handles one employee, so the UI thread is free between employees and LabelMsg can
    ''' show progress.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' With three employees, the ticks raise rowVar to 1, 2 and 3; the third tick reaches
        ' NoEmpVar and stops the timer.
        rowVar = rowVar + 1
        essNoVar = essnoArray(rowVar)

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd4 As New SqlCommand("select Basic1,HRA1,Conv1,Alw1,LeaveWage1,WashingWage1,BonusAmt1,TravAlw1,TDS1,wDays,exWdays,whDays,washingallowance,DaVda1 from AttnSal where essNo=@essNo and Unit=@unit " & " and aMonth=@amonth " & " and salNo=2", Conn)
        Cmd4.Parameters.AddWithValue("@essNo", If(essNoVar, ""))
        Cmd4.Parameters.AddWithValue("@unit", If(unitVar, ""))
        Cmd4.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
        Dim dr4 As SqlDataReader
        dr4 = Cmd4.ExecuteReader
        If dr4.Read Then
            BasicVar = dr4.Item(0)
            BasicVarPF = dr4.Item(0)
            ' DaVda1, TravAlw1, TDS1 and WashingWage1 are checked for DBNull and read as 0 when
            ' null; the other columns are assigned directly.
            daVdaVar = IIf(IsDBNull(dr4.Item("DaVda1")), 0, dr4.Item("DaVda1"))
            HRAVar = dr4.Item(1)
            ConvVar = dr4.Item(2)
            AlwVar = dr4.Item(3)
            LeaveWageVar = dr4.Item(4)
            WashingWageVar = dr4.Item(5)
            BonusAmtVar = dr4.Item(6)
            TravAlwVar = IIf(IsDBNull(dr4.Item(7)), 0, dr4.Item(7))
            TDSVar = IIf(IsDBNull(dr4.Item(8)), 0, dr4.Item(8))
            ' WAVar and WashingWageVar both start from WashingWage1, but CalSalary prorates them
            ' on different day counts.
            WAVar = IIf(IsDBNull(dr4.Item("WashingWage1")), 0, dr4.Item("WashingWage1"))
            wDaysVar = dr4.Item("wDays")
            exWdaysVar = dr4.Item("exWDays")
            whDaysVar = dr4.Item("whDays")
            ' tESIVar includes LeaveWage and ESIRangeVar leaves it out; both use the full monthly
            ' amounts before proration.
            tESIVar = BasicVar + daVdaVar + HRAVar + ConvVar + LeaveWageVar + WashingWageVar + TravAlwVar
            ESIRangeVar = BasicVar + daVdaVar + HRAVar + ConvVar + WashingWageVar + TravAlwVar
            ' A row whose day total is zero or less is deleted instead of calculated.
            If wDaysVar + exWdaysVar + whDaysVar <= 0 Then
                ' The delete runs on Conn02 because dr4 still holds Conn; a connection with an
                ' open reader cannot run another command unless multiple active result sets are
                ' enabled.
                If Conn02.State = ConnectionState.Open Then Conn02.Close()
                Conn02.Open()
                StrSql = "delete from attnsal where essNo=@essNo and Unit=@unit and aMonth=@amonth " & " and salNo=2"
                Dim cmd2 As New SqlCommand(StrSql, Conn02)
                cmd2.Parameters.AddWithValue("@essNo", If(essNoVar, ""))
                cmd2.Parameters.AddWithValue("@unit", If(unitVar, ""))
                cmd2.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
                cmd2.ExecuteNonQuery()
                If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Else
                Call CalSalary()
            End If
        End If

        ' rowVar also counts an employee whose row was not found, so the walk still ends after
        ' NoEmpVar ticks.
        If rowVar >= NoEmpVar Then Timer1.Enabled = False : LabelMsg.Text = "Completed" : allCatVar = 0 : Exit Sub

    End Sub

    ''' <summary>
    ''' Prorates the monthly amounts that Timer1_Tick loaded to the days worked, computes PF and
    ''' ESI, and writes the totals back to the employee's salNo 2 row; it relies on the fields that
    ''' tick set.
    ''' </summary>
    Public Sub CalSalary()

        CurrentYearVar = cmDate.Value.Year

        ' Basic, DA and the day-based extras divide by dVar from mDays for the month. For example,
        ' with dVar 30, Basic 15000 and 26 days, OneDayVar is 500 and BasicVar becomes 13000.
        dVar = mDays(cmDate.Value.Month)
        OneDayVar = BasicVar / dVar
        ' Math.Round with no mode rounds halves to the even number, so 12.5 becomes 12 and 13.5
        ' becomes 14.
        BasicVar = System.Math.Round(OneDayVar * wDaysVar, 0)

        daVdaVar = daVdaVar / dVar
        daVdaVar = System.Math.Round(daVdaVar * wDaysVar, 0)

        ' Extra days and weekly-half days are paid at the basic daily rate only; their sum is
        ' stored as woAmt.
        IncVar = System.Math.Round(OneDayVar * exWdaysVar, 0)
        aWagesVar = System.Math.Round(OneDayVar * whDaysVar, 0)
        TotAWagesVar = IncVar + aWagesVar

        ' HRA, leave wage, washing wage and allowance are prorated on all three day counts
        ' together, not on wDays alone.
        wDays1Var = wDaysVar + exWdaysVar + whDaysVar


        LBAmtVar = 0
        LeaveWageVar = System.Math.Round(wDays1Var * (LeaveWageVar / dVar), 0)
        WashingWageVar = System.Math.Round(wDays1Var * (WashingWageVar / dVar), 0)

        HRAVar = HRAVar / dVar
        HRAVar = System.Math.Round(HRAVar * wDays1Var, 0)

        ' Conv uses a fixed divisor of 26 whatever dVar is, so a conv of 2600 with 20 days gives
        ' 2000.
        ConvVar = ConvVar / 26
        ConvVar = System.Math.Round(ConvVar * wDays1Var, 0)


        AlwVar = AlwVar / dVar
        AlwVar = System.Math.Round(AlwVar * wDays1Var, 0)

        ' WAVar is prorated on wDays only.
        WAVar = System.Math.Round(wDaysVar * (WAVar / dVar), 0)

        ' The PF base is Basic, DA, travel allowance, conv and washing allowance; PFempPerVar and
        ' PFcompPerVar give the employee and employer shares.
        PFVar = System.Math.Round((BasicVar + daVdaVar + TravAlwVar + ConvVar + WAVar) * PFempPerVar, 0)
        PF1Var = System.Math.Round((BasicVar + daVdaVar + TravAlwVar + ConvVar + WAVar) * PFcompPerVar, 0)


        ' The eligibility sum is the same as the contribution base, DA included.
        If BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar <= 15000 Then
            tAmtVar = (BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar) * ESIempPerVar
            ' ESI is rounded up: 97.2 gives 98, while an exact 97 stays 97.
            If tAmtVar - Int(tAmtVar) > 0 Then
                ESIVar = Int(tAmtVar) + 1
            Else
                ESIVar = Int(tAmtVar)
            End If

            tAmtVar = (BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar) * ESIcompPerVar
            If tAmtVar - Int(tAmtVar) > 0 Then
                ESI1Var = Int(tAmtVar) + 1
            Else
                ESI1Var = Int(tAmtVar)
            End If
        Else
            ESIVar = 0
            ESI1Var = 0
        End If


        ' The gross tVar includes the allowance and washing wage but not WAVar.
        tVar = BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + AlwVar + LeaveWageVar + WashingWageVar + TravAlwVar
        PTVar = 0
        PTVar = 0
        LabelMsg.Text = essNoVar
        ' Because WAVar is cleared here, washingallowance is stored as 0 in the update.
        WAVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        ' In VB, + binds tighter than &, so TotalD and FinalSal are summed before they are joined
        ' into the text. For example, tVar 20000, PF 1800, ESI 0, PT 0 and TDS 500 give TotalD
        ' 2300 and FinalSal 17700.
        StrSql = "update AttnSal set basic=" & BasicVar & ",DaVda=" & daVdaVar & ", woAmt=" & TotAWagesVar & ",hra=" & HRAVar & ", conv=" & ConvVar & ",alw=" & AlwVar & ",leavewage=" & LeaveWageVar & ",washingwage=" & WashingWageVar & ", totalE=" & tVar & ",pf=" & PFVar & ",pfcomp=" & PF1Var & ",esi=" & ESIVar & ",esicomp=" & ESI1Var & ",pt=" & PTVar & ", TotalD=" & PFVar + ESIVar + PTVar + TDSVar & ", FinalSal=" & tVar - (PFVar + ESIVar + PTVar + TDSVar) & ",LBAmt=" & LBAmtVar & ",TravAlw=" & TravAlwVar & ",tdsAmt=" & TDSVar & ",washingallowance=" & WAVar & " where unit=@unit and essNo=@essNo and aMonth=@amonth " & " and SalNo=2"
        Dim cmd2 As New SqlCommand(StrSql, Conn)
        cmd2.Parameters.AddWithValue("@unit", If(unitVar, ""))
        cmd2.Parameters.AddWithValue("@essNo", If(essNoVar, ""))
        cmd2.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
        cmd2.ExecuteNonQuery()

        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub


End Class
