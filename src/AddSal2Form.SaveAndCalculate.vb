' Saves the pay grid into AttnSal rows and then computes salary for those rows one employee at a
' time. The save button replaces each grid row that has any days with a fresh AttnSal record for
' the chosen month and unit, with salNo 3. It then disables itself and enables the calculate
' button. The calculate button reads customer settings, sets month-dependent flags, collects the
' qualifying employee numbers into essnoArray and starts Timer1. Each tick reloads one employee's
' record and either deletes it or pro-rates it in CalSalary and writes the results back. The
' handlers share form-level fields such as unitVar, rowVar, NoEmpVar and the pay variables, so
' they depend on running in this order.
Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    Private Sub butSaveAttn_Click(sender As System.Object, e As System.EventArgs) Handles butSaveAttn.Click
        ' The unit is read here as well as in Combo1_Leave, so the save uses the text shown even
        ' if the combo never lost focus.
        unitVar = Combo1.Text
        For rNo = 0 To MSF.RowCount - 1
            ' J adds the Days, ExDays, WHalf and NFH cells (columns 3 to 6), and only rows with J
            ' > 0 are saved. Val turns blank cells into 0, so empty rows are skipped. For example,
            ' 20, 0, 4 and 1 give J = 25, and that row is saved.
            J = Val(MSF.Rows(rNo).Cells(3).Value) + Val(MSF.Rows(rNo).Cells(4).Value) + Val(MSF.Rows(rNo).Cells(5).Value) + Val(MSF.Rows(rNo).Cells(6).Value)
            K = 0
            For c = 31 To 38
                K = K + Val(MSF.Rows(rNo).Cells(c).Value)
            Next
            ' Both values are 0 when they are concatenated into the insert below, so ExwDays and
            ' exOtwdays are stored as 0 for every saved row.
            exOTwdaysVar = 0
            exWdaysVar = 0
            If J > 0 Then
                ' Deleting the matching row for this employee, month, unit and salNo 3 first makes
                ' a second save of the same month replace the record instead of adding another.
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                StrSql = "delete from AttnSal where essno=@essno and amonth=@amonth and unit=@unit and salNo=3"
                Dim DelCmd2 As New SqlClient.SqlCommand(StrSql, Conn)
                DelCmd2.Parameters.AddWithValue("@essno", "" & MSF.Rows(rNo).Cells(0).Value)
                DelCmd2.Parameters.AddWithValue("@amonth", DateFormat(cmDate.Value))
                DelCmd2.Parameters.AddWithValue("@unit", "" & unitVar)
                DelCmd2.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()

                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' The columns are taken by position: whDays from 5, NFHDays from 6, AdvanceAmt
                ' from 7, FineAmt from 8, then Basic1 to TDS1 from cells 30 to 38 in that order.
                ' Any reordering of the grid in MsfInit must keep these indexes. Only the key and
                ' text fields are parameters; the amounts are concatenated as Val results.
                StrSql = "insert into AttnSal(aMonth,EssNo,ename,Unit,wDays,ExwDays,whDays,NFHDays,salNo,exOtwdays,AdvanceAmt,FineAmt,Basic1,DaVda1,HRA1,Conv1,Alw1,LeaveWage1,WashingWage1,TravAlw1,TDS1) " & _
                         "values(@aMonth,@EssNo,@ename,@Unit,@wDays," & exWdaysVar & "," & Val(MSF.Rows(rNo).Cells(5).Value) & "," & Val(MSF.Rows(rNo).Cells(6).Value) & ",3," & exOTwdaysVar & "," & Val(MSF.Rows(rNo).Cells(7).Value) & "," & Val(MSF.Rows(rNo).Cells(8).Value) & ""
                StrSql = StrSql & "," & Val(MSF.Rows(rNo).Cells(30).Value) & "," & Val(MSF.Rows(rNo).Cells(31).Value) & "," & Val(MSF.Rows(rNo).Cells(32).Value) & "," & Val(MSF.Rows(rNo).Cells(33).Value) & "," & Val(MSF.Rows(rNo).Cells(34).Value) & "," & Val(MSF.Rows(rNo).Cells(35).Value) & "," & Val(MSF.Rows(rNo).Cells(36).Value) & "," & Val(MSF.Rows(rNo).Cells(37).Value) & "," & Val(MSF.Rows(rNo).Cells(38).Value) & ")"
                Dim CmdSaveSal2 As New SqlClient.SqlCommand(StrSql, Conn)
                CmdSaveSal2.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
                CmdSaveSal2.Parameters.AddWithValue("@EssNo", "" & MSF.Rows(rNo).Cells(0).Value)
                CmdSaveSal2.Parameters.AddWithValue("@ename", "" & MSF.Rows(rNo).Cells(1).Value)
                CmdSaveSal2.Parameters.AddWithValue("@Unit", "" & unitVar)
                CmdSaveSal2.Parameters.AddWithValue("@wDays", Val(MSF.Rows(rNo).Cells(3).Value))
                CmdSaveSal2.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()
            End If
        Next
        ' Switching the buttons makes the user save before calculating, because the calculation
        ' reads only what was saved.
        butSaveAttn.Enabled = False
        ButSalCal.Enabled = True
    End Sub
    Sub MsfInit()
        ' The grid is unbound before Rows.Clear, because a DataGridView throws when rows of a
        ' bound grid are cleared.
        MSF.DataSource = Nothing
        MSF.Rows.Clear()
        ' Forty columns and five editable rows are created. The column indexes set up below are
        ' the ones butSaveAttn_Click reads by position, and the first three columns are grey and
        ' frozen so they stay visible while scrolling.
        MSF.ColumnCount = 40
        MSF.RowCount = 5
        With MSF.Columns(0)
            .Width = 70
            .HeaderText = "ESS No"
            .DefaultCellStyle.BackColor = Color.LightGray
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
            ' Width = MinimumWidth collapses this column to its narrowest size, effectively hiding
            ' it without removing its index.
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
    Private Sub ButSalCal_Click(sender As System.Object, e As System.EventArgs) Handles ButSalCal.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Three customer settings are read for the current unit. If no customer row matches, both
        ' flags default to "Y" and NFHCalDaysVar keeps whatever value it held before.
        Dim CustCmd As New SqlClient.SqlCommand("select LWapp,eMail,conPer from customer where custNo=@custNo", Conn)
        CustCmd.Parameters.AddWithValue("@custNo", "" & unitVar)
        Dim DrLp As SqlClient.SqlDataReader
        DrLp = CustCmd.ExecuteReader
        If DrLp.Read = True Then
            PFChVar = DrLp(0)
            NFHAlwChVar = DrLp(1)
            NFHCalDaysVar = Val(DrLp(2))
        Else
            PFChVar = "Y"
            NFHAlwChVar = "Y"
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()

        BMChVar = 0
        ' March sets BMChVar to 1 with a window from 1 October of the previous year to 1 February.
        ' September sets it to 2 with a window from 1 April to 1 August of the same year. For
        ' example, a March date in year Y gives bfDate = 1 Oct Y-1 and btDate = 1 Feb Y. Any other
        ' month sets 0 and hides the label.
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
        ' LWFAmtVar is 20 only when the selected month is December, and 0 otherwise.
        If cmDate.Value.Month = 12 Then
            LWFAmtVar = 20
        Else
            LWFAmtVar = 0
        End If
        PFChVar = "N"
        NoEmpVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Only salNo 3 rows for this unit and month whose wDays + ExwDays + whDays is above zero
        ' are listed, ordered by EssNo. NFHDays is not part of that sum.
        Dim SalCalCmd As New SqlClient.SqlCommand("select EssNo from AttnSal where (wDays+ExwDays+whDays) > 0 and Unit=@Unit " & _
                                           " and aMonth=@aMonth " & _
                                           " and salNo=3" & _
                                           " order by EssNo", Conn)
        SalCalCmd.Parameters.AddWithValue("@Unit", "" & unitVar)
        SalCalCmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DrSalCal As SqlClient.SqlDataReader
        DrSalCal = SalCalCmd.ExecuteReader()
        Do While DrSalCal.Read = True
            ' The count is incremented before storing, so essnoArray is filled from index 1, which
            ' matches Timer1_Tick incrementing rowVar before it reads.
            NoEmpVar = NoEmpVar + 1
            essnoArray(NoEmpVar) = DrSalCal(0)

        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Resetting rowVar to 0 makes the first tick process index 1, and the timer starts only
        ' when at least one employee was found.
        rowVar = 0
        If NoEmpVar > 0 Then
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Combo1_Leave(sender As Object, e As System.EventArgs) Handles Combo1.Leave
        ' This keeps unitVar in step with the combo whenever focus leaves it.
        unitVar = Combo1.Text
    End Sub
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Each tick advances to the next stored employee number, so one employee is processed per
        ' tick and LabelMsg can show progress between ticks.
        rowVar = rowVar + 1
        essNoVar = essnoArray(rowVar)

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim EssCmd As New SqlClient.SqlCommand("select Basic1,HRA1,Conv1,Alw1,LeaveWage1,WashingWage1,BonusAmt1,TravAlw1,TDS1,wDays,exWdays,whDays,washingallowance,DaVda1 from AttnSal where essNo=@essNo and Unit=@Unit " & _
                                           " and aMonth=@aMonth " & _
                                           " and salNo=3", Conn)
        EssCmd.Parameters.AddWithValue("@essNo", "" & essNoVar)
        EssCmd.Parameters.AddWithValue("@Unit", "" & unitVar)
        EssCmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DrEss As SqlClient.SqlDataReader
        DrEss = EssCmd.ExecuteReader()
        ' If no row is found, nothing is computed, but rowVar has still advanced, so the run moves
        ' on to the next employee.
        If DrEss.Read = True Then
            ' BasicVar and BasicVarPF both start from the stored monthly Basic1. CalSalary later
            ' overwrites BasicVar with the pro-rated amount.
            BasicVar = DrEss(0)
            BasicVarPF = DrEss(0)
            ' DaVda1, TravAlw1, TDS1 and the washing amount for WAVar get 0 when null. The other
            ' columns are assigned exactly as read.
            daVdaVar = IIf(IsDBNull(DrEss("DaVda1")), 0, DrEss("DaVda1"))
            HRAVar = DrEss(1)
            ConvVar = DrEss(2)
            AlwVar = DrEss(3)
            LeaveWageVar = DrEss(4)
            WashingWageVar = DrEss(5)
            BonusAmtVar = DrEss(6)
            TravAlwVar = IIf(IsDBNull(DrEss(7)), 0, DrEss(7))
            TDSVar = IIf(IsDBNull(DrEss(8)), 0, DrEss(8))
            wDaysVar = DrEss("wDays")
            exWdaysVar = DrEss("exWDays")
            whDaysVar = DrEss("whDays")
            WAVar = IIf(IsDBNull(DrEss("WashingWage1")), 0, DrEss("WashingWage1"))
            ' These two totals use the stored monthly amounts before pro-rating. ESIRangeVar
            ' differs from tESIVar only by leaving out the leave wage.
            tESIVar = BasicVar + daVdaVar + HRAVar + ConvVar + LeaveWageVar + WashingWageVar + TravAlwVar
            ESIRangeVar = BasicVar + daVdaVar + HRAVar + ConvVar + WashingWageVar + TravAlwVar
            ' Conn02 is used for this delete because DrEss still holds an open reader on Conn.
            If wDaysVar + exWdaysVar + whDaysVar <= 0 Then
                If Conn02.State = ConnectionState.Open Then Conn02.Close()
                Conn02.Open()
                StrSql = "delete from attnsal where essNo=@essNo and Unit=@Unit and aMonth=@aMonth  and salNo=3"
                Dim DelCmd02 As New SqlClient.SqlCommand(StrSql, Conn02)
                DelCmd02.Parameters.AddWithValue("@essNo", "" & essNoVar)
                DelCmd02.Parameters.AddWithValue("@Unit", "" & unitVar)
                DelCmd02.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
                DelCmd02.ExecuteNonQuery()
                If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Else
                CalSalary()
            End If
        End If
        ' After the last stored index the timer stops, and the completion message and allCatVar
        ' reset run only once.
        If rowVar >= NoEmpVar Then
            Timer1.Enabled = False
            LabelMsg.Text = "Completed"
            allCatVar = 0
        End If
    End Sub
    Sub CalSalary()
        CurrentYearVar = cmDate.Value.Year
        ' Every pro-rating below divides by dVar, the value mDays returns for the selected month,
        ' except conveyance, which divides by 26.
        dVar = mDays(cmDate.Value.Month)

        ' For example, a Basic of 13000 with dVar 30 gives OneDayVar 433.33. With 24 wDays,
        ' BasicVar becomes 10400, and a DA of 3000 becomes 2400. Math.Round without a mode rounds
        ' halves to even, so 10400.5 becomes 10400.
        OneDayVar = BasicVar / dVar
        BasicVar = Math.Round(OneDayVar * wDaysVar, 0)
        daVdaVar = daVdaVar / dVar
        daVdaVar = Math.Round(daVdaVar * wDaysVar, 0)

        ' Extra days and week-half days are paid at the one-day basic rate and kept out of
        ' BasicVar. For example, 2 and 4 days at 433.33 give 867 and 1733, so TotAWagesVar is
        ' 2600, which is stored as woAmt.
        IncVar = Math.Round(OneDayVar * exWdaysVar, 0)
        aWagesVar = Math.Round(OneDayVar * whDaysVar, 0)
        TotAWagesVar = IncVar + aWagesVar
        ' Leave wage, washing wage, HRA, conveyance and allowance are pro-rated over all three day
        ' kinds in wDays1Var. Basic, DA and WAVar use wDaysVar only.
        wDays1Var = wDaysVar + exWdaysVar + whDaysVar
        LBAmtVar = 0
        LeaveWageVar = Math.Round(wDays1Var * (LeaveWageVar / dVar), 0)
        WashingWageVar = Math.Round(wDays1Var * (WashingWageVar / dVar), 0)
        HRAVar = HRAVar / dVar
        HRAVar = Math.Round(HRAVar * wDays1Var, 0)
        ' Because conveyance is divided by 26 rather than dVar, it can exceed the stored amount.
        ' For example, 1600 over 30 days gives 1846.
        ConvVar = ConvVar / 26
        ConvVar = Math.Round(ConvVar * wDays1Var, 0)
        AlwVar = AlwVar / dVar
        AlwVar = Math.Round(AlwVar * wDays1Var, 0)
        WAVar = Math.Round(wDaysVar * (WAVar / dVar), 0)
        ' The PF base is Basic, DA, conveyance and WAVar, each already pro-rated, and TravAlwVar as
        ' stored, as in the total. HRA and leave wage are not part of it.
        PFVar = Math.Round((BasicVar + daVdaVar + TravAlwVar + ConvVar + WAVar) * PFempPerVar, 0)
        ' The company PF share uses the same base as the employee share, multiplied by
        ' PFcompPerVar.
        PF1Var = Math.Round((BasicVar + daVdaVar + TravAlwVar + ConvVar + WAVar) * PFcompPerVar, 0)
        ' ESI applies only when this sum is at most 15000. The sum leaves out AlwVar,
        ' WashingWageVar and WAVar, and otherwise both ESI amounts are 0.
        If (BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar) <= 15000 Then

            tAmtVar = (BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar) * ESIempPerVar
            ' Any fractional part rounds up to the next whole unit. For example, a product of
            ' 90.075 gives 91, while exactly 90 stays 90.
            If (tAmtVar - Int(tAmtVar)) > 0 Then
                ESIVar = Int(tAmtVar) + 1
            Else
                ESIVar = Int(tAmtVar)
            End If

            tAmtVar = (BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + LeaveWageVar + TravAlwVar) * ESIcompPerVar
            If (tAmtVar - Int(tAmtVar)) > 0 Then
                ESI1Var = Int(tAmtVar) + 1
            Else
                ESI1Var = Int(tAmtVar)
            End If

        Else
            ESIVar = 0
            ESI1Var = 0
        End If

        ' The gross tVar includes the allowance and washing wage but not WAVar. PT is left at 0,
        ' so the deductions stored below are PF, ESI and TDS.
        tVar = BasicVar + daVdaVar + TotAWagesVar + HRAVar + ConvVar + AlwVar + LeaveWageVar + WashingWageVar + TravAlwVar
        PTVar = 0
        PTVar = 0

        ' The current employee number is shown as progress for each calculated row.
        LabelMsg.Text = essNoVar
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' TotalD is PF + ESI + PT + TDS, and FinalSal is tVar minus that total. For example, a
        ' tVar of 20000 with PF 1200 and TDS 300 gives 18500. TravAlw and tdsAmt are written
        ' unchanged, and LBAmt is always 0.
        StrSql = "update AttnSal set basic=" & BasicVar & ",DaVda=" & daVdaVar & _
                                    ", woAmt=" & TotAWagesVar & _
                                    ",hra=" & HRAVar & _
                                    ", conv=" & ConvVar & _
                                    ",alw=" & AlwVar & _
                                    ",leavewage=" & LeaveWageVar & _
                                    ",washingwage=" & WashingWageVar & _
                                    ", totalE=" & tVar & _
                                    ",pf=" & PFVar & _
                                    ",pfcomp=" & PF1Var & _
                                    ",esi=" & ESIVar & _
                                    ",esicomp=" & ESI1Var & _
                                    ",pt=" & PTVar & _
                                    ", TotalD=" & PFVar + ESIVar + PTVar + TDSVar & _
                                    ", FinalSal=" & tVar - (PFVar + ESIVar + PTVar + TDSVar) & _
                                    ",LBAmt=" & LBAmtVar & _
                                    ",TravAlw=" & TravAlwVar & _
                                    ",tdsAmt=" & TDSVar & _
                                    ",washingallowance=" & WAVar & _
                                    " where unit=@unit and essNo=@essNo" & _
                                    " and aMonth=@aMonth  and salNo=3"
        Dim attnCmd As SqlClient.SqlCommand

        attnCmd = New SqlClient.SqlCommand(StrSql, Conn)
        ' The unit is unitVar, the one the rows were read for.
        attnCmd.Parameters.AddWithValue("@unit", "" & unitVar)
        attnCmd.Parameters.AddWithValue("@essNo", "" & essNoVar)
        attnCmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        attnCmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

End Class
