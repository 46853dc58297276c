' Lets a user browse and edit employee records from the EmpMain table in a grid, save the edited
' rows back, and export the grid to an Excel workbook. The display buttons each set the shared
' StrVar query and the filterVar text, then call MsfInit, which rebuilds the grid from that query.
' Leaving a cell writes "x" into hidden column 10 of its row, and ButtonSave_Click updates only
' rows carrying that mark. Every database step closes and reopens the shared Conn before issuing
' its command.
Imports System.Data.Sql
Imports System.Data.SqlClient
Public Class EmpDetEntryForm
    ''' <summary>
    ''' cNoVar and rNoVar hold the last cell position seen by MSF_CellLeave; ButtonExcel_Click
    ''' reuses rNoVar as its row limit.
    ''' </summary>
    Dim cNoVar, rNoVar As Integer
    Dim filterVar As String = ""

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub


    Private Sub EmpDetEntryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Closing first means a reader left open on the shared connection cannot block this
        ' command.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As SqlClient.SqlCommand
        cmd = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader()

        ' Each customer number becomes a choice in Combo1, which butDisDetails_Click then uses as
        ' a unit filter.
        While reader.Read()
            Combo1.Items.Add(reader(0))
        End While


    End Sub
    ''' <summary>
    ''' Rebuilds MSF from whatever query is in StrVar at the time of the call.
    ''' </summary>
    Sub MsfInit()

        MSF.Rows.Clear()
        MSF.ColumnCount = 13
        MSF.RowCount = 2

        Dim col As DataGridViewColumn

        col = MSF.Columns(0)
        col.Width = 60
        col.HeaderText = "ESSNo"
        col = MSF.Columns(1)
        col.Width = 140
        col.HeaderText = "Name"
        col = MSF.Columns(2)
        col.Width = 100
        col.HeaderText = "Unit"
        col = MSF.Columns(3)
        col.Width = 100
        col.HeaderText = "AcNo"
        col = MSF.Columns(4)
        col.Width = 100
        col.HeaderText = "RefNo"
        col = MSF.Columns(5)
        col.Width = 100
        col.HeaderText = "ESINo"
        col = MSF.Columns(6)
        col.Width = 100
        col.HeaderText = "PFNo"
        col = MSF.Columns(7)
        col.Width = 100
        col.HeaderText = "Father Name"
        col = MSF.Columns(8)
        col.Width = 100
        col.HeaderText = "DOB"
        col = MSF.Columns(9)
        col.Width = 100
        col.HeaderText = "DOJ"
        col = MSF.Columns(10)
        ' Column 10 is squeezed to its minimum width and has no header because it only holds the
        ' "x" edit marker.
        col.Width = col.MinimumWidth
        col.HeaderText = ""
        col = MSF.Columns(11)
        col.Width = 100
        col.HeaderText = "PolicyNo"
        col = MSF.Columns(12)
        col.Width = 100
        col.HeaderText = "New PFNo"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        Dim cmd As SqlClient.SqlCommand
        cmd = New SqlClient.SqlCommand(StrVar, Conn)
        cmd.Parameters.AddWithValue("@filter", filterVar)
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader()

        I = 0
        While reader.Read()
            MSF.Rows(I).Cells(0).Value = reader(0).ToString()
            MSF.Rows(I).Cells(1).Value = reader(1).ToString()
            MSF.Rows(I).Cells(2).Value = reader(2).ToString()
            MSF.Rows(I).Cells(3).Value = reader(3)
            MSF.Rows(I).Cells(4).Value = reader(4)
            MSF.Rows(I).Cells(5).Value = reader(5)

            ' A null or empty PF number is shown as a fixed default text.
            MSF.Rows(I).Cells(6).Value = IIf(IsDBNull(reader(6)), "", reader(6))
            If (MSF.Rows(I).Cells(6).Value = "") Then
                MSF.Rows(I).Cells(6).Value = "KN/13723/"
            End If
            MSF.Rows(I).Cells(7).Value = reader(7)
            MSF.Rows(I).Cells(8).Value = reader(8)
            MSF.Rows(I).Cells(9).Value = reader(9)

            ' Reader fields 10 and 11 go to cells 11 and 12, which leaves the marker cell empty
            ' after a reload.
            MSF.Rows(I).Cells(11).Value = reader(10)
            MSF.Rows(I).Cells(12).Value = reader(11)
            I = I + 1

            MSF.Rows.Add(1)
        End While
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        ' Upper-cased before it is bound, so a lower-case entry still matches upper-case units.
        filterVar = UCase(Combo1.Text)
        StrVar = "select ESSNo,eName,Unit,HDFCNo,IciciRefNo,ESINo,PFNo,fName,dob,doj,PolicyNo,newPFNo from EmpMain where unit = @filter order by eName"

        MsfInit()

    End Sub

    Private Sub ButtonDis1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDis1.Click
        filterVar = UCase(Text0.Text)
        StrVar = "select ESSNo,eName,Unit,HDFCNo,IciciRefNo,ESINo,PFNo,fName,dob,doj,PolicyNo,newPFNo from EmpMain where essno = @filter order by essNo"

        MsfInit()

    End Sub

    Private Sub ButDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDisAll.Click
        ' This query has no @filter; MsfInit still binds filterVar, and the query does not use it.
        StrVar = "select ESSNo,eName,Unit,HDFCNo,IciciRefNo,ESINo,PFNo,fName,dob,doj,PolicyNo,newPFNo from EmpMain  order by essNo"
        MsfInit()
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' Every value is sent as text through "" &, which turns an empty or null cell into "". The
        ' "x" marks are not cleared here, so pressing Save again resends the same rows.
        For I = 0 To MSF.RowCount - 1
            If (MSF.Rows(I).Cells(10).Value = "x") Then
                ' With no DOB in the grid (an empty cell or a null loaded from the database) the
                ' update leaves dob out, so the stored date stays as it is.
                If "" & MSF.Rows(I).Cells(8).Value = "" Then
                    StrVar = "update empMain set hdfcno=@hdfcno, IciciRefNo=@refno, ESINo=@esino, PFNo=@pfno, fName=@fname, PolicyNo=@policyno, NewPFNo=@newpfno where essno=@essno and unit=@unit"
                Else
                    StrVar = "update empMain set hdfcno=@hdfcno, IciciRefNo=@refno, ESINo=@esino, PFNo=@pfno, fName=@fname, dob=@dob,  PolicyNo=@policyno, NewPFNo=@newpfno where essno=@essno and unit=@unit"
                End If
                ' Each marked row reopens the connection before its own update.
                If Conn.State = ConnectionState.Open Then Conn.Close()
                Conn.Open()
                Dim cmd As SqlClient.SqlCommand
                cmd = New SqlClient.SqlCommand(StrVar, Conn)
                cmd.Parameters.AddWithValue("@hdfcno", "" & MSF.Rows(I).Cells(3).Value)
                cmd.Parameters.AddWithValue("@refno", "" & MSF.Rows(I).Cells(4).Value)
                cmd.Parameters.AddWithValue("@esino", "" & MSF.Rows(I).Cells(5).Value)
                cmd.Parameters.AddWithValue("@pfno", "" & MSF.Rows(I).Cells(6).Value)
                cmd.Parameters.AddWithValue("@fname", "" & MSF.Rows(I).Cells(7).Value)
                ' @dob is bound in both cases. When the query has no dob it goes unused.
                cmd.Parameters.AddWithValue("@dob", "" & MSF.Rows(I).Cells(8).Value)
                cmd.Parameters.AddWithValue("@policyno", "" & MSF.Rows(I).Cells(11).Value)
                cmd.Parameters.AddWithValue("@newpfno", "" & MSF.Rows(I).Cells(12).Value)
                ' A row is matched on both ESS number and unit, so editing either of these cells
                ' in the grid changes which record is updated.
                cmd.Parameters.AddWithValue("@essno", "" & MSF.Rows(I).Cells(0).Value)
                cmd.Parameters.AddWithValue("@unit", "" & MSF.Rows(I).Cells(2).Value)
                cmd.ExecuteNonQuery()

            End If
        Next
        MsgBox("Completed ")
    End Sub

    Private Sub MSF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MSF.KeyPress
    End Sub

    Private Sub MSF_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MSF.CellLeave
        ' The row being left is marked, even if nothing in it was typed.
        rNoVar = MSF.CurrentCell.RowIndex
        cNoVar = MSF.CurrentCell.ColumnIndex

        ' Any error in setting the mark is ignored.
        On Error Resume Next
            MSF.Rows(rNoVar).Cells(10).Value = "x"

    End Sub

    Private Sub ButtonExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExcel.Click
        Dim oWb As Object
        Dim oSheet As Object
        Dim sFilename As String
        ' The workbook is saved beside the application, replacing the previous export each time.
        sFilename = AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        Dim Y As Integer
        ' Excel is driven through late binding, so its members are resolved at run time.
        Dim oExcel As Object = CreateObject("Excel.Application")
        oWb = oExcel.Workbooks.Add
        oSheet = oWb.Worksheets(1)
        Y = 0
        ' Y runs while below RowCount - 1, so the last grid row is not written.
        rNoVar = MSF.RowCount - 1
        StrVar = ""
        oSheet.Range("A1").Value = "Emp List"

        ' Only columns 0 to 12 are written, so Chr(I + 65) gives A through M and the I > 25 branch
        ' is not reached. For example, I = 3 gives "D2".
        For I = 0 To 12
            If (I > 25) Then
                StrVar = "A"
                StrVar = StrVar & Chr((I Mod 26) + 65) & "2"
            Else
                StrVar = Chr(I + 65) & "2"
            End If

            oSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        ' Grid row Y goes to sheet row Y + 3, below the title in row 1 and the headers in row 2.
        Do While Y < rNoVar
            For K = 0 To 12
                If K > 25 Then
                    StrVar = "A"
                    ' + binds tighter than &, so Y + 3 is added before it is joined to the letter.
                    ' For example, K = 0 and Y = 0 give "A3".
                    StrVar = StrVar & Chr(K Mod 26 + 65) & Y + 3
                Else
                    StrVar = Chr(K + 65) & Y + 3
                End If
                oSheet.Range(StrVar).Value = MSF.Rows(Y).Cells(K).Value
            Next
            Y = Y + 1
        Loop
        ' With alerts off, SaveAs can overwrite an existing file without asking.
        oExcel.DisplayAlerts = False
        oWb.SaveAs(sFilename)
        oExcel.Quit()
        ' The path is wrapped in quotes so a folder name with spaces reaches Excel as one
        ' argument.
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & sFilename & """")

    End Sub
End Class
