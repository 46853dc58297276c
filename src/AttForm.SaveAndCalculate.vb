' Attendance entered in the MSF grid is saved for a unit and month, and salaries are then computed
' one employee at a time. butSaveAttn_Click replaces the unit's salNo=1 AttnSal rows and its
' DetailAttTab rows for the month from the grid, then enables ButSalCal. ButSalCal_Click loads
' per-customer settings, sets bonus-month and LWF values, collects the qualifying employee numbers
' into essnoArray and starts Timer1. Each Timer1_Tick loads one employee's master and attendance
' and calls CalSalary, sharing state through form-level fields such as rowVar, NoEmpVar and
' unitVar. Conn and Conn02 are shared connections that each step closes, reopens and closes around
' its own commands.
Imports System.Data.SqlClient
Partial Public Class AttForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Saving starts by deleting every existing row for this unit and month in both tables, so
    ''' saving twice does not duplicate rows. Only grid rows that produce positive days are written
    ''' back, so a row cleared in the grid disappears from the month.
    ''' </summary>
    Private Sub butSaveAttn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSaveAttn.Click
        unitVar = Combo1.Text
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "Delete from AttnSal where Unit=@Unit and aMonth=@aMonth and salNo=1"
        Dim cmdDelAtt As New SqlCommand(StrSql, Conn)
        cmdDelAtt.Parameters.AddWithValue("@Unit", unitVar)
        cmdDelAtt.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        cmdDelAtt.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "Delete from DetailAttTab where Unit=@Unit and aMonth=@aMonth"
        Dim cmdDeldetailAtt As New SqlCommand(StrSql, Conn)
        cmdDeldetailAtt.Parameters.AddWithValue("@Unit", unitVar)
        cmdDeldetailAtt.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        cmdDeldetailAtt.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()

        Dim totalDays As Double
        For rNo = 0 To MSF.RowCount - 1
            ' A blank or missing Days cell counts as zero. Val turns non-numeric text into 0 and
            ' reads only a leading number, so "12x" becomes 12.
            If IsNothing(MSF.Rows(rNo).Cells(3).Value) Or MSF.Rows(rNo).Cells(3).Value = "" Then
                wDaysVar = 0
            Else
                wDaysVar = Val(MSF.Rows(rNo).Cells(3).Value)
            End If
            If IsNothing(MSF.Rows(rNo).Cells(5).Value) Or MSF.Rows(rNo).Cells(5).Value = "" Then
                whDaysVar = 0
            Else
                whDaysVar = Val(MSF.Rows(rNo).Cells(5).Value)
            End If
            ' Both extra-day values are reset on every row so a previous row's split cannot carry
            ' over.
            exOTwdaysVar = 0
            exWdaysVar = 0
            ' The first 4 extra days go to ExwDays and the rest to exOtwdays. For example, ExDays
            ' 6 gives exWdaysVar 4 and exOTwdaysVar 2, while ExDays 3 gives 3 and 0.
            If Val(MSF.Rows(rNo).Cells(4).Value) > 4 Then
                exOTwdaysVar = Val(MSF.Rows(rNo).Cells(4).Value) - 4
                exWdaysVar = 4
            Else
                exWdaysVar = Val(MSF.Rows(rNo).Cells(4).Value)
            End If
            ' WHalf is added to the total here but subtracted in the DetailAttTab insert below.
            ' For example, Days 20, ExDays 2 and WHalf 1 gives a total of 23, while DetailAttTab
            ' gets 19.
            totalDays = wDaysVar + exWdaysVar + whDaysVar
            If totalDays > 0 Then
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' The day counts, NFH, advance and fine values are written as numbers built by
                ' Val, so empty cells store 0. Only the text fields are passed as parameters, and
                ' salNo is always 1.
                StrSql = "insert into AttnSal(aMonth,EssNo,ename,Unit,wDays,ExwDays,whDays,NFHDays,salNo,exOtwdays,AdvanceAmt,FineAmt) values(@aMonth,@EssNo,@ename,@Unit," & wDaysVar & "," & exWdaysVar & "," & whDaysVar & "," & Val(MSF.Rows(rNo).Cells(6).Value) & ",1," & exOTwdaysVar & "," & Val(MSF.Rows(rNo).Cells(7).Value) & "," & Val(MSF.Rows(rNo).Cells(8).Value) & ")"
                Dim cmdIn As New SqlCommand(StrSql, Conn)
                cmdIn.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
                cmdIn.Parameters.AddWithValue("@EssNo", Convert.ToString(MSF.Rows(rNo).Cells(0).Value))
                cmdIn.Parameters.AddWithValue("@ename", Convert.ToString(MSF.Rows(rNo).Cells(1).Value))
                ' The Unit stored comes from grid column 2, but the delete above and the reads in
                ' ButSalCal_Click match on unitVar from Combo1. The two must agree or the saved
                ' rows will not be found.
                cmdIn.Parameters.AddWithValue("@Unit", Convert.ToString(MSF.Rows(rNo).Cells(2).Value))
                cmdIn.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()

                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                StrSql = "insert into DetailAttTab(aMonth,EssNo,ename,Unit,wDays) values(@aMonth,@EssNo,@ename,@Unit," & Val(MSF.Rows(rNo).Cells(3).Value) - Val(MSF.Rows(rNo).Cells(5).Value) & ")"
                Dim cmdInDetailAtt As New SqlCommand(StrSql, Conn)
                cmdInDetailAtt.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
                cmdInDetailAtt.Parameters.AddWithValue("@EssNo", Convert.ToString(MSF.Rows(rNo).Cells(0).Value))
                cmdInDetailAtt.Parameters.AddWithValue("@ename", Convert.ToString(MSF.Rows(rNo).Cells(1).Value))
                cmdInDetailAtt.Parameters.AddWithValue("@Unit", Convert.ToString(MSF.Rows(rNo).Cells(2).Value))
                cmdInDetailAtt.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()
            End If

        Next
        ' Salary calculation is enabled only after a save, because ButSalCal_Click reads employees
        ' from the AttnSal rows written here.
        butSaveAttn.Enabled = False
        ButSalCal.Enabled = True

    End Sub

    ''' <summary>
    ''' The grid is rebuilt as 30 empty columns and 5 rows. The first three columns are frozen and
    ''' grey so they stay visible while scrolling, and columns 3 to 8 match the cell indexes read by
    ''' butSaveAttn_Click.
    ''' </summary>
    Sub MsfInit()
        MSF.DataSource = Nothing
        MSF.Rows.Clear()
        MSF.ColumnCount = 30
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

    End Sub
    ''' <summary>
    ''' The same grid is reshaped for salary output. It relies on MsfInit having already created 30
    ''' columns, because it addresses columns 7 through 28. Columns 7 and 8, the advance and fine
    ''' inputs, are shrunk to minimum width and lose their headers, and column 29 is left as it was.
    ''' </summary>
    Sub MsfInit1()
        With MSF.Columns(7)
            .Width = .MinimumWidth
            .HeaderText = ""
        End With

        With MSF.Columns(8)
            .Width = .MinimumWidth
            .HeaderText = ""
        End With
        With MSF.Columns(9)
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

    End Sub

    Private Sub ButSalCal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSalCal.Click
        ' Employee numbers from an earlier run are wiped first. The list below fills entries 1 to
        ' NoEmpVar and leaves index 0 unused.
        Array.Clear(essnoArray, 0, essnoArray.Length)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmdRead As New SqlCommand("select LWapp,eMail,conPer from customer where custNo=@custNo", Conn)
        ' The customer lookup uses unitVar as custNo, so the unit code also serves as the customer
        ' key.
        cmdRead.Parameters.AddWithValue("@custNo", unitVar)
        Dim srRead As SqlDataReader
        srRead = cmdRead.ExecuteReader()
        If srRead.Read Then
            PFChVar = srRead(0)
            NFHAlwChVar = srRead(1)
            ' If no customer row is found, NFHAlwChVar falls back to "Y" and NFHCalDaysVar keeps
            ' whatever value it already had.
            NFHCalDaysVar = Val(srRead(2))
        Else
            PFChVar = "Y"
            NFHAlwChVar = "Y"
        End If

        If Conn.State = ConnectionState.Open Then Conn.Close()
        BMChVar = 0
        ' March and September are bonus months. For a March run in year Y, the range is 1 October
        ' of Y-1 to 1 February of Y. For September it is 1 April to 1 August of the same year.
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

        ' The LWF amount of 20 applies only to December runs and is 0 in every other month.
        If cmDate.Value.Month = 12 Then
            LWFAmtVar = 20
        Else
            LWFAmtVar = 0
        End If
        PFChVar = "N"
        NoEmpVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Employees are taken in EssNo order, so Timer1_Tick processes them in the same order.
        Dim cmdReadEss As New SqlCommand("select EssNo from AttnSal where (wDays+ExwDays+whDays) > 0 and Unit=@Unit " & " and aMonth=@aMonth " & " and salNo=1" & " order by EssNo", Conn)
        cmdReadEss.Parameters.AddWithValue("@Unit", unitVar)
        cmdReadEss.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim srRead1 As SqlDataReader
        srRead1 = cmdReadEss.ExecuteReader()
        Do While srRead1.Read
            NoEmpVar = NoEmpVar + 1
            essnoArray(NoEmpVar) = srRead1(0)
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' rowVar is the one-based cursor into essnoArray that Timer1_Tick advances. The timer is
        ' started only when at least one employee qualified, so a unit with no attendance never
        ' triggers a tick.
        rowVar = 0
        If NoEmpVar > 0 Then
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo refreshes unitVar. The save button also re-reads Combo1.Text, so the unit
    ''' used for saving matches what is shown at that moment.
    ''' </summary>
    Private Sub Combo1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.Leave
        unitVar = Combo1.Text
    End Sub

    ''' <summary>
    ''' Each tick handles exactly one employee from essnoArray. If the employee has no EmpMain row
    ''' for this unit, nothing is calculated, but rowVar still advances so the run keeps moving.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        rowVar = rowVar + 1
        essNoVar = essnoArray(rowVar)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmdReadMast As New SqlCommand("select Basic,HRA,Conv,Alw,LeaveWage,WashingWage,BonusAmt,TravAlw,TDS,Unit,daVda,InsAmt,washingallowance from EmpMain where essNo=@essNo and Unit=@Unit", Conn)
        cmdReadMast.Parameters.AddWithValue("@essNo", essNoVar)
        cmdReadMast.Parameters.AddWithValue("@Unit", unitVar)
        Dim srReadMast As SqlDataReader
        ' The master reader stays open on Conn, so the attendance query below uses Conn02. A
        ' SqlConnection normally cannot run a second command while a reader is open on it. Conn is
        ' closed again by the next open at the top of the following tick.
        srReadMast = cmdReadMast.ExecuteReader()
        If srReadMast.Read Then
            EmpUnitVar = srReadMast("Unit")
            BasicVar = srReadMast(0)
            BasicVarPF = srReadMast(0)
            HRAVar = srReadMast(1)
            ConvVar = srReadMast(2)
            AlwVar = srReadMast(3)
            LeaveWageVar = srReadMast(4)
            WashingWageVar = srReadMast(5)
            BonusAmtVar = srReadMast(6)


            ' Only these fields and the ones below are checked for DBNull and defaulted to 0. The
            ' earlier columns, Basic through BonusAmt, are assigned directly.
            InsAmtVar = IIf(IsDBNull(srReadMast("insAmt")), 0, srReadMast("insAmt"))
            WAVar = IIf(IsDBNull(srReadMast("washingallowance")), 0, srReadMast("washingallowance"))
            If IsDBNull(srReadMast("unit")) Then
                UnitVar1 = ""
            Else
                UnitVar1 = srReadMast("unit")
            End If
            TravAlwVar = IIf(IsDBNull(srReadMast(7)), 0, srReadMast(7))
            TDSVar = IIf(IsDBNull(srReadMast(8)), 0, srReadMast(8))
            daVdaVar = IIf(IsDBNull(srReadMast("davda")), 0, srReadMast("davda"))
            ' The two ESI bases differ only by LeaveWageVar. tESIVar includes leave wage and
            ' ESIRangeVar leaves it out.
            tESIVar = BasicVar + daVdaVar + HRAVar + ConvVar + AlwVar + LeaveWageVar + WashingWageVar + TravAlwVar
            ESIRangeVar = BasicVar + daVdaVar + HRAVar + ConvVar + AlwVar + WashingWageVar + TravAlwVar

            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()
            Dim cmdReadAttnExist As New SqlCommand("select wDays,exWdays,whDays,NFHdays,exotwdays,AdvanceAmt,FineAmt " & " from AttnSal where essNo=@essNo" & " and Unit=@Unit" & " and aMonth=@aMonth " & " and salNo=1", Conn02)
            cmdReadAttnExist.Parameters.AddWithValue("@essNo", essNoVar)
            cmdReadAttnExist.Parameters.AddWithValue("@Unit", unitVar)
            cmdReadAttnExist.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
            Dim srReadAttnExist As SqlDataReader
            srReadAttnExist = cmdReadAttnExist.ExecuteReader()
            If srReadAttnExist.Read Then
                wDaysVar = srReadAttnExist(0)
                exWdaysVar = srReadAttnExist(1)
                whDaysVar = srReadAttnExist(2)
                NFHNoVar = srReadAttnExist("NFHDays")
                AdvanceAmtVar = srReadAttnExist("AdvanceAmt")
                FineAmtVar = srReadAttnExist("FineAmt")
                exOTwdaysVar = srReadAttnExist("exotwDays")
                ' An attendance row whose day total is no longer positive is removed instead of
                ' being paid. Otherwise CalSalary runs using the fields loaded above for this
                ' employee.
                If wDaysVar + exWdaysVar + whDaysVar <= 0 Then
                    If Conn02.State = ConnectionState.Open Then Conn02.Close()
                    Conn02.Open()
                    StrSql = "delete from attnsal where essNo=@essNo" & " and Unit=@Unit" & " and aMonth=@aMonth " & " and salNo=1"
                    Dim cmdDelAttn As New SqlCommand(StrSql, Conn02)
                    cmdDelAttn.Parameters.AddWithValue("@essNo", essNoVar)
                    cmdDelAttn.Parameters.AddWithValue("@Unit", unitVar)
                    cmdDelAttn.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
                    cmdDelAttn.ExecuteNonQuery()
                    If Conn02.State = ConnectionState.Open Then Conn02.Close()
                Else
                    Call CalSalary()
                End If
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
        End If
        ' When the cursor reaches the number of collected employees, the timer stops and the run
        ' is marked completed.
        If rowVar >= NoEmpVar Then
            Timer1.Enabled = False
            LabelMsg.Text = "Completed"
            allCatVar = 0

        End If


    End Sub

End Class
