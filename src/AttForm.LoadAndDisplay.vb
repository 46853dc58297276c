' Fills an attendance form from SQL Server. On load, it sets the month picker to the first day of
' the previous month, resets the grid through MsfInit, and fills Combo1 with customer numbers and
' Combo2 with "ALL" plus the distinct areas. The display button lists each active employee of
' unitVar in essNo order. For each one it looks up the AttnSal row for the chosen month on Conn02
' while Conn's reader stays open, writes one grid row per employee, and then enables saving.
Imports System.Data.SqlClient

Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    Private Sub AttForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmDate.Value = Date.Today
        ' January rolls back to month 12 of the previous year, because Month - 1 would give 0 and
        ' the DateTime constructor would throw.
        If (cmDate.Value.Month = 1) Then
            Me.cmDate.Value = New DateTime(cmDate.Value.Year - 1, 12, 1)
        Else
            Me.cmDate.Value = New DateTime(cmDate.Value.Year, cmDate.Value.Month - 1, 1)
        End If

        Call MsfInit()

        ' Conn is shared by the form, so it is closed first to keep Open from failing on a
        ' connection that is already open.
        If (Conn.State = ConnectionState.Open) Then
            Conn.Close()
        End If
        Conn.Open()
        Dim cmd As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim RS As SqlDataReader = cmd.ExecuteReader
        Do While RS.Read
            Combo1.Items.Add(RS(0))
        Loop

        If (Conn.State = ConnectionState.Open) Then
            Conn.Close()
        End If

        ' "ALL" is added before the query so it sits above the sorted area list.
        Combo2.Items.Add("ALL")

        If (Conn.State = ConnectionState.Open) Then
            Conn.Close()
        End If

        Conn.Open()

        Dim cmd1 As New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim RS1 As SqlDataReader = cmd1.ExecuteReader

        Do While RS1.Read
            Combo2.Items.Add(RS1(0))
        Loop

        If (Conn.State = ConnectionState.Open) Then
            Conn.Close()
        End If

    End Sub

    '06-Apr-2013 To display the constant regular details
    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click

        Dim cmd As SqlCommand
        Dim RS As SqlDataReader
        Dim cmd1 As SqlCommand
        Dim RS1 As SqlDataReader

        ' The employee query below filters on unitVar; Combo1.Text is only shown in LabelMsg.
        If (Combo1.Text = "") Then
            MsgBox("Please select the Unit Name ")
            Combo1.Focus()
        Else
            LabelMsg.Text = Combo1.Text
            I = 0
            Call MsfInit()

            If (Conn.State = ConnectionState.Open) Then
                Conn.Close()
            End If

            Conn.Open()

            cmd = New SqlCommand("select essNo,eName,UNIT from empMain where unit=@unit and active='YES' order by essNo", Conn)
            cmd.Parameters.AddWithValue("@unit", If(unitVar, ""))
            RS = cmd.ExecuteReader

            Do While RS.Read
                ' A second connection is needed because Conn is still busy with RS's open reader;
                ' Conn02 is reopened for each employee.
                If (Conn02.State = ConnectionState.Open) Then
                    Conn02.Close()
                End If
                Conn02.Open()
                ' A pay row counts only when salNo is 1 and the employee worked some days;
                ' otherwise the employee gets a mostly empty row.
                cmd1 = New SqlCommand("select * from AttnSal where essno=@essno and aMonth=@aMonth and Unit=@unit and " & _
                " (wDays + exWdays + whDays) > 0  and salNo=1 order by essNo", Conn02)
                cmd1.Parameters.AddWithValue("@essno", RS(0).ToString)
                cmd1.Parameters.AddWithValue("@aMonth", "" & DateFormat(cmDate.Value))
                cmd1.Parameters.AddWithValue("@unit", If(unitVar, ""))
                RS1 = cmd1.ExecuteReader

                If RS1.Read Then
                    MSF.Rows(I).Cells(0).Value = RS1(1).ToString
                    MSF.Rows(I).Cells(1).Value = RS1(2).ToString
                    MSF.Rows(I).Cells(2).Value = RS1(3).ToString

                    MSF.Rows(I).Cells(3).Value = forCur(RS1(4))
                    ' Column 4 holds the sum of exwdays and exOTwdays, formatted together.
                    MSF.Rows(I).Cells(4).Value = forCur(RS1("exwdays") + RS1("exOTwdays"))
                    MSF.Rows(I).Cells(5).Value = forCur(RS1(6))
                    MSF.Rows(I).Cells(6).Value = RS1("NFHdays")
                    MSF.Rows(I).Cells(7).Value = RS1("AdvanceAmt")
                    MSF.Rows(I).Cells(8).Value = RS1("FineAmt")
                    I = I + 1
                    MSF.Rows.Add(1)
                Else
                    MSF.Rows(I).Cells(0).Value = RS(0).ToString
                    MSF.Rows(I).Cells(1).Value = RS(1).ToString
                    MSF.Rows(I).Cells(2).Value = RS(2).ToString
                    MSF.Rows(I).Cells(3).Value = ""
                    MSF.Rows(I).Cells(4).Value = ""
                    MSF.Rows(I).Cells(5).Value = ""
                    ' With no attendance row, the holiday count defaults to TxtNFH, and Val gives
                    ' 0 for non-numeric text.
                    MSF.Rows(I).Cells(6).Value = Val(TxtNFH.Text)
                    MSF.Rows(I).Cells(7).Value = ""
                    MSF.Rows(I).Cells(8).Value = ""

                    I = I + 1

                    MSF.Rows.Add(1)
                End If
                If (Conn02.State = ConnectionState.Open) Then
                    Conn02.Close()
                End If
            Loop

            If (Conn.State = ConnectionState.Open) Then
                Conn.Close()
            End If
            ' Saving is enabled only after a display run has filled the grid.
            butSaveAttn.Enabled = True
        End If
    End Sub

End Class
