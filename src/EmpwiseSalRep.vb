Public Class EmpwiseSalRep
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub EmpwiseSalRep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FromDate.Value = Date.Now.Date
        ToDate.Value = Date.Now.Date
        MsfInit()
    End Sub
    ''' <summary>
    ''' Clears the rows and leaves two empty ones. The column order matches the order of the SELECT
    ''' columns and the sheet letters A to K.
    ''' </summary>
    Sub MsfInit()
        '-------------------------------INITIALIZE MSF----------------
        MSF.Rows.Clear()
        MSF.ColumnCount = 11
        MSF.RowCount = 2
        With MSF.Columns(0)
            .Width = 70
            .HeaderText = "ESSNo"
        End With
        With MSF.Columns(1)
            .Width = 180
            .HeaderText = "Name"
        End With
        With MSF.Columns(2)
            .Width = 120
            .HeaderText = "Unit"
        End With
        With MSF.Columns(3)
            .Width = 80
            .HeaderText = "Month"
        End With
        With MSF.Columns(4)
            .Width = 80
            .HeaderText = "Total"
        End With
        With MSF.Columns(5)
            .Width = 80
            .HeaderText = "PF"
        End With
        With MSF.Columns(6)
            .Width = 80
            .HeaderText = "ESI"
        End With
        With MSF.Columns(7)
            .Width = 80
            .HeaderText = "PT"
        End With
        With MSF.Columns(8)
            .Width = 80
            .HeaderText = "InsAmt"
        End With
        With MSF.Columns(9)
            .Width = 80
            .HeaderText = "TotDet"
        End With
        With MSF.Columns(10)
            .Width = 80
            .HeaderText = "Tot Salary"
        End With
    End Sub

    Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
        '-------------------INITIALIZE MSF-------------------------------
        MsfInit()

        '-------------------LOAD DATABASE------------------------
        Dim TotAmt As Long
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The connection is closed first because opening an already open connection throws.
        Conn.Open()

        ' Both month bounds are inclusive, and the results are ordered by month and then by unit.
        Dim Com As New SqlClient.SqlCommand("select essNo,eName,Unit,aMonth,totalE,PF,ESI,PT,InsAmt,TotalD,FinalSal from AttnSal where  essNo=@EssNo and (aMonth  >=@FromMonth and aMonth  <=@ToMonth) order by aMonth,Unit", Conn)
        Com.Parameters.AddWithValue("@EssNo", Text0.Text)
        Com.Parameters.AddWithValue("@FromMonth", DateFormat(FromDate.Value))
        Com.Parameters.AddWithValue("@ToMonth", DateFormat(ToDate.Value))
        Dim Rs As SqlClient.SqlDataReader
        Rs = Com.ExecuteReader
        I = 0
        Do While Rs.Read
            MSF.Rows(I).Cells(0).Value = Rs(0).ToString
            MSF.Rows(I).Cells(1).Value = Rs(1).ToString
            MSF.Rows(I).Cells(2).Value = Rs(2).ToString
            MSF.Rows(I).Cells(3).Value = Format(Rs(3), "MMM/yyyy")
            MSF.Rows(I).Cells(4).Value = Math.Round(Rs(4), 0)
            MSF.Rows(I).Cells(5).Value = Math.Round(Rs(5), 0)
            MSF.Rows(I).Cells(6).Value = Math.Round(Rs(6), 0)
            MSF.Rows(I).Cells(7).Value = Math.Round(Rs(7), 0)
            MSF.Rows(I).Cells(8).Value = Math.Round(Rs(8), 0)
            MSF.Rows(I).Cells(9).Value = Math.Round(Rs(9), 0)
            MSF.Rows(I).Cells(10).Value = Math.Round(Rs(10), 0)
            I = I + 1
            MSF.Rows.Add(1)
        Loop
        If Conn.State = ConnectionState.Open Then Conn.Close()
        '---------------------calculate total-------------
        MSF.Rows.Add(2)
        K = 4
        Do While K <= 10
            TotAmt = 0
            ' J runs from 0 through the blank row I. After the loop, J equals I + 1, so with three
            ' records the sums of rows 0 to 3 land in row 4. TotAmt is a Long, so each total is a
            ' whole number.
            For J = 0 To I
                TotAmt = TotAmt + MSF.Rows(J).Cells(K).Value
            Next
            MSF.Rows(J).Cells(2).Value = "Total"
            MSF.Rows(J).Cells(K).Value = TotAmt
            K = K + 1
        Loop
        '--------------------------

    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

    End Sub

    Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
        Dim Filename As String
        ' Uses a fixed name in the application folder. Because alerts are turned off before
        ' saving, each export replaces the previous file.
        Filename = System.AppDomain.CurrentDomain.BaseDirectory() & "eagleExcelSheet.xlsx"
        Dim r As Integer, rnoVar As Integer
        ' Late binding through CreateObject requires Excel to be installed on the machine.
        Dim ExcelObj As Object = CreateObject("Excel.Application") 'Refers to MS Excel Application
        Dim Book As Object = ExcelObj.Workbooks.Add
        Dim Sheet As Object = Book.Worksheets(1)
        ' rnoVar excludes the grid's last row from the export.
        r = 0 : rnoVar = MSF.RowCount - 1
        StrVar = ""
        Sheet.Range("A1").Value = "Unitwise Salary STATEMENT "

        ' Chr(I + 65) turns columns 0 to 10 into the letters A to K.
        For I = 0 To 10
            StrVar = Chr(I + 65) & "2"
            Sheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
        Next
        Do While r < rnoVar
            For K = 0 To 10
                ' Row 1 holds the title and row 2 the headers, so grid row r goes to sheet row r + 3,
                ' for example row 0 to A3.
                StrVar = Chr(K + 65) & r + 3
                Sheet.Range(StrVar).Value = MSF.Rows(r).Cells(K).Value
            Next
            r = r + 1
        Loop
        ExcelObj.DisplayAlerts = False
        Book.SaveAs(Filename)
        ExcelObj.Quit()
        ' Excel has already quit, so the saved file is reopened in a new Excel process. The path
        ' is quoted so spaces in it survive.
        System.Diagnostics.Process.Start("EXCEL.EXE", """" & Filename & """")

    End Sub
End Class
