' Sets up a form that lists active employees of a unit with their attendance and salary figures
' for one month. On load, the date pickers get default values and two combo boxes are filled from
' the Customer table. Clicking the details button rebuilds the grid MSF row by row. For each
' employee from empMain it looks up one matching AttnSal record; if there is none, it writes a row
' with blank defaults. Conn and Conn02 are shared connections that each block closes before it
' opens them again.
Imports System.Data.SqlClient
Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form


    Private Sub AddSal2Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both range pickers start on the first day of the current month.
        f1Date.Value = New DateTime(Date.Today.Year, Date.Today.Month, 1)
        f2Date.Value = New DateTime(Date.Today.Year, Date.Today.Month, 1)

        cmDate.Value = Date.Today

        ' cmDate moves to the first of the previous month. January is handled on its own because
        ' Month - 1 would be zero there, so January of year Y becomes December 1 of Y-1.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New DateTime(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New DateTime(cmDate.Value.Year, cmDate.Value.Month - 1, 1)

        End If

        Call MsfInit()

        Dim Cmd01, Cmd02 As SqlCommand
        Dim DR01, DR02 As SqlDataReader

        ' Closing first keeps Open from failing when the shared connection was left open.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd01 = New SqlCommand("select custNo from Customer order by custNo", Conn)
        DR01 = Cmd01.ExecuteReader
        Do While DR01.Read
            Combo1.Items.Add(DR01(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()


        ' ALL is added before the query so it stays at index 0, ahead of the sorted areas.
        Combo2.Items.Add("ALL")
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd02 = New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        DR02 = Cmd02.ExecuteReader
        Do While DR02.Read
            Combo2.Items.Add(DR02(0))
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        Dim Cmd01 As SqlCommand
        Dim DR01 As SqlDataReader
        Dim cmd04 As SqlCommand

        Dim DR04 As SqlDataReader

        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()

            Exit Sub
        End If
        LabelMsg.Text = Combo1.Text

        I = 0
        Call MsfInit()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd01 = New SqlCommand("select essNo,eName,UNIT from empMain where unit=@unit and active='YES' order by essNo", Conn)
        ' The filter uses unitVar rather than Combo1. If unitVar is Nothing, it becomes an empty
        ' string.
        Cmd01.Parameters.AddWithValue("@unit", If(unitVar, ""))
        DR01 = Cmd01.ExecuteReader
        Do While DR01.Read


            ' A second connection is needed because Conn still holds DR01 open. Closing Conn02 at
            ' the end of each pass also ends DR04.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()

            ' Only records for the cmDate month with salNo 3 and a positive total of worked days
            ' qualify. The first one read fills the row.
            cmd04 = New SqlCommand("select * from AttnSal where essno=@essno and aMonth=@aMonth and Unit=@unit and  (wDays + exWdays + whDays) > 0  and salNo=3 order by essNo", Conn02)
            cmd04.Parameters.AddWithValue("@essno", DR01(0))
            cmd04.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
            cmd04.Parameters.AddWithValue("@unit", If(unitVar, ""))
            DR04 = cmd04.ExecuteReader


            If DR04.Read Then
                MSF.Rows(I).Cells(0).Value = DR04(1).ToString
                MSF.Rows(I).Cells(1).Value = DR04(2).ToString
                MSF.Rows(I).Cells(2).Value = DR04(3).ToString
                MSF.Rows(I).Cells(3).Value = forCur(DR04(4))
                ' The two extra-day fields are added together before formatting.
                MSF.Rows(I).Cells(4).Value = forCur(DR04("exwdays") + DR04("exOTwdays"))
                MSF.Rows(I).Cells(5).Value = forCur(DR04(6))
                MSF.Rows(I).Cells(6).Value = DR04("NFHdays")
                MSF.Rows(I).Cells(7).Value = DR04("AdvanceAmt")
                MSF.Rows(I).Cells(8).Value = DR04("FineAmt")

                ' Columns 30 to 38 are filled only when an AttnSal record exists.
                MSF.Rows(I).Cells(30).Value = DR04("Basic1")
                MSF.Rows(I).Cells(31).Value = DR04("DaVda1")
                MSF.Rows(I).Cells(32).Value = DR04("hra1")
                MSF.Rows(I).Cells(33).Value = DR04("Conv1")
                MSF.Rows(I).Cells(34).Value = DR04("Alw1")
                MSF.Rows(I).Cells(35).Value = DR04("LeaveWage1")
                MSF.Rows(I).Cells(36).Value = DR04("WashingWage1")
                MSF.Rows(I).Cells(37).Value = DR04("TravAlw1")
                MSF.Rows(I).Cells(38).Value = DR04("TDS1")
                I = I + 1
                MSF.Rows.Add()
            Else
                ' With no record, the row takes its identity fields from empMain and its NFH days
                ' from TxtNFH. Val gives 0 for text that is not numeric, and the other cells stay
                ' blank.
                MSF.Rows(I).Cells(0).Value = DR01(0).ToString
                MSF.Rows(I).Cells(1).Value = DR01(1).ToString
                MSF.Rows(I).Cells(2).Value = DR01(2).ToString
                MSF.Rows(I).Cells(3).Value = ""
                MSF.Rows(I).Cells(4).Value = ""
                MSF.Rows(I).Cells(5).Value = ""
                MSF.Rows(I).Cells(6).Value = Val(TxtNFH.Text)
                MSF.Rows(I).Cells(7).Value = ""
                MSF.Rows(I).Cells(8).Value = ""
                I = I + 1
                MSF.Rows.Add()
            End If
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Saving is enabled only after the grid has been rebuilt.
        butSaveAttn.Enabled = True


    End Sub


End Class
