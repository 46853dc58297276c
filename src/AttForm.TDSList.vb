' Lists one month's high-salary rows from AttnSal in the grid MSF with a totals row, exports
' whatever the grid holds to an Excel workbook, marks the selected employee inactive, and deletes
' a unit's month salary sheet. Every database handler closes Conn if it is open and then reopens
' it. The handlers share form-level counters (I, J, K, n1Var) and StrVar. Export only reflects the
' grid, so the list must be loaded before exporting it.
Imports System.Data.SqlClient


Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the grid from the query, then adds a label and column sums in the spare row that
    ''' follows the last record.
    ''' </summary>
    Private Sub butTDSList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTDSList.Click
        Dim cmdTDS As SqlClient.SqlCommand, Tot As Double, r As SqlClient.SqlDataReader
        MsfInit()
        MsfInit1()
        ' The grid now holds salary rows, which Save Attn must not write back as attendance.
        butSaveAttn.Enabled = False
        MSF.RowCount = 2
        I = 0

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        ' Only rows with sheet number 1 and a final salary of at least 21000 are listed, in ESS
        ' order, for the month from the date picker.
        cmdTDS = New SqlClient.SqlCommand("select * from AttnSal where  aMonth=@aMonth  and salNo=1 and finalsal >= 21000 order by essNo", Conn)
        cmdTDS.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        r = cmdTDS.ExecuteReader
        Do While r.Read

            MSF.Rows(I).Cells(0).Value = r.Item(1).ToString
            MSF.Rows(I).Cells(1).Value = r.Item(2).ToString

            MSF.Rows(I).Cells(3).Value = r.Item(4).ToString
            MSF.Rows(I).Cells(4).Value = r.Item(5).ToString
            MSF.Rows(I).Cells(5).Value = r.Item(6).ToString
            MSF.Rows(I).Cells(11).Value = Math.Round(r.Item("Basic"), 0)
            MSF.Rows(I).Cells(12).Value = Math.Round(r.Item("davda"), 0)
            MSF.Rows(I).Cells(13).Value = Math.Round(r.Item("HRA"), 0)
            MSF.Rows(I).Cells(14).Value = Math.Round(r.Item("Conv"), 0)
            MSF.Rows(I).Cells(16).Value = Math.Round(r.Item("Alw"), 0)
            MSF.Rows(I).Cells(17).Value = Math.Round(r.Item("LeaveWage"), 0)
            ' Cell 15 takes WoAmt although it is set out of order. Cells 2, 6 to 10 and 27 stay
            ' unset here.
            MSF.Rows(I).Cells(15).Value = Math.Round(r.Item("WoAmt"), 0)
            MSF.Rows(I).Cells(18).Value = Math.Round(r.Item("AdAmt"), 0)
            MSF.Rows(I).Cells(19).Value = Math.Round(r.Item("washingWage"), 0)
            MSF.Rows(I).Cells(20).Value = Math.Round(r.Item("NFHAmt"), 0)
            MSF.Rows(I).Cells(21).Value = Math.Round(r.Item("totalE"), 0)

            MSF.Rows(I).Cells(22).Value = Math.Round(r.Item("PF"), 0)
            MSF.Rows(I).Cells(23).Value = Math.Round(r.Item("ESI"), 0)
            MSF.Rows(I).Cells(24).Value = Math.Round(r.Item("PT"), 0)
            MSF.Rows(I).Cells(25).Value = Math.Round(r.Item("TDSAmt"), 0)
            MSF.Rows(I).Cells(26).Value = Math.Round(r.Item("TotalD"), 0)
            MSF.Rows(I).Cells(28).Value = Math.Round(r.Item("FinalSal"), 0)

            I = I + 1
            MSF.Rows.Add(1)

        Loop

        K = 3
        Do While K <= 28
            Tot = 0
            For J = 0 To I
                Tot = Tot + Val(MSF.Rows(J).Cells(K).Value)
            Next
            MSF.Rows(J - 1).Cells(2).Value = "Total"
            MSF.Rows(J - 1).Cells(K).Value = Tot
            K = K + 1
        Loop

    End Sub

    Private Sub ButNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNW.Click
        Dim cmd As SqlClient.SqlCommand
        ' A unit is required because the update below matches both the ESS number and the unit.
        If Combo1.Text = "" Then MsgBox("Please select the Unit Name") : Exit Sub
        ' Acts on the currently selected grid row, whose first cell holds the ESS number.
        If Windows.Forms.MessageBox.Show(" Ess No : " & MSF.CurrentRow.Cells(0).Value & " will be set discontinued, Click yes to continu", "", MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub


        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()

        StrSql = "update EmpMain set active='NO' where ESSNo=@essNo  and unit=@unit"
        cmd = New SqlClient.SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@essNo", Convert.ToString(MSF.CurrentRow.Cells(0).Value))
        cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        cmd.ExecuteNonQuery()
        If Conn.State = ConnectionState.Open Then Conn.Close()

    End Sub

    Private Sub butTDSExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTDSExcel.Click
        ' Each export writes to the same file in the application folder. DisplayAlerts is turned
        ' off before SaveAs so an existing file is replaced without a prompt.
        Dim fileName As String = AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"



        Dim excel As Object = CreateObject("Excel.Application")
        Dim wb As Object = excel.Workbooks.Add
        Dim ws As Object = wb.Worksheets(1)

        n1Var = 0
        n2Var = 1

        ' The loop stops before the last grid row. With 5 rows, grid rows 0 to 3 go to sheet rows
        ' 4 to 7.
        rnoVar = MSF.RowCount - 1

        StrVar = ""
        ws.Range("A1").Value = "Bonus STATEMENT "
        ws.Range("A2").Value = "Month  " & Format(cmDate.Value, "MM/yyyy")


        ' The headers go to row 3, below the title and the month. Indexes 0 to 25 map to A to Z and
        ' 26 to 28 map to AA to AC; for example, 27 gives 27 Mod 26 = 1, which is "AB".
        For I = 0 To 28

            If I > 25 Then
                StrVar = "A"
                StrVar = StrVar & Chr(I Mod 26 + 65) & "3"
            Else
                StrVar = Chr(65 + I) & "3"
            End If
            ws.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next

        Do While n1Var < rnoVar
            For K = 0 To 28

                If K > 25 Then
                    StrVar = "A"
                    StrVar = StrVar & Chr(K Mod 26 + 65) & n1Var + 4
                Else
                    ' Grid row n goes to sheet row n + 4, below the header row.
                    StrVar = Chr(65 + K) & n1Var + 4
                End If
                ws.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
            Next

            n1Var = n1Var + 1
        Loop

        excel.DisplayAlerts = False
        wb.SaveAs(fileName)
        excel.Quit()
        ' Excel is closed after saving and the file is reopened in a new Excel process. The quotes
        ' keep paths that contain spaces intact.
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & fileName & """")
    End Sub

    Private Sub butSalSheetDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSalSheetDelete.Click
        If MsgBoxResult.Yes = MsgBox("Are you sure you want delete this month salary sheet of this Unit", MsgBoxStyle.YesNo) Then

            If Conn.State = ConnectionState.Open Then Conn.Close()
            Conn.Open()
            ' Uses the form's unitVar rather than the combo text, and salNo 1 matches the sheet
            ' that the TDS list reads.
            StrSql = "Delete from AttnSal where Unit=@unit and aMonth=@aMonth and salNo=1"
            Dim cmd As New SqlClient.SqlCommand(StrSql, Conn)
            cmd.Parameters.AddWithValue("@unit", If(unitVar, ""))
            cmd.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
            cmd.ExecuteNonQuery()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End If
    End Sub

End Class
