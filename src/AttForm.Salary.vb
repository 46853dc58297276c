' Computes one employee's pro-rated monthly pay and deductions and writes them to that employee's
' AttnSal row (salNo 1) for the selected month. It also fills the grid with a unit's saved salary
' rows plus a totals row, and opens a salary-slip dialog for one employee. CalSalary works
' entirely on form-level fields that must already hold the employee's full monthly component
' amounts and day counts. It overwrites the component fields with earned amounts, in this order:
' pro-ration, then extra-day pay, bonus, PF, ESI and PT. Each query closes and reopens the shared
' Conn first, because opening an already-open SqlConnection throws.
Imports System.Data.SqlClient
Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    Public Sub CalSalary()

        CurrentYearVar = cmDate.Value.Year
        ' The divisor dVar comes from the manual selection only when CheckDaysSel is ticked, and
        ' then it must be at least 20. For example, "26" gives 26, while "15" shows a message,
        ' disables Timer1 and exits before anything is written. Otherwise dVar is the mDays entry
        ' for the month.
        If CheckDaysSel.Checked = True Then
            dVar = Val(ComboDaysSelection.Text)
            If dVar < 20 Then
                MsgBox("Please select the No of days")
                Timer1.Enabled = False
                Exit Sub
            End If
        Else
            dVar = CDbl(mDays(cmDate.Value.Month))
        End If
        ' woVar starts as the full monthly gross. It is later turned into a daily rate times
        ' whDaysVar, before the components below are pro-rated.
        woVar = BasicVar + daVdaVar + HRAVar + AlwVar + ConvVar + TravAlwVar + WashingWageVar + LeaveWageVar
        ' Check2 decides whether leave wage is part of the base used for extra-day pay (adVar).
        If Check2.Checked Then
            adVar = BasicVar + daVdaVar + HRAVar + AlwVar + ConvVar + TravAlwVar + WashingWageVar + LeaveWageVar
        Else
            adVar = BasicVar + daVdaVar + HRAVar + AlwVar + ConvVar + TravAlwVar + WashingWageVar
        End If
        ' NFH pay must use the unscaled monthly amounts, so it is computed before the pro-ration
        ' lines overwrite them. For example, Basic 10000 + DA 2000 over NFHCalDaysVar 26 gives
        ' 461.54, which rounds to 462; times NFHNoVar 2 gives 924. A zero NFHCalDaysVar leaves
        ' NFHVar at 0.
        NFHVar = 0
        If NFHCalDaysVar <> 0 Then
            If NFHAlwChVar = "Y" Then
                NFHVar = Math.Round(((BasicVar + daVdaVar + HRAVar + ConvVar + AlwVar + TravAlwVar + WashingWageVar) / NFHCalDaysVar), 0) * NFHNoVar
            Else
                NFHVar = Math.Round(((BasicVar + daVdaVar) / NFHCalDaysVar), 0) * NFHNoVar
            End If
        End If
        ' Each component is replaced by its earned share, wDaysVar/dVar of the monthly amount. For
        ' example, Basic 13000 with dVar 26 and 20 days gives 10000. Math.Round here rounds exact
        ' halves to the even number. Because the fields are overwritten, calling CalSalary again
        ' without reloading them would scale twice. TravAlwVar keeps the full amount and
        ' TravAlw1Var receives the earned one.
        BasicVar = Math.Round(wDaysVar * (BasicVar / dVar), 0)
        daVdaVar = Math.Round(wDaysVar * (daVdaVar / dVar), 0)
        HRAVar = Math.Round(wDaysVar * (HRAVar / dVar), 0)
        ConvVar = Math.Round(wDaysVar * (ConvVar / dVar), 0)
        AlwVar = Math.Round(wDaysVar * (AlwVar / dVar), 0)
        TravAlw1Var = Math.Round(wDaysVar * (TravAlwVar / dVar), 0)
        LeaveWageVar = Math.Round(wDaysVar * (LeaveWageVar / dVar), 0)
        WashingWageVar = Math.Round(wDaysVar * (WashingWageVar / dVar), 0)

        WAVar = Math.Round(wDaysVar * (WAVar / dVar), 0)


        ' Example: a gross of 26000 over 26 days is 1000 a day, and 4 whDaysVar days give 4000.
        woVar = woVar / dVar
        woVar = Math.Round(whDaysVar * woVar, 0)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        'otcaldays
        Dim Cmd0 As SqlCommand
        Dim Dr0 As SqlDataReader
        ' If the customer row is missing, OTCalDaysVar keeps whatever value it held before. A NULL
        ' otcaldays makes CByte throw.
        Cmd0 = New SqlCommand("select otcaldays from customer where custno=@unit", Conn)
        Cmd0.Parameters.AddWithValue("@unit", unitVar & "")
        Dr0 = Cmd0.ExecuteReader()
        If Dr0.Read Then
            OTCalDaysVar = CByte(Dr0(0))
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Sets the daily rate for extra days. It uses the unit's OT calendar days when these are
        ' positive, else dVar. For example, 26000 / 26 = 1000, so 3 exWdaysVar days give adVar
        ' 3000 and 2 exOTwdaysVar days give adOTamtVar 2000.
        If OTCalDaysVar > 0 Then
            adVar = adVar / OTCalDaysVar
        Else
            adVar = adVar / dVar
        End If
        adOTamtVar = Math.Round(exOTwdaysVar * adVar, 0)
        adVar = Math.Round(exWdaysVar * adVar, 0)
        ' These values stay in fields and are not part of the update below.
        IncVar = Math.Round(OneDayVar * exWdaysVar, 0)
        aWagesVar = Math.Round(OneDayVar * whDaysVar, 0)
        TotAWagesVar = IncVar + aWagesVar
        wDays1Var = wDaysVar + exWdaysVar + whDaysVar
        BMAmtVar = 0

        ' The bonus is pro-rated like the other components. When BMChVar is positive, the stored
        ' LBAmt sum for bfDate..btDate plus this month's amount becomes BonusPaidAmt. A NULL sum,
        ' as when there are no rows, counts as 0.
        LBAmtVar = Math.Round(wDaysVar * (BonusAmtVar / dVar), 0)
        If BMChVar > 0 Then
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim Cmd01 As SqlCommand
            Dim Dr01 As SqlDataReader
            Dim UsqlString01 As String = "select sum(LBAmt) from AttnSal where  essno=@essNo and Unit=@unit and (aMonth >=@fromMonth and aMonth <=@toMonth) and salno=1"
            Cmd01 = New SqlCommand(UsqlString01, Conn)
            Cmd01.Parameters.AddWithValue("@essNo", essNoVar & "")
            Cmd01.Parameters.AddWithValue("@unit", unitVar & "")
            Cmd01.Parameters.AddWithValue("@fromMonth", DateFormat(bfDate))
            Cmd01.Parameters.AddWithValue("@toMonth", DateFormat(btDate))
            Dr01 = Cmd01.ExecuteReader()
            If Dr01.Read Then

                BMAmtVar = CDbl(IIf(IsDBNull(Dr01(0)), 0, Dr01(0)))
                BMAmtVar = BMAmtVar + LBAmtVar
            End If
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If

        ' PF is zero when BasicVarPF is at least 85000. The rates multiply the earned amounts
        ' directly, so a rate of 0.12 on Basic 10000 + DA 2000 gives 1440. OFFICE employees use
        ' only Basic + DA. Others add travel, conveyance and WAVar, and also leave wage when
        ' PFChVar is "Y".
        If BasicVarPF >= 85000 Then
            PFVar = 0
            PF1Var = 0
        Else
            If EmpUnitVar = "OFFICE" Then
                PFVar = Math.Round((BasicVar + daVdaVar) * PFempPerVar, 0)
                PF1Var = Math.Round((BasicVar + daVdaVar) * PFcompPerVar, 0)
            Else
                If PFChVar = "Y" Then
                    PFVar = Math.Round((BasicVar + daVdaVar + LeaveWageVar + TravAlw1Var + ConvVar + WAVar) * PFempPerVar, 0)
                    PF1Var = Math.Round((BasicVar + daVdaVar + LeaveWageVar + TravAlw1Var + ConvVar + WAVar) * PFcompPerVar, 0)
                Else
                    PFVar = Math.Round((BasicVar + daVdaVar + TravAlw1Var + ConvVar + WAVar) * PFempPerVar, 0)
                    PF1Var = Math.Round((BasicVar + daVdaVar + TravAlw1Var + ConvVar + WAVar) * PFcompPerVar, 0)
                End If
            End If
        End If
        ' This total is the ESI base, and it excludes the bonus and WAVar. ESI rounds up only when
        ' the fraction is strictly above 0.5. For example, 92.5875 becomes 93, but 92.5 becomes
        ' 92. Both ESI shares are zero when ESIRangeVar exceeds 21000.
        tAmtVar = BasicVar + daVdaVar + HRAVar + ConvVar + AlwVar + LeaveWageVar + WashingWageVar + woVar + adVar + TravAlw1Var + NFHVar
        If ESIRangeVar <= 21000 Then
            ESIVar = tAmtVar * ESIempPerVar
            If ESIVar - Int(ESIVar) > 0.5 Then
                ESIVar = Int(ESIVar) + 1
            Else
                ESIVar = Int(ESIVar)
            End If
            ESI1Var = tAmtVar * ESIcompPerVar
            If ESI1Var - Int(ESI1Var) > 0.5 Then
                ESI1Var = Int(ESI1Var) + 1
            Else
                ESI1Var = Int(ESI1Var)
            End If
        Else
            ESIVar = 0
            ESI1Var = 0
        End If
        ' Bonus paid and WAVar are added only after ESI. They count toward the PT test and
        ' FinalSal but never toward ESI.
        tAmtVar = tAmtVar + BMAmtVar + WAVar


        PTVar = 0
        ' PT is a flat 200 once total earnings reach 15000, and otherwise 0.
        If tAmtVar >= 15000 Then
            PTVar = 200
        End If

        ' TDS, insurance, advance, fine and LWF amounts are taken as already set on the form.
        TotDedVar = PFVar + ESIVar + PTVar + TDSVar + InsAmtVar + AdvanceAmtVar + FineAmtVar + LWFAmtVar
        LabelMsg.Text = essNoVar
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' The amounts are concatenated into the SQL text while the key columns go in as
        ' parameters. FinalSal is earnings minus deductions. TravAlw stores the full allowance and
        ' TravAlw1 the earned one, and DaVda1 is reset to 0. Only an existing row is updated; with
        ' no matching row nothing is written.
        StrSql = "update AttnSal set basic=" & BasicVar & ", davda=" & daVdaVar & ",hra=" & HRAVar & ", conv=" & ConvVar & ",alw=" & AlwVar & ",leavewage=" & LeaveWageVar & ",washingwage=" & WashingWageVar & ",woAmt=" & woVar & ",adAmt=" & adVar & ", totalE=" & tAmtVar & ",pf=" & PFVar & ",pfcomp=" & PF1Var & ",esi=" & ESIVar & ",esicomp=" & ESI1Var & ",pt=" & PTVar & ", TotalD=" & TotDedVar & ", FinalSal=" & tAmtVar - TotDedVar & ",LBAmt=" & LBAmtVar & ",TravAlw=" & TravAlwVar & ",TravAlw1=" & TravAlw1Var & ",tdsAmt=" & TDSVar & " ,NFHAmt=" & NFHVar & ",insAmt=" & InsAmtVar & ",BonusPaidAmt=" & BMAmtVar & ",adOtAmt=" & adOTamtVar & ",washingallowance=" & WAVar & ",lwfamt=" & LWFAmtVar & ",DaVda1=0  where unit=@unit and essNo=@essNo and aMonth=@aMonth  and salNo=1"

        Dim Cmd As SqlCommand
        Cmd = New SqlCommand(StrSql, Conn)
        Cmd.Parameters.AddWithValue("@unit", unitVar & "")
        Cmd.Parameters.AddWithValue("@essNo", essNoVar & "")
        Cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Cmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub butUnitDis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitDis.Click
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If

        MsfInit()
        MsfInit1()
        ' The grid now holds salary rows, which Save Attn must not write back as attendance.
        butSaveAttn.Enabled = False
        I = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim UsqlString As String = "select * from AttnSal where Unit=@unit and aMonth=@aMonth  and salNo=1 order by essNo"

        Cmd1p = New SqlCommand(UsqlString, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", unitVar & "")
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR1p = Cmd1p.ExecuteReader()

        While DR1p.Read
            ' Ordinals 1, 2, 4, 5 and 6 depend on the column order of AttnSal, unlike the named
            ' reads below.
            MSF.Rows(I).Cells(0).Value = DR1p(1)
            MSF.Rows(I).Cells(1).Value = DR1p(2)

            MSF.Rows(I).Cells(3).Value = forCur(DR1p(4))
            MSF.Rows(I).Cells(4).Value = forCur(DR1p(5))
            MSF.Rows(I).Cells(5).Value = forCur(DR1p(6))
            ' A second connection is needed because DR1p keeps Conn busy while it is open. Conn02
            ' is reopened for every employee.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Dim Cmd2a As SqlCommand
            Dim DR2a As SqlDataReader
            Dim UsqlString2a As String = "select eDes,basic from empmain where essno=@essNo and unit=@unit"
            Cmd2a = New SqlCommand(UsqlString2a, Conn02)
            Cmd2a.Parameters.AddWithValue("@essNo", DR1p("EssNo") & "")
            Cmd2a.Parameters.AddWithValue("@unit", unitVar & "")
            DR2a = Cmd2a.ExecuteReader()
            If DR2a.Read Then
                MSF.Rows(I).Cells(2).Value = DR2a("eDes") & ""
                ' Column 10 shows the master basic from empmain, while column 11 shows the earned
                ' basic saved in AttnSal.
                MSF.Rows(I).Cells(10).Value = forCur(IIf(IsDBNull(DR2a(1)), 0, DR2a(1)))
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

            I = I + 1
            MSF.Rows.Add(1)
        End While

        '----------------------------total--------------------------
        K = 3
        ' For each column from 3 to 28, rows 0..I are summed, including the trailing blank row. J
        ' ends at I+1, which is where the "Total" row is written. For example, with 3 employees,
        ' rows 0-3 are summed into row 4, so the grid must hold at least I+2 rows.
        Dim Tot As Double
        For K = 3 To 28
            Tot = 0
            J = 0
            While (J <= I)
                Tot = Tot + Val(MSF.Rows(J).Cells(K).Value)
                J = J + 1
            End While
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = forCur(Tot)
        Next

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub

    Private Sub butSalSlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSalSlip.Click
        n1Var = 0 : n2Var = 0
        ' The address comes from the customer row whose custNo equals the selected unit text.
        ' AddVar stays empty when there is no row.
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"

        rnoVar = 0
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd = New SqlCommand(StrSql, Conn)
        Cmd.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dr = Cmd.ExecuteReader()
        AddVar = ""

        If Dr.Read Then
            AddVar = Dr(1) & " " & Dr(2) & " " & Dr(3) & " " & Dr(4) & " " & Dr(5)

        End If
        Conn.Close()
        rnoVar = 0
        ' rnoVar holds the number of employees in the unit with a saved salary row for the month.
        ' A NULL count is treated as 0.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@aMonth  and B.salNo=1"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As SqlCommand
        Dim DR1 As SqlDataReader
        Cmd1 = New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR1 = Cmd1.ExecuteReader()
        If DR1.Read Then
            rnoVar = CInt(IIf(IsDBNull(DR1(0)), 0, DR1(0)))
        End If
        Conn.Close()

        ' Overtime extra-day pay is folded into earnings here, and ESI at the employee rate is
        ' added on it. The rate is inserted into the SQL as a literal. For example, adOtAmt 2000
        ' at 0.0075 raises ESI by 15 and F1 by 1985. OtHours counts 4 hours per extra day.
        StrSql = "select A.essNo essNo1,A.eName as eName1,A.eDes as eDes1,A.NewPFNo as UANNo, A.Basic as basic2,A.DAVDA as DAVDa2, A.HRA as HRA2,A.Conv as conv2,A.Alw as alw2,A.LeaveWage as leavewage2,A.washingallowance as washingallowance1,  B.BonusAmt1 as BonusVar,(A.Basic+A.DAVDA+A.HRA+A.Conv+A.Alw + A.WashingWage + A.TravAlw  ) as aTotal,B.TravAlw as TravAlw1,B.TravAlw1 as TravAlw2,A.WashingWage as WashingWageB1,A.TravAlw as travalwB1,A.EsiNo as esiNO2,A.PFNo as pfNO2,A.hdfcNo as hdfcNo2,(B.wDays) as wDays1,B.Basic as basic1,B.davda as davda1,B.HRA as HRA1,B.Conv as Conv1,b.woAmt as woAmt1,B.Alw as alw1,(B.leavewage) as leavewage1,B.NFHAmt as NFH1,(b.WashingWage ) as MedAll1,+ b.washingallowance as WashingWage1, B.BonusPaidAmt as BonusPaidVar, (B.adAmt + B.adOtAmt) as adamt1,(B.adOtAmt+B.TotalE) as TotalE,B.Pf as pf1,(B.ESI + B.adOtAmt* " & ESIempPerVar & ") as esi1,B.PT as pt1,B.TDSAmt as TDS1,(B.TotalD + B.adOtAmt* " & ESIempPerVar & ") as D1,"
        StrSql = StrSql & "(B.FinalSal + B.adotAmt - (B.adOtAmt* " & ESIempPerVar & ")) as F1,((ExwDays+ExOtwDays) * 4) as OtHours,B.insAmt as InsAmt1,B.AdvanceAmt,B.FineAmt,b.LWFAmt,a.fName as fName1,A.Gender as Gender1 from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and A.Unit=@unit and B.Unit=@unit and B.aMonth=@aMonth and A.Essno=@essNo  and B.salNo=1"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()


        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Cmd1p.Parameters.AddWithValue("@essNo", UCase(Text1.Text))
        DR1p = Cmd1p.ExecuteReader()
        ' The employee number is upper-cased before matching. DR1p stays open on Conn while the
        ' modal dialog runs, and Conn is closed only after the dialog returns. With no matching
        ' row, no dialog is shown.
        If DR1p.HasRows Then

            PP2.ShowDialog()
        End If
        Conn.Close()

    End Sub
End Class
