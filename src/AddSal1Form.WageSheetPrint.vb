' Prints a wage sheet over a background image: a header from form controls, then one row per
' record from the shared reader DR1p. The counter n1Var persists between PrintPage calls, so each
' page resumes where the reader stopped; every tenth row ends a page, and the row where n1Var
' reaches rnoVar adds the totals.
Imports System.Data.SqlClient

Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim XCor() As Integer
        Dim filepath As String
        Dim XCordinate As Integer
        filepath = System.Reflection.Assembly.GetExecutingAssembly.Location()
        filepath = System.IO.Path.GetDirectoryName(filepath)
        Dim f As New Font("Verdana", 10)
        Dim image As System.Drawing.Image
        ' The image must sit in the executable's folder.
        image = System.Drawing.Image.FromFile(filepath + "\newformt1.png")
        e.Graphics.DrawImage(image, 20, 10)
        Dim YCordinate As Integer = 10

        XCordinate = 1230
        f = New Font("Arial", 10)
        e.Graphics.DrawString(Format(cmDate.Value, "MM/yyyy"), f, Brushes.Black, XCordinate, YCordinate)
        YCordinate = 25
        XCordinate = 645
        e.Graphics.DrawString(Combo1.Text, f, Brushes.Black, XCordinate, YCordinate)
        YCordinate = 45
        e.Graphics.DrawString(AddVar, f, Brushes.Black, XCordinate, YCordinate)

        YCordinate = 250
        XCordinate = 20
        ' One x position per reader column, indices 0 to 29, so each record needs at least 30
        ' columns.
        XCor = {70, 105, 136, 195, 245, 290, 335, 370, 410, 440, 485, 515, 555, 600, 640, 710, 750, 790, 830, 875, 900, 930, _
                965, 1000, 1030, 1065, 1115, 1165, 1230, 1280}
        f = New Font("Arial", 8)

        Do While DR1p.Read

            For I = 0 To 26
                ' Columns 0 to 26 print as whole numbers, each with a gray divider 5 units to its
                ' left.
                e.Graphics.DrawString(Math.Round(Val(DR1p(I)), 0), f, Brushes.Black, XCor(I), YCordinate)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, YCordinate - 10, XCor(I) - 5, YCordinate + 40)
            Next
            For I = 27 To 28
                e.Graphics.DrawString(DR1p(I), f, Brushes.Black, XCor(I), YCordinate)
                e.Graphics.DrawLine(Pens.Gray, XCor(I) - 5, YCordinate - 10, XCor(I) - 5, YCordinate + 40)
            Next
            ' Column 29 is drawn twice, at the far right and under "Nil" at the left margin.
            e.Graphics.DrawString(DR1p(29), f, Brushes.Black, XCor(29), YCordinate + 15)
            e.Graphics.DrawString("Nil", f, Brushes.Black, 20, YCordinate)
            e.Graphics.DrawString(DR1p(29), f, Brushes.Black, 20, YCordinate + 15)
            e.Graphics.DrawLine(Pens.Gray, 20, YCordinate + 40, 1500, YCordinate + 40)
            ' Rows are 50 units apart, so ten rows run from y 250 to 700.
            YCordinate = YCordinate + 50
            n1Var += 1
            If n1Var = rnoVar Then
                f = New Font("Arial", 10)
                YCordinate += 150
                e.Graphics.DrawString("Total Amount : " + CStr(TotalAmtVar), f, Brushes.Black, 20, YCordinate + 15)
                ' AmtWords sets AmtString, so it must run before AmtString is drawn.
                AmtWords(TotalAmtVar)
                e.Graphics.DrawString(AmtString, f, Brushes.Black, 250, YCordinate + 15)
                e.Graphics.DrawString("Date of Payment : " + "7/" + Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), f, Brushes.Black, 1200, YCordinate + 15)
                e.HasMorePages = False
            Else
                ' After row 10 or 20 the remainder is 0, so the page ends and the next call reads
                ' the following row.
                n2Var = n1Var Mod 10
                If n2Var = 0 Then
                    e.HasMorePages = True
                    Exit Sub
                End If
            End If
        Loop
    End Sub

End Class
