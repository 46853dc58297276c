' Sums NFHAmt per unit from AttnSal over the chosen month range, shows the results in a two-column
' grid ending in a Total row, and can copy that grid into a new Excel workbook. The details button
' rebuilds the grid before filling it. The Excel export reads whatever the grid holds at that
' moment.
Imports System.Data.SqlClient
Public Class NFHForm
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub NFHForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FromDate.Value = Date.Now.Date
        Me.ToDate.Value = Date.Now.Date
        MsfInit()
    End Sub
    ''' <summary>
    ''' Resets the grid to two empty rows with fixed headers, so results from an earlier query never
    ''' linger.
    ''' </summary>
    Sub MsfInit()

        MSF.Rows.Clear()
        MSF.ColumnCount = 2
        MSF.RowCount = 2

        With MSF.Columns(0)
            .Width = 280
            .HeaderText = "Unit Name"
        End With

        With MSF.Columns(1)
            .Width = 180
            .HeaderText = "Amount"
        End With


    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        MsfInit()

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd As New SqlCommand("select Unit,sum(NFHAmt) from AttnSal WHERE (aMonth  >='" & DateFormat(Me.FromDate.Value) & "' and aMonth <='" & DateFormat(Me.ToDate.Value) & "')  group by Unit order by unit", Conn)
        Dim rd As SqlDataReader
        rd = cmd.ExecuteReader

        I = 0

        While rd.Read

            MSF.Rows(I).Cells(0).Value = rd(0).ToString
            MSF.Rows(I).Cells(1).Value = Math.Round(rd(1), 0)
            I = I + 1
            MSF.Rows.Add(1)
        End While
        If Conn.State = ConnectionState.Open Then Conn.Close()

        ' Adds room below the trailing blank row for the Total row.
        MSF.Rows.Add(2)

        For K = 1 To 1
            Dim Total As Long = 0
            For J = 0 To I
                Total = Total + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(0).Value = "Total"
            MSF.Rows(J).Cells(1).Value = Total
        Next
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

    End Sub

    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click

        Dim Filename As String
        Filename = System.AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
        Dim objApp As Object
        Dim objBook As Object
        objApp = CreateObject("Excel.Application")
        objBook = objApp.Workbooks.Add

        Dim objSheets As Object
        objSheets = objBook.Worksheets(1)

        Dim col As Integer = 1
        StrVar = ""
        objSheets.Range("A1").Value = "Unitwise Salary STATEMENT "

        For I = 0 To 1
            StrVar = Chr(I + Asc("A")) & "2"
            objSheets.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next

        ' Stops at RowCount - 2, so the grid's last row is not exported.
        For Co As Integer = 0 To MSF.RowCount - 2
            For K = 0 To 1
                ' Sheet row 1 holds the title and row 2 the headers, so grid row 0 goes to sheet row 3.
                StrVar = Chr(K + Asc("A")) & Co + 3
                objSheets.Range(StrVar).Value = MSF.Rows(Co).Cells(K).Value
            Next
        Next Co

        ' Suppresses Excel's prompt, so SaveAs overwrites an existing file silently.
        objApp.DisplayAlerts = False
        objBook.SaveAs(Filename)
        objApp.Quit()
        ' Reopens the saved workbook in a separate Excel process for viewing.
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & Filename & """")
    End Sub
End Class
