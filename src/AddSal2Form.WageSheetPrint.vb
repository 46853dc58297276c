' Prints a wage sheet one page per PrintPage call. Each page gets a background image, the month,
' Combo1's text and AddVar at the top, then one row per record read from DR1p at fixed column
' positions. n1Var is not local, so the row count carries over between calls. A page breaks after
' every tenth row, and the total is printed once n1Var equals rnoVar. DR1p must already be open
' before printing starts.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim asm As System.Reflection.Assembly
        Dim strExePath As String
        Dim filepath As String

        asm = System.Reflection.Assembly.GetExecutingAssembly()
        strExePath = asm.Location
        filepath = Path.GetDirectoryName(strExePath)
        Dim prFont As New Font("Verdana", 10)
        ' The image path is built from the running assembly's folder, so newformt1.png must sit
        ' beside the executable.
        Dim prImage As Image = Image.FromFile(filepath & "\newformt1.png")

        e.Graphics.DrawImage(prImage, 20, 10)
        Dim x As Integer
        Dim Y As Integer
        Y = 10
        x = 1230
        prFont = New Font("Arial", 10)
        e.Graphics.DrawString(Format(cmDate.Value, "MM/yyyy"), prFont, Brushes.Black, x, Y)

        Y = 25
        x = 645
        e.Graphics.DrawString(Combo1.Text, prFont, Brushes.Black, x, Y)

        Y = 45
        e.Graphics.DrawString(AddVar, prFont, Brushes.Black, x, Y)


        Y = 250 'other entries start from this row

        x = 20
        Dim XCor(29) As Integer
        XCor(0) = 70
        XCor(1) = 105
        XCor(2) = 136
        XCor(3) = 195
        XCor(4) = 245
        XCor(5) = 290
        XCor(6) = 335
        XCor(7) = 370
        XCor(8) = 410
        XCor(9) = 440
        XCor(10) = 485
        XCor(11) = 515
        XCor(12) = 555
        XCor(13) = 600
        XCor(14) = 640
        XCor(15) = 710
        XCor(16) = 750
        XCor(17) = 790
        XCor(18) = 830
        XCor(19) = 875
        XCor(20) = 900
        XCor(21) = 930
        XCor(22) = 965
        XCor(23) = 1000
        XCor(24) = 1030
        XCor(25) = 1065
        XCor(26) = 1115
        XCor(27) = 1165
        XCor(28) = 1230
        XCor(29) = 1280


        prFont = New Font("Arial", 8)

        While DR1p.Read
            ' Columns 0 to 26 are rounded numbers, and a grey divider runs 5 units left of each
            ' column.
            For I = 0 To 26
                e.Graphics.DrawString(Math.Round(Val(DR1p(I))), prFont, Brushes.Black, XCor(I), Y)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, Y - 10, XCor(I) - 5, Y + 40)
            Next
            For I = 27 To 28
                e.Graphics.DrawString(DR1p(I), prFont, Brushes.Black, XCor(I), Y)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, Y - 10, XCor(I) - 5, Y + 40)
            Next
            ' Column 29 is drawn 15 units lower, beneath the row's other values.
            e.Graphics.DrawString(DR1p(29), prFont, Brushes.Black, XCor(29), Y + 15)

            e.Graphics.DrawString("Nil", prFont, Brushes.Black, 20, Y)
            e.Graphics.DrawString(DR1p(29), prFont, Brushes.Black, 20, Y + 15)

            e.Graphics.DrawLine(Pens.Gray, 20, Y + 40, 1500, Y + 40)
            ' Each row takes 50 units, so ten rows starting at Y = 250 end near 750.
            Y = Y + 50
            n1Var = n1Var + 1 'entries count
            If n1Var = rnoVar Then
                prFont = New Font("Arial", 10)
                ' The total sits 150 units below the last row.
                Y = Y + 150
                e.Graphics.DrawString("Total Amount : " & TotalAmtVar, prFont, Brushes.Black, 20, Y + 15)
                AmtWords(TotalAmtVar)
                e.Graphics.DrawString(AmtString, prFont, Brushes.Black, 250, Y + 15)
                ' The payment date is fixed at day 7 of the month after cmDate.
                e.Graphics.DrawString("Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), prFont, Brushes.Black, 1200, Y + 15)

                e.HasMorePages = False
            Else
                ' For example, when n1Var reaches 10, n2Var is 0, so another page is requested.
                ' The next call resumes at the reader's next record with Y back at 250.
                n2Var = (n1Var Mod 10)
                If n2Var = 0 Then e.HasMorePages = True : Exit Sub
            End If
        End While
    End Sub

End Class
