' Builds the Form T wage sheet of extra overtime amounts for one customer unit and month. It
' either writes an HTML file and opens it, or draws the sheet page by page on PrintDocument3. The
' print button runs the queries in order: customer address into AddVar, total AdOtAmt into
' TotalAmtVar (turned into words by AmtWords), the qualifying row count into rnoVar, and the
' detail rows into the form-level reader DR1p. The PrintPage handler keeps reading that same DR1p
' and relies on n1Var and rnoVar from the button handler. Combo2 fills the unit list in Combo1,
' and the web button previews WebBrowser1.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing

Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

#Region "  Form T Printing "
    ''' <summary>
    ''' PaperSize is in hundredths of an inch, so this is a 15 by 10.5 inch page, turned to
    ''' landscape.
    ''' </summary>
    Private Sub PP2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP2.Load
        Dim oPaperSize As New System.Drawing.Printing.PaperSize("LegalSize", 1500, 1050)
        PrintDocument2.DefaultPageSettings.PaperSize = oPaperSize
        PrintDocument2.DefaultPageSettings.Landscape = True
    End Sub

    ''' <summary>
    ''' Runs four queries on the shared Conn, one after another, then builds the whole sheet as one
    ''' HTML string in StrVar.
    ''' </summary>
    Private Sub butAddSheetPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddSheetPrint.Click
        Dim cmd1, cmd2, cmd3 As SqlCommand
        Dim dr1, dr2, dr3 As SqlDataReader
        Dim OtHoursPerDay As Integer
        ' The hours figure multiplies exOTwdays in the detail query. For example, 3 extra days
        ' print as 24 with Check1 ticked and as 12 without.
        If Check1.Checked = True Then
            OtHoursPerDay = 8
        Else
            OtHoursPerDay = 4
        End If
        ' Resetting the counters lets a later PrintPage run start counting from the first row.
        n1Var = 0
        n2Var = 0
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        ' SqlConnection.Open throws if the connection is already open, so every query closes it
        ' first.
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        cmd1 = New SqlCommand(StrSql, Conn)
        cmd1.Parameters.AddWithValue("@custNo", Combo1.Text)
        dr1 = cmd1.ExecuteReader
        AddVar = ""
        If dr1.Read = True Then
            ' Index 0 (cName) is skipped, so the address is the five columns from Add1 to pin. If
            ' no customer row is found, AddVar stays empty.
            AddVar = dr1(1) & " " & dr1(2) & " " & dr1(3) & " " & dr1(4) & " " & dr1(5)
        End If
        Conn.Close()
        'amt
        StrSql = "select sum(AdOtAmt) from AttnSal where Unit=@unit and aMonth=@aMonth  and salNo=1"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        cmd2 = New SqlCommand(StrSql, Conn)
        cmd2.Parameters.AddWithValue("@unit", Combo1.Text)
        cmd2.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        dr2 = cmd2.ExecuteReader
        If dr2.Read = True Then
            ' SUM gives NULL when no row matches, and that case is stored as 0.
            TotalAmtVar = IIf(IsDBNull(dr2(0)), 0, dr2(0))
        End If
        Conn.Close()
        ' The footer later prints AmtString next to the total.
        AmtWords(TotalAmtVar)
        rnoVar = 0
        ' This uses the same filter as the detail query: the unit must match in both tables, salNo
        ' is 1, and AdOtAmt is above 0 and below 15000. The count becomes rnoVar, which PrintPage
        ' uses to spot the last row.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@aMonth  and B.salNo=1 and (b.adOTAmt>0 and b.AdOTAmt < 15000)"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        cmd3 = New SqlCommand(StrSql, Conn)
        cmd3.Parameters.AddWithValue("@unit", Combo1.Text)
        cmd3.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        dr3 = cmd3.ExecuteReader
        If dr3.Read = True Then
            rnoVar = IIf(IsDBNull(dr3(0)), 0, dr3(0))
        End If
        Conn.Close()

        ' conv1 and TotalE1 both equal AdOtAmt. Esi1 and TotalD1 are AdOtAmt times ESIempPerVar.
        ' With AdOtAmt 1000 and a rate of 0.01, Esi1 is 10 and FinalSal1 is 990. The rate and the
        ' hours value are pasted into the SQL text rather than passed as parameters.
        StrSql = "select A.essNo,A.eName,A.hdfcNo,A.eDes," & _
        "B.AdOTAmt as conv1 ,B.AdOtAmt as TotalE1," & _
        "(B.AdOtAmt* " & ESIempPerVar & ") as  Esi1,(B.AdOtAmt* " & ESIempPerVar & ") as TotalD1,(B.AdOtAmt - (B.AdOtAmt* " & ESIempPerVar & ")) as FinalSal1," & _
        "(B.exOTwdays * " & OtHoursPerDay & ") as exOTwdays" & _
        " from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and B.Unit=@unit" & _
        " and A.Unit=@unit and B.aMonth=@aMonth  and B.salNo=1 and (b.adOTAmt>0 and b.AdOTAmt < 15000) order by A.eName"
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        DR1p = Cmd1p.ExecuteReader
        ' j numbers the rows from 1, so a new page block opens at rows 1, 16, 31 and so on.
        Dim j As Integer = 1
        StrVar = ""
        While DR1p.Read = True
            ' Each group of 15 rows gets its own html and body, employer header, and column header
            ' tables.
            If j Mod 15 = 1 Then
                StrVar = StrVar + "<html>" + vbCrLf + "<body>" + vbCrLf
                StrVar = StrVar + "<table border=0 bordercolor=#DDDDDD width=100% cellspacing=0>" & vbCrLf  'header table
                StrVar = StrVar + "<tr> <td> <B> Form T </B> </td><td> <B> =========== Company Name ===========  </B> </td><td> <B> Name and Address of Employer </B> </td><td> <B> Month / Year </B> </td> </tr>" + vbCrLf
                StrVar = StrVar + "<tr> <td> Combined Muster Role </td><td> =========== Address Line1  =========== </td><td> " & Combo1.Text & " </td><td>  " & Format(cmDate.Value, "MMM/yyyy") & " </td> </tr> " & vbCrLf
                StrVar = StrVar + "<tr> <td> Cum Register of Wages </td><td> =========== Address Line2  =========== </td><td colspan=2> " & AddVar & "  </td> </tr> " & vbCrLf
                StrVar = StrVar + "</table>" + vbCrLf

                StrVar = StrVar + "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" + vbCrLf  'header table
                StrVar = StrVar + "<tr> <td width=50% colspan=2 align=center> Earned wage and other allowances </td><td width=50% colspan=2 align=center> Deductions </td> </tr> " & vbCrLf
                StrVar = StrVar + "</table>" + vbCrLf

                StrVar = StrVar + "<table border=1 bordercolor=#DDDDDD width=100% cellspacing=0>" + vbCrLf  'header table
                '*******  Top column
                StrVar = StrVar + "<tr>"
                ' Column heads 9 to 38 are 30 cells. The images are looked up relative to the
                ' folder of the written HTML file.
                For I = 9 To 38
                    StrVar = StrVar + "<td> <img src=.\images\t1i" & I & ".png> </td>"
                Next I
                StrVar = StrVar + "</tr>" + vbCrLf
                StrVar = StrVar + "<tr>"
                For I = 9 To 38
                    StrVar = StrVar + "<td align=center> " & I & " </td>"
                Next I
                StrVar = StrVar + "</tr>" + vbCrLf

                '*******  End of Top Column
            End If

            ' The row fills the same 30 columns as the header. Nil, blank and hours take 3 cells,
            ' then 7 blanks, conv1, 4 blanks, TotalE1, ESI1, 9 blanks, TotalD1, FinalSal1, the
            ' hdfc cell and the essNo/name cell.
            StrVar = StrVar + "<tr>"
            StrVar = StrVar + "<td align=left valign=top>Nil  </td>"
            StrVar = StrVar + "<td align=left valign=top> </td>"
            ' Math.Round with 0 digits rounds halves to even, so 12.5 prints as 12. Val turns the
            ' column value into a number first.
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("exOTwdays")), 0) & "</td>"
            For I = 1 To 7
                StrVar = StrVar + "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("Conv1")), 0) & "</td>"
            For I = 1 To 4
                StrVar = StrVar + "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("TotalE1")), 0) & "</td>"
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("ESI1")), 0) & "</td>"
            For I = 1 To 9
                StrVar = StrVar + "<td align=Right valign=top></td>"
            Next
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("TotalD1")), 0) & "</td>"
            StrVar = StrVar + "<td align=left valign=top>" & Math.Round(Val(DR1p("FinalSal1")), 0) & "</td>"
            ' The first 8 characters of hdfcNo go on one line and the rest on the next. The name
            ' below essNo is cut to 15 characters.
            StrVar = StrVar + "<td align=left valign=top>" & Strings.Left(DR1p("hdfcNo"), 8) & "<br>" & Mid(DR1p("hdfcno"), 9) & "</td>"
            StrVar = StrVar + "<td align=left valign=top>" & DR1p("essNo") & "<br>"
            StrVar = StrVar + "" & Strings.Left(DR1p("eName"), 15) & "</td>"

            StrVar = StrVar + "</tr>" + vbCrLf

            ' After the 15th row j becomes 16, and 16 Mod 15 is 1, so the block closes with a
            ' page-break element. The next row then opens a new block.
            j += 1
            If j Mod 15 = 1 Then
                StrVar = StrVar + "</table>" + vbCrLf
                StrVar = StrVar + "</body>" + vbCrLf + "</html>"
                StrVar = StrVar + "<br><br>" & vbCrLf
                StrVar = StrVar + "<h1 style=page-break-after:always;></h1>" + vbCrLf
            End If
        End While

        ' Closes the table of the last group of rows before the totals footer.
        StrVar = StrVar + "</table>" + vbCrLf

        StrVar = StrVar + "<BR><BR><BR>" + vbCrLf + vbCrLf + vbCrLf
        StrVar = StrVar + "<table border=1 width=100% cellspacing=0  cellpadding=5>" + vbCrLf
        ' Payment date is the 7th of the month after cmDate. DateAdd carries December over to
        ' January of the next year.
        StrVar = StrVar + "<tr> <td> Total Amount : " & TotalAmtVar & " </td><td> Amount in words : " & AmtString & "</td><td>  </td><td>Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & " </td> </tr> " & vbCrLf
        StrVar = StrVar + "</table>" + vbCrLf
        StrVar = StrVar + "</body>" + vbCrLf + "</html>"

        StrVar = StrVar + "<br><br><table border=0 width=100% cellspacing=0>" & vbCrLf
        StrVar = StrVar + "<tr> <td align=right> Manager/Proprietor Signature </td> </tr> " & vbCrLf
        StrVar = StrVar + "</table>" + vbCrLf

        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
        Dim fpath As String = ".\htmlfile.htm"
        Dim sw1 As StreamWriter
        sw1 = New StreamWriter(fpath)
        sw1.Write(StrVar)
        sw1.Close()
        fpath = "file:///" & Path.GetFullPath(".\htmlfile.htm")

        System.Diagnostics.Process.Start(fpath)

    End Sub

    ''' <summary>
    ''' Same 1500 by 1050 size as PP2, but in portrait.
    ''' </summary>
    Private Sub PP3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP3.Load
        Dim oPaperSize As New System.Drawing.Printing.PaperSize("LegalSize", 1500, 1050)
        PrintDocument3.DefaultPageSettings.PaperSize = oPaperSize
        PrintDocument3.DefaultPageSettings.Landscape = False
    End Sub

    ''' <summary>
    ''' Draws newformt1.png from the executable's folder as the printed form's background. It then
    ''' writes the month, unit and address at fixed positions, and places rows 50 units apart
    ''' starting at Y 250.
    ''' </summary>
    Private Sub PrintDocument3_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument3.PrintPage
        Dim fpath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim ApplicationPath As String = System.IO.Path.GetDirectoryName(fpath)
        Dim prFont As New System.Drawing.Font("Verdana", 10)
        Dim drawImage As Image = Image.FromFile(ApplicationPath & "\newformt1.png")
        e.Graphics.DrawImage(drawImage, 20, 10)
        Dim YPos, XPos As Integer
        YPos = 10 : XPos = 1230
        prFont = New Drawing.Font("Arial", 10)
        e.Graphics.DrawString(Format(cmDate.Value, "MM/yyyy"), prFont, Brushes.Black, XPos, YPos)
        YPos = 25 : XPos = 645
        e.Graphics.DrawString(Combo1.Text, prFont, Brushes.Black, XPos, YPos)
        YPos = 45
        e.Graphics.DrawString(AddVar, prFont, Brushes.Black, XPos, YPos)
        YPos = 250 : XPos = 20
        Dim Colx As Integer()
        ' These are x positions for the form's columns, and only some are used. hdfcNo and essNo
        ' share Colx(27), with essNo drawn 20 units lower.
        Colx = {70, 105, 136, 195, 245, 290, 335, 370, 410, 440, 485, 515, 555, 600, 640, 710, 750, 790, 830, 875, 900, 930, 965, 1000, 1030, 1065, 1115, 1165, 1230, 1280}
        prFont = New System.Drawing.Font("Arial", 8)
        ' Each call to this handler continues reading DR1p where the previous page stopped. If the
        ' reader runs out first, the loop ends with HasMorePages left false and no footer is
        ' drawn.
        While DR1p.Read = True
            e.Graphics.DrawString(Math.Round(Val(DR1p("exOTwdays")), 0), prFont, Brushes.Black, Colx(1), YPos)
            e.Graphics.DrawString(Math.Round(Val(DR1p("Conv1")), 0), prFont, Brushes.Black, Colx(9), YPos)
            e.Graphics.DrawString(Math.Round(Val(DR1p("TotalE1")), 0), prFont, Brushes.Black, Colx(14), YPos)
            e.Graphics.DrawString(Math.Round(Val(DR1p("ESI1")), 0), prFont, Brushes.Black, Colx(15), YPos)
            e.Graphics.DrawString(Math.Round(Val(DR1p("TotalD1")), 0), prFont, Brushes.Black, Colx(25), YPos)
            e.Graphics.DrawString(Math.Round(Val(DR1p("FinalSal1")), 0), prFont, Brushes.Black, Colx(26), YPos)
            e.Graphics.DrawString(DR1p("hdfcNo"), prFont, Brushes.Black, Colx(27), YPos)
            e.Graphics.DrawString(DR1p("essNo"), prFont, Brushes.Black, Colx(27), YPos + 20)
            e.Graphics.DrawString(DR1p("eName"), prFont, Brushes.Black, Colx(28), YPos + 20)

            e.Graphics.DrawString(DR1p("eName"), prFont, Brushes.Black, 40, YPos + 20)

            'for each line
            e.Graphics.DrawLine(Pens.Gray, 20, YPos + 40, 1500, YPos + 40)

            YPos = YPos + 50

            ' n1Var counts rows across all pages. When it reaches rnoVar, the totals footer is
            ' drawn on the current page and printing stops.
            n1Var = n1Var + 1
            If n1Var = rnoVar Then
                prFont = New System.Drawing.Font("Arial", 10)
                YPos = YPos + 50
                e.Graphics.DrawString("Total Amount : " & TotalAmtVar, prFont, Brushes.Black, 20, YPos + 15)
                AmtWords(TotalAmtVar)
                e.Graphics.DrawString(AmtString, prFont, Brushes.Black, 250, YPos + 15)
                e.Graphics.DrawString("Date of Payment : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), prFont, Brushes.Black, 1000, YPos + 15)
                e.Graphics.DrawString("Manager/Proprietor Signature", prFont, Brushes.Black, 1300, YPos + 15)

                e.HasMorePages = False
                Return
            End If

            ' After every 15th row, setting HasMorePages makes the framework call this handler
            ' again for a new page. With 32 rows, pages break after rows 15 and 30, and row 32
            ' matches rnoVar.
            n2Var = n1Var Mod 15
            If n2Var = 0 Then
                e.HasMorePages = True
                Return
            End If
        End While
    End Sub
#End Region
    ''' <summary>
    ''' Rebuilds the unit list whenever focus leaves Combo2. ALL lists every customer number; any
    ''' other text lists only customers whose uArea equals it.
    ''' </summary>
    Private Sub Combo2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.Leave
        Combo1.Items.Clear()
        If (Combo2.Text = "ALL") Then
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
            Conn.Open()
            Dim cmd1 As New SqlCommand("select custNo from Customer order by custNo", Conn)
            Dim dr1 As SqlDataReader = cmd1.ExecuteReader
            While dr1.Read
                Me.Combo1.Items.Add(dr1(0))
            End While
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
        Else
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
            Conn.Open()
            'sel 1
            Dim cmd1 As New SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
            cmd1.Parameters.AddWithValue("@uArea", Combo2.Text)
            Dim dr1 As SqlDataReader = cmd1.ExecuteReader
            While dr1.Read
                Me.Combo1.Items.Add(dr1(0))
            End While
            If Conn.State = ConnectionState.Open Then
                Conn.Close()
            End If
        End If
    End Sub
#Region "  Table format form 2 "
    ''' <summary>
    ''' firstTimePrinting limits the page setup dialog to the first click; later clicks go straight
    ''' to the print preview.
    ''' </summary>
    Private Sub ButtonForm2PrintWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonForm2PrintWeb.Click
        If firstTimePrinting Then
            firstTimePrinting = False
            WebBrowser1.ShowPageSetupDialog()
        End If

        WebBrowser1.ShowPrintPreviewDialog()
    End Sub
#End Region
End Class
