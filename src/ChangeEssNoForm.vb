' Renames an employee's ESS number within one unit and shows who a number belongs to. Loading
' fills Combo1 with customer numbers, which then act as the unit filter. Button1 looks up the old
' number in empMain and shows the name and rank. ButUpdate rewrites the number in empmain and
' attnsal. The load, lookup and update handlers each close and reopen the shared Conn before
' querying.
Imports System.Data.SqlClient
Public Class ChangeEssNoForm
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ChangeEssNoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Closing first lets Open succeed even when an earlier handler left Conn open, since
        ' opening an already open connection throws.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim dr As SqlDataReader
        dr = cmd.ExecuteReader
        While dr.Read
            ' Each customer number becomes a choice whose text is later matched against the unit
            ' column.
            Combo1.Items.Add(dr(0))
        End While


    End Sub

    Private Sub ButUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUpdate.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Both updates run in one transaction, so the number changes in empmain and attnsal
        ' together or, if either fails, in neither.
        Dim trans As SqlTransaction = Conn.BeginTransaction()
        Try
            StrSql = "update empmain set essno=@NewEssNo where essno=@OldEssNo and unit=@Unit"
            Dim cmd As New SqlCommand(StrSql, Conn)
            cmd.Transaction = trans
            ' Both numbers are upper-cased, so "ab12" is stored and matched as "AB12"; the unit is
            ' passed untrimmed here but trimmed in the lookup.
            cmd.Parameters.AddWithValue("@NewEssNo", UCase(Text1.Text))
            cmd.Parameters.AddWithValue("@OldEssNo", UCase(Text0.Text))
            cmd.Parameters.AddWithValue("@Unit", Combo1.Text)
            cmd.ExecuteNonQuery()


            StrSql = "update attnsal set essno=@NewEssNo where essno=@OldEssNo and unit=@Unit"
            Dim cmd1 As New SqlCommand(StrSql, Conn)
            cmd1.Transaction = trans
            cmd1.Parameters.AddWithValue("@NewEssNo", UCase(Text1.Text))
            cmd1.Parameters.AddWithValue("@OldEssNo", UCase(Text0.Text))
            cmd1.Parameters.AddWithValue("@Unit", Combo1.Text)
            cmd1.ExecuteNonQuery()
            trans.Commit()
        Catch
            trans.Rollback()
            ' Rethrowing after the rollback skips the success message below.
            Throw
        End Try
        If Conn.State = ConnectionState.Open Then Conn.Close()
        MsgBox("Successfully Changed Please Continue")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()


        Dim cmd As New SqlCommand("select unit,eName,eDes from empMain where essno=@EssNo and unit = @Unit", Conn)
        cmd.Parameters.AddWithValue("@EssNo", UCase(Text0.Text))
        cmd.Parameters.AddWithValue("@Unit", Trim(Combo1.Text))
        Dim dr As SqlDataReader
        dr = cmd.ExecuteReader
        If dr.Read Then

            ' Columns 1 and 2 are eName and eDes; column 0, unit, isn't displayed.
            TxtDet.Text = "Name : " & dr(1) & vbNewLine & "Rank : " & dr(2)

        Else : TxtDet.Text = "Record Not Found "
        End If
    End Sub
End Class
