' Maintains salary schemes in SalSchemeTab through a form of ten text boxes and a grid listing
' each scheme's name and basic. A grid click loads a row into the boxes and remembers its name in
' ModifyVar. Save inserts the boxes as a new row, Modify deletes the row named by ModifyVar and
' saves again, and Delete removes it. Every handler opens and closes the shared Conn itself, and
' each change ends with disRecords refreshing the grid.
Imports System.Data.SqlClient

Public Class SalSchemeForm

    ''' <summary>
    ''' Name of the scheme loaded from the grid. Modify and Delete use it to find the stored row, so
    ''' it must match that row's SName even after Text0 is edited.
    ''' </summary>
    Dim ModifyVar As String = ""
    Private Sub ButNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNew.Click
        ' Cleared so that a new entry is not tied to a previously selected row.
        ModifyVar = ""
        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        Text0.Focus()
        ' While entering a new scheme, Save is the only action; Modify and Delete stay off because
        ' no stored row is selected.
        ButNew.Enabled = False
        ButSave.Enabled = True
        ButModify.Enabled = False
        ButDelete.Enabled = False
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        RecSave()
    End Sub

    Public Sub RecSave()
        ' The code typed into Text0 is the scheme name checked for duplicates below.
        CustNoVar = Text0.Text
        If Text0.Text = "" Then
            MsgBox("Please Enter the Customer Code")
        ElseIf Text1.Text = "" Then
            MsgBox("Please Enter the Customer Name")
        Else
            ' Conn may still be open from an earlier call, and opening an open connection throws,
            ' so it is closed first.
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            ' Any existing row with the same name blocks the insert, so scheme names stay unique
            ' in the table.
            Dim cmd As New SqlCommand("select * from SalSchemeTab where sName=@sName", Conn)
            cmd.Parameters.AddWithValue("@sName", CustNoVar)
            Dim rec As SqlDataReader = cmd.ExecuteReader
            If rec.Read Then
                MsgBox("This Sal Scheme is allready present in the database")
            Else
                If Conn.State = ConnectionState.Open Then Conn.Close()
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                ' With no column list, the ten values fill the table's columns in their declared
                ' order, so this order must match the table's layout.
                StrSql = "insert into SalSchemeTab values(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9)"
                Dim cmd1 As New SqlCommand(StrSql, Conn)
                cmd1.Parameters.AddWithValue("@p0", Text0.Text)
                ' Val reads the leading number and ignores the rest, so "1500.50" gives 1500.5,
                ' "12abc" gives 12 and an empty box gives 0.
                cmd1.Parameters.AddWithValue("@p1", Val(Text1.Text))
                cmd1.Parameters.AddWithValue("@p2", Val(Text2.Text))
                cmd1.Parameters.AddWithValue("@p3", Val(Text3.Text))
                cmd1.Parameters.AddWithValue("@p4", Val(Text4.Text))
                cmd1.Parameters.AddWithValue("@p5", Val(Text5.Text))
                cmd1.Parameters.AddWithValue("@p6", Val(Text6.Text))
                cmd1.Parameters.AddWithValue("@p7", Val(Text7.Text))
                cmd1.Parameters.AddWithValue("@p8", Val(Text8.Text))
                cmd1.Parameters.AddWithValue("@p9", Val(TextWA.Text))
                cmd1.ExecuteNonQuery()
                If Conn.State = ConnectionState.Open Then Conn.Close()
                ' After a save only New is available until another row is picked from the grid.
                ButNew.Enabled = True : ButSave.Enabled = False
                ButModify.Enabled = False : ButDelete.Enabled = False
                disRecords()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The old row (ModifyVar) must be deleted before RecSave runs. Otherwise the duplicate check
    ''' would reject an unchanged name. Deleting by the old name also lets the name itself be
    ''' changed. It is deleted only when RecSave will insert it again: a name and a basic are
    ''' given and no other scheme has that name. Otherwise RecSave says what is wrong and the
    ''' row stays.
    ''' </summary>
    Private Sub ButModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButModify.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "delete from SalSchemeTab where SName=@SName and @NewName<>'' and @Basic<>'' and not exists (select * from SalSchemeTab where SName=@NewName and SName<>@SName)"
        Dim cmd As New SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@SName", ModifyVar)
        cmd.Parameters.AddWithValue("@NewName", Text0.Text)
        cmd.Parameters.AddWithValue("@Basic", Text1.Text)
        cmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ButNew.Enabled = True : ButSave.Enabled = False
        ButModify.Enabled = False : ButDelete.Enabled = False
        RecSave()
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        ' Answering No leaves the row and the button states as they were.
        If MsgBoxResult.No = MsgBox("Are you sure you want delete this record", MsgBoxStyle.YesNo, "Delete") Then Exit Sub
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "delete from SalSchemeTab where SName=@SName"
        Dim cmd As New SqlCommand(StrSql, Conn)
        ' Delete is enabled only after a grid click, so ModifyVar holds the selected row's name
        ' here.
        cmd.Parameters.AddWithValue("@SName", ModifyVar)
        cmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ButNew.Enabled = True : ButSave.Enabled = False
        ButModify.Enabled = False : ButDelete.Enabled = False
        disRecords()
    End Sub

    Private Sub ButList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButList.Click
        disRecords()
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub

    Private Sub SalSchemeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the grid as soon as the form opens.
        disRecords()
    End Sub


    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick

        ' Column 0 is SName, as disRecords selects SName first.
        ModifyVar = CStr(DG1.CurrentRow.Cells(0).Value)
        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlCommand("select * from SalSchemeTab where SName=@SName", Conn)
        cmd.Parameters.AddWithValue("@SName", ModifyVar)
        Dim rec As SqlDataReader = cmd.ExecuteReader
        If rec.Read Then
            ' Name and basic go back into the same boxes RecSave reads, so Modify rewrites them in
            ' place.
            Text0.Text = CStr(rec(0))
            Text1.Text = CStr(rec(1))
            ' The amounts are shown as stored, fractions included, so Modify writes them back
            ' unchanged.
            Text2.Text = rec(2) & ""
            ' Concatenating with "" turns a database null into an empty string instead of failing.
            Text3.Text = rec(3) & ""
            Text4.Text = rec(4) & ""
            Text5.Text = rec(5) & ""
            Text6.Text = rec(6) & ""
            Text7.Text = rec(7) & ""
            Text8.Text = rec(8) & ""
            TextWA.Text = rec(9) & ""


            ' A selected row can be modified or deleted, but not saved again as new.
            ButNew.Enabled = True
            ButSave.Enabled = False
            ButModify.Enabled = True
            ButDelete.Enabled = True
        Else
            ' If the row is no longer in the table, the boxes stay empty and the buttons keep
            ' their previous states.
            ClearTxtControls(Me, CtrlType.TextBox, Nothing)

        End If

    End Sub
    Sub disRecords()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim ds As New DataSet
        ' Only name and basic are listed, sorted by name, and the grid's columns 0 and 1 follow
        ' this order.
        Dim da As New SqlDataAdapter("select SName,Basic from SalSchemeTab order by sName", Conn)
        da.Fill(ds)
        DG1.DataSource = ds.Tables(0)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The widths are set after binding because the grid builds its columns from the
        ' DataSource.
        DG1.Columns(0).Width = 300
        DG1.Columns(1).Width = 280

    End Sub
End Class
