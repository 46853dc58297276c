' Maintains Customer rows (called units in the attnsal and EMPMAIN tables) through a form whose
' grid lists the rows by name. Clicking a grid row loads it into the fields and keeps its code in
' ModifyVar. RecSave inserts the fields and then moves employee rows from the ModifyVar code to
' the saved code. Modify removes the old row before calling RecSave, so an edit is a delete
' followed by an insert. The button enabled states set by each handler control which action can
' come next. Every query opens the shared Conn and closes it again.
Imports System.Data.SqlClient

Public Class CustMainForm

    ''' <summary>
    ''' ModifyVar holds the code of the row last loaded from the grid, or an empty string for a new
    ''' record; Modify and Delete use it as the key, and RecSave uses it as the old unit code.
    ''' </summary>
    Dim ModifyVar As String = ""

    ''' <summary>
    ''' Clearing ModifyVar makes the next Save an insert that moves no employee rows, and only Save
    ''' is left enabled.
    ''' </summary>
    Private Sub ButNew_Click(sender As Object, e As EventArgs) Handles ButNew.Click
        ModifyVar = ""
        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        Text8.Focus()
        ButNew.Enabled = False
        ButSave.Enabled = True
        ButModify.Enabled = False
        ButDelete.Enabled = False
    End Sub
    Private Sub ButSave_Click(sender As Object, e As EventArgs) Handles ButSave.Click
        RecSave()
    End Sub

    ''' <summary>
    ''' Stops with a message on a missing code, a missing name or a code already in Customer;
    ''' otherwise it inserts, moves employee units, resets the buttons and reloads the grid.
    ''' </summary>
    Sub RecSave()
        ' CustNoVar is used as the new key for the duplicate check, the insert and both unit
        ' updates.
        CustNoVar = Text0.Text
        If Text0.Text = "" Then
            MsgBox("Please Enter the Customer Code")
            Exit Sub
        End If
        If Text1.Text = "" Then
            MsgBox("Please Enter the Customer Name")
            Exit Sub
        End If

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim CmdCheck As SqlCommand = New SqlCommand("select * from customer where custno=@CustNo", Conn)
        CmdCheck.Parameters.AddWithValue("@CustNo", CustNoVar)
        Dim DrCheck As SqlDataReader = CmdCheck.ExecuteReader
        ' On Modify the old row is deleted before this point (only when this check and the two
        ' above pass), so keeping the same code passes this check.
        If DrCheck.Read = True Then
            MsgBox("This CustCode is allready present in the database")
            Exit Sub
        End If

        ' Closing the connection also ends DrCheck, whose open reader would otherwise keep Conn
        ' busy for the insert.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' The insert has no column list, so the parameters bind by position: p0 is the code, p1
        ' the name and p14 the OT days; the grid click reads the columns back by the same indexes.
        StrSql = "insert into Customer values(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14)"
        Dim cmd As SqlCommand = New SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@p0", CustNoVar)
        cmd.Parameters.AddWithValue("@p1", Text1.Text)
        cmd.Parameters.AddWithValue("@p2", Text2.Text)
        cmd.Parameters.AddWithValue("@p3", Text3.Text)
        cmd.Parameters.AddWithValue("@p4", Text4.Text)
        cmd.Parameters.AddWithValue("@p5", Text5.Text)
        cmd.Parameters.AddWithValue("@p6", Text6.Text)
        cmd.Parameters.AddWithValue("@p7", Text7.Text)
        cmd.Parameters.AddWithValue("@p8", Text8.Text)
        cmd.Parameters.AddWithValue("@p9", NFHCalDays.Text)
        cmd.Parameters.AddWithValue("@p10", NFHapp.Text)
        cmd.Parameters.AddWithValue("@p11", ComBonus.Text)
        cmd.Parameters.AddWithValue("@p12", ComPF.Text)
        cmd.Parameters.AddWithValue("@p13", Combo2.Text)
        cmd.Parameters.AddWithValue("@p14", ComboOTCalDays.Text)
        cmd.ExecuteNonQuery()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        '-----update emp logic, unit in attnsal table-------
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Rows under the old unit code follow the unit to its new code. If the code did not
        ' change, this writes the same value back. A new unit (ModifyVar empty) takes no rows, not
        ' even those that have no unit.
        StrSql = "update attnsal set unit=@NewUnit where unit =@OldUnit and unit<>''"
        ' For example, editing unit A1 to B2 gives OldUnit A1 and NewUnit B2, so every attnsal row
        ' with unit A1 becomes B2.
        Dim cmd1 As SqlCommand = New SqlCommand(StrSql, Conn)
        cmd1.Parameters.AddWithValue("@NewUnit", CustNoVar)
        cmd1.Parameters.AddWithValue("@OldUnit", ModifyVar)
        cmd1.ExecuteNonQuery()
        '-----update emp logic, unit in empmain table---
        If Conn.State = ConnectionState.Open Then Conn.Close()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' This makes the same move for EMPMAIN, so employees keep pointing at an existing unit.
        StrSql = "update EMPMAIN set unit=@NewUnit where unit =@OldUnit and unit<>''"
        Dim cmd2 As SqlCommand = New SqlCommand(StrSql, Conn)
        cmd2.Parameters.AddWithValue("@NewUnit", CustNoVar)
        cmd2.Parameters.AddWithValue("@OldUnit", ModifyVar)
        cmd2.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' After a save only New is enabled, and another row must be picked from the grid before
        ' Modify or Delete can run.
        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = False
        ButDelete.Enabled = False

        disRecords()
    End Sub
    Private Sub ButModify_Click(sender As Object, e As EventArgs) Handles ButModify.Click

        ' Modify deletes the row and then inserts it again, so a changed code needs no separate
        ' key update. The row is deleted only when RecSave will insert it again: a code and a name
        ' are given and no other unit has that code. Otherwise RecSave says what is wrong and the
        ' row stays.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' With A1 loaded and the code unchanged, the subquery excludes A1 itself and the row is
        ' deleted. If the code is edited to B2 and B2 already exists, nothing is deleted, and
        ' RecSave then reports the duplicate.
        StrSql = "delete from customer where custNo=@CustNo and @NewNo<>'' and @Name<>'' and not exists (select * from customer where custNo=@NewNo and custNo<>@CustNo)"
        Dim cmd As SqlCommand = New SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@CustNo", ModifyVar)
        cmd.Parameters.AddWithValue("@NewNo", Text0.Text)
        cmd.Parameters.AddWithValue("@Name", Text1.Text)
        cmd.ExecuteNonQuery()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = False
        ButDelete.Enabled = False

        RecSave()
    End Sub
    ''' <summary>
    ''' Only the Customer row is removed; attnsal and EMPMAIN keep their unit values.
    ''' </summary>
    Private Sub ButDelete_Click(sender As Object, e As EventArgs) Handles ButDelete.Click
        If MsgBoxResult.No = MsgBox("Are you sure you want delete this record", MsgBoxStyle.YesNo, "Delete") Then
            Exit Sub
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        StrSql = "delete from customer where custNo=@CustNo"
        Dim cmd As SqlCommand = New SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@CustNo", ModifyVar)
        cmd.ExecuteNonQuery()

        If Conn.State = ConnectionState.Open Then Conn.Close()

        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = False
        ButDelete.Enabled = False

        disRecords()
    End Sub

    Private Sub ButList_Click(sender As Object, e As EventArgs) Handles ButList.Click
        disRecords()
    End Sub
    Private Sub ButClose_Click(sender As Object, e As EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Combo2 is filled with the distinct uarea values of the existing rows, sorted, as choices;
    ''' its text is what RecSave saves as p13.
    ''' </summary>
    Private Sub CustMainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        disRecords()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlCommand = New SqlCommand("select distinct uarea from Customer order by uArea", Conn)
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            Combo2.Items.Add(dr(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick
        ' Cell 1 is CustNo because disRecords selects cName first and CustNo second.
        ModifyVar = CStr(DG1.CurrentRow.Cells(1).Value)

        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        Combo2.Text = ""
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlCommand = New SqlCommand("select * from Customer where custNo=@CustNo", Conn)
        cmd.Parameters.AddWithValue("@CustNo", ModifyVar)
        Dim DRS As SqlDataReader = cmd.ExecuteReader
        If DRS.Read = True Then
            ' Code and name are assigned directly, while the other fields append an empty string
            ' so that a DBNull column becomes empty text.
            Text0.Text = DRS(0)
            Text1.Text = DRS(1)
            Text2.Text = DRS(2) & ""
            Text3.Text = DRS(3) & ""
            Text4.Text = DRS(4) & ""
            Text5.Text = DRS(5) & ""
            Text6.Text = DRS(6) & ""
            Text7.Text = DRS(7) & ""
            Text8.Text = DRS(8) & ""
            NFHCalDays.Text = DRS(9) & ""
            NFHapp.Text = DRS(10) & ""
            ComBonus.Text = DRS(11) & ""
            ComPF.Text = DRS(12) & ""
            Combo2.Text = DRS(13) & ""
            ComboOTCalDays.Text = DRS(14) & ""

            ' Modify and Delete are enabled only here, so ModifyVar holds an existing code when
            ' they run.
            ButNew.Enabled = True
            ButSave.Enabled = False
            ButModify.Enabled = True
            ButDelete.Enabled = True
        Else
            ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The select binds name as column 0 and code as column 1; the widths are set after the binding
    ''' because the binding creates the columns.
    ''' </summary>
    Sub disRecords()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim ds As DataSet = New DataSet
        Dim da As SqlDataAdapter = New SqlDataAdapter("select cName,CustNo from Customer order by cName", Conn)
        da.Fill(ds)
        DG1.DataSource = ds.Tables(0)

        If Conn.State = ConnectionState.Open Then Conn.Close()

        DG1.Columns(0).Width = 300
        DG1.Columns(1).Width = 280

    End Sub
End Class
