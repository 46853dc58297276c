Public Class EmpJoinForm

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub EmpJoinForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both pickers start at today's date, so a query run without changing them covers only
        ' today.
        FromDate.Value = Date.Now.Date
        ToDate.Value = Date.Now.Date

        MsfInit()
    End Sub

   Public Sub MsfInit()
        Dim colw As DataGridViewColumn
        MSF.Rows.Clear()
        MSF.ColumnCount = 5
        MSF.RowCount = 2

        colw = MSF.Columns(0)
        colw.Width = 80
        colw.HeaderText = "ESSNo"

        colw = MSF.Columns(1)
        colw.Width = 180
        colw.HeaderText = "Name"

        colw = MSF.Columns(2)
        colw.Width = 180
        colw.HeaderText = "FatherName"

        colw = MSF.Columns(3)
        colw.Width = 180
        colw.HeaderText = "Date of Join"

        colw = MSF.Columns(4)
        colw.Width = 180
        colw.HeaderText = "Date of Left"

    End Sub

    Private Sub butDisDetails_Click(sender As Object, e As EventArgs) Handles butDisDetails.Click
        MsfInit()
        ' Closing first keeps Open from failing on a connection left open elsewhere.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim comm As New SqlClient.SqlCommand("select EssNo,eName,fName,doj,dol from empMain where doj >=@FromDate and doj <=@ToDate " & " order by essNo", Conn)
        ' Both bounds are inclusive and pass through DateFormat before binding.
        comm.Parameters.AddWithValue("@FromDate", DateFormat(FromDate.Value))
        comm.Parameters.AddWithValue("@ToDate", DateFormat(ToDate.Value))
        Dim reader As SqlClient.SqlDataReader = comm.ExecuteReader
        I = 0
        While reader.Read
            MSF.Rows(I).Cells(0).Value = reader(0).ToString
            MSF.Rows(I).Cells(1).Value = reader(1).ToString
            MSF.Rows(I).Cells(2).Value = reader(2).ToString
            MSF.Rows(I).Cells(3).Value = DateFormat(reader(3))
            MSF.Rows(I).Cells(4).Value = DateFormat(reader(4))

            I = I + 1
            MSF.Rows.Add(1)

        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click

    End Sub

    Private Sub ButExcel_Click(sender As Object, e As EventArgs) Handles ButExcel.Click

    End Sub

    Private Sub butDisAll_Click(sender As Object, e As EventArgs) Handles butDisAll.Click
        MsfInit()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' This is the same query as the join-date listing, but it filters on dol, the leaving
        ' date, instead of doj.
        Dim comm As New SqlClient.SqlCommand("select EssNo,eName,fName,doj,dol from empMain where dol >=@FromDate and dol <=@ToDate " & " order by essNo", Conn)
        comm.Parameters.AddWithValue("@FromDate", DateFormat(FromDate.Value))
        comm.Parameters.AddWithValue("@ToDate", DateFormat(ToDate.Value))
        Dim reader As SqlClient.SqlDataReader = comm.ExecuteReader
        I = 0
        While reader.Read
            MSF.Rows(I).Cells(0).Value = reader(0).ToString
            MSF.Rows(I).Cells(1).Value = reader(1).ToString
            MSF.Rows(I).Cells(2).Value = reader(2).ToString
            MSF.Rows(I).Cells(3).Value = DateFormat(reader(3))
            MSF.Rows(I).Cells(4).Value = DateFormat(reader(4))
            I = I + 1
            MSF.Rows.Add(1)

        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub
End Class
