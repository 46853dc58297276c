Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page. DR1p stays open between calls, so each page resumes at the next
    ''' unread row, and n1Var counts rows across all pages.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim asm As System.Reflection.Assembly
        Dim strExePath As String
        Dim filepath As String

        asm = System.Reflection.Assembly.GetExecutingAssembly()
        strExePath = asm.Location
        filepath = Path.GetDirectoryName(strExePath)
        Dim prFont As New Font("Verdana", 10)
        ' The blank form image is read from the folder holding the executable.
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
        ' These are the x positions of the 30 columns. Columns 0 to 26 print as rounded numbers,
        ' 27 and 28 as text, and 29 is printed lower in its cell.
        Dim sh(29) As Integer
        sh(0) = 70
        sh(1) = 105
        sh(2) = 136
        sh(3) = 195
        sh(4) = 245
        sh(5) = 290
        sh(6) = 335
        sh(7) = 370
        sh(8) = 410
        sh(9) = 440
        sh(10) = 485
        sh(11) = 515
        sh(12) = 555
        sh(13) = 600
        sh(14) = 640
        sh(15) = 710
        sh(16) = 750
        sh(17) = 790
        sh(18) = 830
        sh(19) = 875
        sh(20) = 900
        sh(21) = 930
        sh(22) = 965
        sh(23) = 1000
        sh(24) = 1030
        sh(25) = 1065
        sh(26) = 1115
        sh(27) = 1165
        sh(28) = 1230
        sh(29) = 1280


        prFont = New Font("Arial", 8)

        While DR1p.Read
            For I = 0 To 26
                e.Graphics.DrawString(Math.Round(Val(DR1p(I))), prFont, Brushes.Black, sh(I), Y)
                e.Graphics.DrawLine(Pens.Gray, sh(I) - 5, Y - 10, sh(I) - 5, Y + 40)
            Next
            For I = 27 To 28
                e.Graphics.DrawString(DR1p(I), prFont, Brushes.Black, sh(I), Y)
                e.Graphics.DrawLine(Pens.Gray, sh(I) - 5, Y - 10, sh(I) - 5, Y + 40)
            Next
            e.Graphics.DrawString(DR1p(29), prFont, Brushes.Black, sh(29), Y + 15)

            e.Graphics.DrawString("Nil", prFont, Brushes.Black, 20, Y)
            e.Graphics.DrawString(DR1p(29), prFont, Brushes.Black, 20, Y + 15)

            e.Graphics.DrawLine(Pens.Gray, 20, Y + 40, 1500, Y + 40)
            ' Each row takes 50 units, so ten rows starting at 250 end at 750.
            Y = Y + 50
            n1Var = n1Var + 1 'entries count
            ' rnoVar must equal the row count, or the totals never print.
            If n1Var = rnoVar Then
                prFont = New Font("Arial", 10)
                Y = Y + 150
                e.Graphics.DrawString("Total Amount : " & TotalAmtVar, prFont, Brushes.Black, 20, Y + 15)
                AmtWords(TotalAmtVar)
                e.Graphics.DrawString(AmtString, prFont, Brushes.Black, 250, Y + 15)
                ' The payment date is the 7th of the month after the selected one.
                e.Graphics.DrawString("Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), prFont, Brushes.Black, 1200, Y + 15)

                e.HasMorePages = False
            Else
                ' After every tenth row the page ends. The next call redraws the header and
                ' continues.
                n2Var = (n1Var Mod 10)
                If n2Var = 0 Then e.HasMorePages = True : Exit Sub
            End If
        End While
    End Sub

End Class
