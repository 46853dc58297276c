''' <summary>
''' Maintains employee rows in the EmpMain table through a form. The grid lists employees, and a
''' grid click or an ESS no typed in the code box loads one record into the boxes; New, Save, Modify
''' and Delete then write it back. One ESS no may appear in several units, so a record is keyed by
''' ESS no plus unit, and the form-level ESS no, unit and loaded-unit fields carry that key between
''' handlers. The database handlers share one pattern: close the shared Conn if it is open, reopen
''' it, run a command, then close it. Amount boxes can be filled from a salary scheme, and each
''' amount edit recomputes a total, while the Text13 and TxtDAVDA boxes also recompute the bonus
''' from the unit's eligibility flag.
''' </summary>
Public Class EmpForm
    ''' <summary>
    ''' ESS no of the record being entered or shown. Lookup, save, modify and delete use it as the
    ''' key, not the code box itself. Text0_Leave and a grid click set it, and New clears it.
    ''' </summary>
    Dim essNoVar As String = ""
    ''' <summary>
    ''' Unit that narrows a lookup when an ESS no exists in more than one unit; it is set from the
    ''' grid row or the unit box.
    ''' </summary>
    Dim unitVar As String
    ' Unit of the record on screen, as it was loaded: Modify and Delete act on this row even when
    ' the unit box has been changed since.
    Dim loadUnitVar As String = ""
    ''' <summary>
    ''' Bonus eligibility, "Y" or "N". DisFindRec and Combo1_Leave set it from the unit's Customer
    ''' row, and CalBonus reads it.
    ''' </summary>
    Dim BAVar As String

    ''' <summary>
    ''' Doubles each single quote so a value stays inside a quoted SQL literal; for example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlStr(ByVal s As String) As String
        Return Replace(s, "'", "''")
    End Function

    Private Sub ButNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNew.Click
        ' Clearing the key detaches the new record from whatever was loaded; leaving the code box
        ' (Text0_Leave) sets it again.
        essNoVar = ""
        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        Text20.Text = "KN/13723/"
        Text0.Focus()
        ' Only Save stays enabled until the record is saved or another one is loaded.
        ButNew.Enabled = False
        ButSave.Enabled = True
        ButModify.Enabled = False
        ButDelete.Enabled = False
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        RecSave()
    End Sub

    ''' <summary>
    ''' Validates code and name, refuses an ESS no already stored for the chosen unit, then inserts
    ''' one row and refreshes the grid. Modify also calls it after its delete.
    ''' </summary>
    Sub RecSave()
        CustNoVar = Text0.Text
        If Text0.Text = "" Then
            MsgBox("Please Enter the Emp Code")
        ElseIf Text1.Text = "" Then
            MsgBox("Please Enter the Emp Name")
        Else
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            Dim cmd As SqlClient.SqlCommand
            ' The duplicate check is per ESS no and unit, so the same ESS no can be saved once in
            ' each unit.
            cmd = New SqlClient.SqlCommand("select * from EmpMain where ESSNo='" & SqlStr(essNoVar) & "' and unit='" & SqlStr(Combo1.Text) & "'", Conn)
            Dim Dr As SqlClient.SqlDataReader
            Dr = cmd.ExecuteReader
            If Dr.Read Then
                MsgBox("This ESS Code is allready present in the database")
                Exit Sub
            End If
            If Conn.State = ConnectionState.Open Then Conn.Close()
            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            ' Values are positional, so their order must match the EmpMain column order. Text goes
            ' through SqlStr inside quotes, amounts go through Val unquoted (non-numeric text
            ' becomes 0), and dates go through DateFormat. The ESS no written is essNoVar, which
            ' Text0_Leave copies from the uppercased code box.
            StrSql = "insert into EmpMain values('" & SqlStr(essNoVar) & "','" & SqlStr(Text1.Text) & "','" & SqlStr(TxtFName.Text) & "','" & SqlStr(Text2.Text) & "','" & SqlStr(Text3.Text) & "','" & _
               SqlStr(Text4.Text) & "','" & SqlStr(Text5.Text) & "','" & SqlStr(Text6.Text) & "','" & SqlStr(Text7.Text) & "','" & SqlStr(Text8.Text) & "','" & SqlStr(Text9.Text) & "','" & SqlStr(Text10.Text) & "','" & _
             DateFormat(eDOJ.Value) & "','" & SqlStr(ComboQ.Text) & "'," & Val(Text13.Text) & "," & Val(Text14.Text) & "," & _
            Val(Text15.Text) & "," & Val(Text16.Text) & "," & Val(Text17.Text) & "," & Val(Text18.Text) & "," & _
            Val(Text19.Text) & ",'" & SqlStr(Text20.Text) & "','" & SqlStr(Text21.Text) & "','" & SqlStr(Text22.Text) & "','" & SqlStr(Combo2.Text) & "','" & SqlStr(Combo1.Text) & "','" & _
            DateFormat(eDOL.Value) & "','" & SqlStr(Combo3.Text) & "'," & Val(Text23.Text) & "," & Val(Text24.Text) & ",'" & SqlStr(ComboActive.Text) & "','" & SqlStr(tRefNo.Text) & "'," & Val(TxtDAVDA.Text) & ",'" & _
            SqlStr(UCase(ComboGender.Text)) & "'," & Val(Text25.Text) & ",'" & SqlStr(txtPolicyNo.Text) & "'," & Val(TxtWA.Text) & ",'" & SqlStr(TextNewPFNo.Text) & "')"
            Dim cmd1 As SqlClient.SqlCommand
            cmd1 = New SqlClient.SqlCommand(StrSql, Conn)
            cmd1.ExecuteNonQuery()
            If Conn.State = ConnectionState.Open Then Conn.Close()
            ButNew.Enabled = True
            ButSave.Enabled = False
            ButModify.Enabled = False
            ButDelete.Enabled = False
            ' Reloads the full list so the saved row appears in the grid.
            StrSql = "select eName,ESSNo,Unit from EmpMain order by essno"
            disRecords()
        End If
    End Sub

    Private Sub ButModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButModify.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Modify is delete then re-insert through RecSave. The delete must run first, or RecSave's
        ' duplicate check would find the old row and stop. The row is deleted only when RecSave
        ' will insert it again: a code and a name are given and no other row has this ESS no in the
        ' unit now chosen. Otherwise RecSave says what is wrong and the row stays.
        StrSql = "delete from EmpMain where ESSNo=@EssNo AND unit=@OldUnit and @Code<>'' and @Name<>'' and not exists (select * from EmpMain where ESSNo=@EssNo and unit=@Unit and unit<>@OldUnit)"
        Dim cmd1 As SqlClient.SqlCommand
        cmd1 = New SqlClient.SqlCommand(StrSql, Conn)
        ' essNoVar and loadUnitVar identify the row as it was loaded, while @Unit is the unit now
        ' chosen, so changing the unit box moves the record to that unit.
        cmd1.Parameters.AddWithValue("@EssNo", essNoVar)
        cmd1.Parameters.AddWithValue("@OldUnit", loadUnitVar)
        cmd1.Parameters.AddWithValue("@Code", Text0.Text)
        cmd1.Parameters.AddWithValue("@Name", Text1.Text)
        cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)
        cmd1.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = False
        ButDelete.Enabled = False
        RecSave()
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        If MsgBoxResult.No = MsgBox("Are you sure you want delete this record", MsgBoxStyle.YesNo, "Delete") Then Exit Sub
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Removes only the row for this ESS no in the unit it was loaded with, so rows with the
        ' same ESS no in other units remain.
        StrSql = "delete from EmpMain where ESSNo='" & SqlStr(essNoVar) & "'  AND unit='" & SqlStr(loadUnitVar) & "'"
        Dim cmd1 As SqlClient.SqlCommand
        cmd1 = New SqlClient.SqlCommand(StrSql, Conn)
        cmd1.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = False
        ButDelete.Enabled = False
        StrSql = "select eName,ESSNo,Unit from EmpMain order by essno"
        disRecords()
    End Sub

    Private Sub ButList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButList.Click
        StrSql = "select eName,ESSNo,Unit from EmpMain order by essno"
        disRecords()
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the grid with all employees and sets both date pickers to today. It then loads
    ''' Customer numbers into the unit box and salary scheme names into the scheme box.
    ''' </summary>
    Private Sub EmpForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        StrSql = "select eName,ESSNo,Unit from EmpMain order by essno"
        disRecords()
        eDOL.Value = DateTime.Today
        eDOJ.Value = DateTime.Today
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader
        Cmd = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        Dr = Cmd.ExecuteReader
        While Dr.Read
            ' Units offered are Customer custNo values, the same key used to look up the bonus
            ' flag.
            Combo1.Items.Add(Dr(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As SqlClient.SqlCommand
        Dim Dr1 As SqlClient.SqlDataReader
        Cmd1 = New SqlClient.SqlCommand("select sName from SalSchemeTab order by sName", Conn)
        Dr1 = Cmd1.ExecuteReader
        While Dr1.Read
            ComSalScheme.Items.Add(Dr1(0))
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
        ' Cells follow the list queries' column order: 0 name, 1 ESS no, 2 unit. A row with an
        ' empty ESS no is ignored.
        If DG1.CurrentRow.Cells(1).Value = "" Then Exit Sub
        essNoVar = DG1.CurrentRow.Cells(1).Value
        StrVar = DG1.CurrentRow.Cells(0).Value
        unitVar = DG1.CurrentRow.Cells(2).Value
        ' Boxes are cleared first so nothing from the previous record remains if the lookup finds
        ' no row.
        ClearTxtControls(Me, CtrlType.TextBox, Nothing)
        ComSalScheme.Text = ""
        DisFindRec()
        ButNew.Enabled = True
        ButSave.Enabled = False
        ButModify.Enabled = True
        ButDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads one EmpMain row into the boxes. It counts the rows for essNoVar and reads the unit's
    ''' bonus flag, then selects by ESS no alone when it is unique, or by ESS no and unitVar when it
    ''' is shared.
    ''' </summary>
    Sub DisFindRec()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlClient.SqlCommand
        Dim dr1 As SqlClient.SqlDataReader
        Dim K As Integer
        cmd = New SqlClient.SqlCommand("select count(essNo) from EmpMain where ESSNo='" & SqlStr(essNoVar) & "'", Conn)
        dr1 = cmd.ExecuteReader
        If dr1.Read Then
            K = dr1(0)
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd2 As SqlClient.SqlCommand
        Dim dr2 As SqlClient.SqlDataReader
        ' A unit is bonus-eligible unless its KstNo (Bonus Amount Applicable) says "N".
        cmd2 = New SqlClient.SqlCommand("select KstNo from Customer where custNo='" & SqlStr(unitVar) & "'", Conn)
        dr2 = cmd2.ExecuteReader
        If dr2.Read AndAlso dr2(0) & "" <> "N" Then
            BAVar = "Y"
        Else
            BAVar = "N"
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' For example, an ESS no stored in units A and B gives K = 2, so with unitVar A only the A
        ' row is read. With K = 1 the unit is ignored and the single row is read whatever unit is
        ' chosen.
        If K <= 1 Then
            StrSql = "select * from EmpMain where ESSNo='" & SqlStr(essNoVar) & "'"
        Else
            StrSql = "select * from EmpMain where ESSNo='" & SqlStr(essNoVar) & "' and unit='" & SqlStr(unitVar) & "'"
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd1 As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        cmd1 = New SqlClient.SqlCommand(StrSql, Conn)
        dr = cmd1.ExecuteReader
        ' Fields are read by ordinal up to 27 and by name after that, so the table's column order
        ' must stay as it is.
        If dr.Read Then
            Text0.Text = dr(0)
            Text1.Text = dr(1) & ""
            TxtFName.Text = dr(2) & ""
            Text2.Text = dr(3) & ""
            Text3.Text = dr(4) & ""
            Text4.Text = dr(5) & ""
            Text5.Text = dr(6) & ""
            Text6.Text = dr(7) & ""
            Text7.Text = dr(8) & ""
            Text8.Text = dr(9) & ""
            Text9.Text = dr(10) & ""
            Text10.Text = dr(11) & ""
            If Not IsDBNull(dr(12)) Then eDOJ.Value = DateFormat(dr(12))
            ComboQ.Text = dr(13) & ""
            ' Amounts are shown as stored, fractions included, so Modify writes them back unchanged.
            Text13.Text = dr(14) & ""
            Text14.Text = dr(15) & ""
            Text15.Text = dr(16) & ""
            Text16.Text = dr(17) & ""
            ' Int drops the fraction for the label only; 1250.75 shows as 1250 while the box keeps
            ' 1250.75.
            LabelLeaveWag.Text = Int(dr(18)) & ""
            Text17.Text = dr(18) & ""
            Text18.Text = dr(19) & ""
            Text19.Text = dr(20) & ""
            LabelBonusAmt.Text = Int(dr(20)) & ""
            Text20.Text = dr(21) & ""
            Text21.Text = dr(22) & ""
            Text22.Text = dr(23) & ""
            Combo2.Text = dr(24) & ""
            Combo1.Text = dr(25) & ""
            ' Besides the clear below, this is the only place the loaded unit is set, so Modify
            ' and Delete act on the unit this row was read from.
            loadUnitVar = dr(25) & ""
            tRefNo.Text = dr("ICICIRefNo") & ""
            If Not IsDBNull(dr(26)) Then eDOL.Value = DateFormat(dr(26))
            Combo3.Text = dr(27) & ""
            Text23.Text = dr("TravAlw") & ""
            Text24.Text = dr("TDS") & ""
            Text25.Text = dr("InsAmt") & ""
            ComboActive.Text = dr("Active")
            TxtDAVDA.Text = dr("daVda") & ""
            ComboGender.Text = dr("gender") & ""
            txtPolicyNo.Text = dr("policyno") & ""
            ' A null washing allowance shows as 0 rather than as an empty box.
            TxtWA.Text = IIf(IsDBNull(dr("WashingAllowance")), 0, dr("WashingAllowance")) & ""
            TextNewPFNo.Text = dr("NewPFNo") & ""
        Else
            ' No row was found. The typed ESS no is kept in the code box so a new record can be
            ' saved under it, and the loaded unit is reset.
            ClearTxtControls(Me, CtrlType.TextBox, Nothing)
            Text0.Text = essNoVar
            loadUnitVar = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs whatever query the caller put in StrSql and binds the first result table to the grid.
    ''' The widths assume at least three columns, which every list query here supplies (name, ESS
    ''' no, unit).
    ''' </summary>
    Sub disRecords()
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter(StrSql, Conn)
        da.Fill(ds)
        DG1.DataSource = ds.Tables(0)
        If Conn.State = ConnectionState.Open Then Conn.Close()
        DG1.Columns(0).Width = 190
        DG1.Columns(1).Width = 120
        DG1.Columns(2).Width = 80
    End Sub

    Private Sub butDisNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisNames.Click
        ' Prefix search on the name. With "ra" typed, the condition becomes left(eName, 2) = 'RA';
        ' the text is uppercased because Text1_Leave stores names in uppercase.
        StrSql = "select eName,ESSNo,Unit from EmpMain where left(eName, " & Len(TextFindNames.Text) & ") = '" & SqlStr(UCase(TextFindNames.Text)) & "' order by eName"
        disRecords()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Same prefix search, applied to the ESS no, but the results are still ordered by name.
        StrSql = "select eName,ESSNo,Unit from EmpMain where left(essNo, " & Len(TextFindNames.Text) & ") = '" & SqlStr(UCase(TextFindNames.Text)) & "' order by eName"
        disRecords()
    End Sub

    Private Sub butDisAllNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAllNames.Click
        StrSql = "select eName,ESSNo,Unit from EmpMain order by essno"
        disRecords()
    End Sub

    Private Sub Combo1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.Leave
        ' Sets the unit that a lookup by ESS no narrows to (Modify and Delete keep the unit the
        ' record was loaded with) and refreshes bonus eligibility for the unit typed or chosen.
        unitVar = Combo1.Text.ToUpper
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        ' The lookup uses the unit text as typed, while unitVar holds it uppercased. No Customer
        ' row, or KstNo "N", gives BAVar "N".
        cmd = New SqlClient.SqlCommand("select KstNo from Customer where custNo='" & SqlStr(Combo1.Text) & "'", Conn)
        dr = cmd.ExecuteReader
        If dr.Read AndAlso dr(0) & "" <> "N" Then
            BAVar = "Y"
        Else
            BAVar = "N"
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged

    End Sub

    Private Sub ComSalScheme_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComSalScheme.KeyPress
        ' Only Enter (key code 13) loads a scheme; other keys type as usual.
        If Asc(e.KeyChar) <> 13 Then Exit Sub
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        cmd = New SqlClient.SqlCommand("select * from SalSchemeTab where sName='" & SqlStr(ComSalScheme.Text) & "'", Conn)
        dr = cmd.ExecuteReader
        If dr.Read Then
            ' Scheme columns 1 to 8 fill the amount boxes by position. Setting them raises those
            ' boxes' TextChanged handlers, which refreshes the total.
            Text13.Text = dr(1) & ""
            TxtDAVDA.Text = dr(2) & ""
            Text14.Text = dr(3) & ""
            Text15.Text = dr(4) & ""
            Text16.Text = dr(5) & ""
            Text17.Text = dr(6) & ""
            Text18.Text = dr(7) & ""
            Text23.Text = dr(8) & ""
            TxtWA.Text = dr("WashingAllowance") & ""
            ' Also called directly, since TextChanged does not fire when a box already held the
            ' same value, and BAVar may have changed since the last calculation.
            CalBonus()
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
    End Sub

    ''' <summary>
    ''' The bonus is 8.33 percent of Text13 plus TxtDAVDA, rounded to a whole number. For example,
    ''' 10000 + 2000 = 12000, and 12000 × 8.33 × 0.01 = 999.6, which shows as 1000. Math.Round
    ''' rounds an exact .5 to the even neighbour.
    ''' </summary>
    Sub CalBonus()
        If BAVar = "Y" Then
            Text19.Text = Math.Round(((Val(Text13.Text) + Val(TxtDAVDA.Text)) * 8.33) * 0.01, 0)
        Else
            ' Units not found in Customer, or marked "N", get no bonus.
            Text19.Text = "00"
        End If
    End Sub

    ''' <summary>
    ''' Sums the nine amount boxes with Val, so an empty or non-numeric box adds 0, and text such as
    ''' 1500abc adds 1500.
    ''' </summary>
    Sub txtTotal()
        LabelTotal.Text = Val(Text13.Text) + Val(Text14.Text) + Val(Text15.Text) + Val(Text16.Text) + Val(Text17.Text) + Val(Text18.Text) + Val(Text23.Text) + Val(TxtDAVDA.Text) + Val(TxtWA.Text)
    End Sub

    ''' <summary>
    ''' Text13 and TxtDAVDA feed the bonus, so their handlers recompute it as well as the total; the
    ''' other amount boxes only refresh the total.
    ''' </summary>
    Private Sub Text13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text13.TextChanged
        txtTotal()
        CalBonus()
    End Sub

    Private Sub TxtDAVDA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDAVDA.TextChanged
        txtTotal()
        CalBonus()
    End Sub

    Private Sub Text14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text14.TextChanged
        txtTotal()
    End Sub

    Private Sub Text15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text15.TextChanged
        txtTotal()
    End Sub

    Private Sub TxtWA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtWA.TextChanged
        txtTotal()
    End Sub

    Private Sub Text16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text16.TextChanged
        txtTotal()
    End Sub

    Private Sub Text17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text17.TextChanged
        txtTotal()
    End Sub

    Private Sub Text18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text18.TextChanged
        txtTotal()
    End Sub

    Private Sub Text23_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text23.TextChanged
        txtTotal()
    End Sub

    Private Sub Text1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.Leave
        Text1.Text = UCase(Text1.Text)
    End Sub

    ''' <summary>
    ''' Uppercases the code, makes it the current key, and counts its rows. If the ESS no is shared
    ''' and no unit is chosen, it stops with a prompt; otherwise it loads the record, or clears the
    ''' boxes for a new one.
    ''' </summary>
    Private Sub Text0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text0.Leave
        Text0.Text = UCase(Text0.Text)
        essNoVar = Text0.Text
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd1 As SqlClient.SqlCommand
        Dim dr1 As SqlClient.SqlDataReader
        cmd1 = New SqlClient.SqlCommand("select count(essNo) from EmpMain where ESSNo='" & SqlStr(essNoVar) & "'", Conn)
        dr1 = cmd1.ExecuteReader
        If dr1.Read Then
            K = dr1(0)
        End If
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' For example, an ESS no found in 3 units with an empty unit box shows the count and loads
        ' nothing. Once a unit is chosen, the same code loads that unit's row.
        If K > 1 And Combo1.Text = "" Then
            MsgBox("Please Select the Unit This EES No Found " & K & " times")
        Else
            DisFindRec()
        End If
    End Sub

    Private Sub Text0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text0.KeyPress
        ' Pressing Enter in the code box runs the same lookup as leaving it.
        If Asc(e.KeyChar) = 13 Then Text0_Leave(Me, e)
    End Sub

    Private Sub TxtFName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFName.Leave
        ' Stored in uppercase, like the name and the code.
        TxtFName.Text = UCase(TxtFName.Text)
    End Sub

End Class
