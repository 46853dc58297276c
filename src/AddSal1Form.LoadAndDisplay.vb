Imports System.Data.SqlClient

Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    Private Sub AddSal1Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        f1Date.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
        f2Date.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
        cmDate.Value = Date.Today
        ' Sets cmDate to the first of the previous month, so a January date rolls back to December
        ' 1 of the prior year.
        If cmDate.Value.Month = 1 Then
            cmDate.Value = New Date(cmDate.Value.Year - 1, 12, 1)
        Else
            cmDate.Value = New Date(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If
        MsfInit()
        ' Closing first keeps Open from failing when the shared connection was left open.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim c1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim reader As SqlDataReader = c1.ExecuteReader()

        While reader.Read
            Combo1.Items.Add(reader.Item(0))
        End While
        ' Closing the connection also ends its open reader, so Conn can be reopened for the area
        ' query.
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Added before the areas so "ALL" heads the list.
        Combo2.Items.Add("ALL")


        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim c2 As New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim reader2 As SqlDataReader = c2.ExecuteReader()

        While reader2.Read
            Combo2.Items.Add(reader2.Item(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        If Combo1.Text = "" Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
            Exit Sub
        End If
        LabelMsg.Text = Combo1.Text

        I = 0
        MsfInit()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim cmdEss As New SqlCommand("select essNo,eName,UNIT from empMain where unit=@unit and active='YES' order by essNo", Conn)
        ' If(unitVar, "") means the parameter always carries a value, even when unitVar is
        ' Nothing.
        cmdEss.Parameters.AddWithValue("@unit", If(unitVar, ""))
        Dim readEss As SqlDataReader = cmdEss.ExecuteReader()
        While readEss.Read
            ' A second connection is needed because readEss still holds Conn open; it is opened
            ' and closed once per employee.
            If Conn02.State = ConnectionState.Open Then Conn02.Close()
            Conn02.Open()

            ' Only the month in cmDate, salary run 2, and rows with positive total days qualify;
            ' only the first match is read.
            Dim cmd As New SqlCommand("select * from AttnSal where essno=@essNo and aMonth=@aMonth and Unit=@unit and  (wDays + exWdays + whDays) > 0  and salNo=2 order by essNo", Conn02)
            cmd.Parameters.AddWithValue("@essNo", readEss(0))
            cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
            cmd.Parameters.AddWithValue("@unit", If(unitVar, ""))
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            If reader.Read Then
                MSF.Rows(I).Cells(0).Value = reader.Item(1).ToString
                MSF.Rows(I).Cells(1).Value = reader.Item(2).ToString
                MSF.Rows(I).Cells(2).Value = reader.Item(3).ToString
                MSF.Rows(I).Cells(3).Value = forCur(reader.Item(4))
                ' Shows extra working days and extra OT working days summed into one column.
                MSF.Rows(I).Cells(4).Value = forCur(reader("exwdays") + reader("exOTwdays"))
                MSF.Rows(I).Cells(5).Value = forCur(reader.Item(6))

                MSF.Rows(I).Cells(6).Value = reader.Item("NFHdays")

                MSF.Rows(I).Cells(7).Value = reader.Item("AdvanceAmt")
                MSF.Rows(I).Cells(8).Value = reader.Item("FineAmt")

                ' Columns 30 to 38 are filled only when a record exists and are left untouched
                ' otherwise.
                MSF.Rows(I).Cells(30).Value = reader.Item("Basic1")
                MSF.Rows(I).Cells(31).Value = reader.Item("DaVda1")
                MSF.Rows(I).Cells(32).Value = reader.Item("hra1")
                MSF.Rows(I).Cells(33).Value = reader.Item("Conv1")

                MSF.Rows(I).Cells(34).Value = reader.Item("Alw1")

                MSF.Rows(I).Cells(35).Value = reader.Item("LeaveWage1")
                MSF.Rows(I).Cells(36).Value = reader.Item("WashingWage1")
                MSF.Rows(I).Cells(37).Value = reader.Item("TravAlw1")
                MSF.Rows(I).Cells(38).Value = reader.Item("TDS1")

                I = I + 1
                MSF.Rows.Add()
            Else

                ' With no qualifying record, the row shows the employee's identity from empMain,
                ' and NFH comes from TxtNFH, where Val turns non-numeric text into 0.
                MSF.Rows(I).Cells(0).Value = readEss(0).ToString
                MSF.Rows(I).Cells(1).Value = readEss(1).ToString
                MSF.Rows(I).Cells(2).Value = readEss(2).ToString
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
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Saving is enabled only after the grid has been filled.
        butSaveAttn.Enabled = True
    End Sub

End Class
