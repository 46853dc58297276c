' Displays bonus reports from the AttnSal table in the grid MSF, then exports whatever the grid
' holds. Load sets the date range to start on the first of the previous month and fills the
' customer and area lists; leaving Combo2 narrows Combo1 to that area. Each display button clears
' MSF, shapes its columns, reads sums through Conn and adds a Total row below one blank row. The
' print, HTML and Excel handlers read MSF back row by row and share n1Var, n2Var and rnoVar as
' row, page and limit counters. Output therefore reflects whichever display ran last.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO

Public Class BonusReportForm
	''' <summary>
	''' Shared output state: n1Var is the next grid row to emit, and rnoVar is the row where output
	''' stops (RowCount - 1, so the grid's last row is never output). n2Var is the HTML page number,
	''' and PrintPage and the Excel export reuse it for other counts.
	''' </summary>
	Dim rnoVar, n1Var, n2Var As Integer
	Dim Cmd1p As New SqlClient.SqlCommand
	Dim DR1p As SqlClient.SqlDataReader
	''' <summary>
	''' Second connection, used by butDisAll to query EmpMain while a reader is still open on Conn;
	''' DatabaseNameVar names the attached database file.
	''' </summary>
	Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")

	Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
		Me.Close()
	End Sub

	Private Sub BonusReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim CmdX, Cmd1 As SqlClient.SqlCommand
		Dim DRX, DR1 As SqlClient.SqlDataReader

		DateTimePicker1.Value = DateTime.Now
		FromDate.Value = Date.Today
		' FromDate becomes the first of the previous month: a day in March gives the first of
		' February. In January the year steps back and the month becomes 12, since Month - 1 would
		' be 0.
		If FromDate.Value.Month = 1 Then
			FromDate.Value = New Date(FromDate.Value.Year - 1, 12, 1)
		Else
			FromDate.Value = New Date(FromDate.Value.Year, FromDate.Value.Month - 1, 1)
		End If

		MsfInit()

		' Conn is closed first if it is open, so Open never runs on an open connection; every
		' query in this class follows this close, open, read, close pattern.
		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		CmdX = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
		DRX = CmdX.ExecuteReader
		While DRX.Read
			' Combo1 starts with every customer number, in custNo order.
			Combo1.Items.Add(DRX.Item(0))
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()
		' "ALL" is added ahead of the areas so that choosing it in Combo2 restores the full Combo1
		' list.
		Combo2.Items.Add("ALL")

		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		Cmd1 = New SqlClient.SqlCommand("select distinct uarea from Customer order by uArea", Conn)
		DR1 = Cmd1.ExecuteReader
		While DR1.Read
			Combo2.Items.Add(DR1.Item(0))
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()
	End Sub

	Sub MsfInit()
		MSF.Rows.Clear()
		MSF.ColumnCount = 8
		MSF.RowCount = 2
		With MSF.Columns(0)
			.Width = 80
			.HeaderText = "ESS No"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(1)
			.Width = 160
			.HeaderText = "Name"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(2)
			.Width = 100
			.HeaderText = "Basic"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(3)
			.Width = 100
			.HeaderText = "Bonus"
		End With
	End Sub

	''' <summary>
	''' Rebuilds Combo1 each time focus leaves Combo2. "ALL" lists every custNo, and any other text
	''' lists only the customers whose uArea equals it, passed as a parameter; text that matches no
	''' area leaves Combo1 empty.
	''' </summary>
	Private Sub Combo2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.Leave
		Dim Cmd1, Cmd2 As SqlClient.SqlCommand
		Dim DR1, DR2 As SqlClient.SqlDataReader

		Combo1.Items.Clear()
		If Combo2.Text = "ALL" Then
			If Conn.State = ConnectionState.Open Then Conn.Close()
			Conn.Open()
			Cmd1 = New SqlClient.SqlCommand("select custNo from Customer order by custNo", Conn)
			DR1 = Cmd1.ExecuteReader
			While DR1.Read
				Combo1.Items.Add(DR1.Item(0))
			End While
			If Conn.State = ConnectionState.Open Then Conn.Close()
		Else
			If Conn.State = ConnectionState.Open Then Conn.Close()
			Conn.Open()
			Cmd2 = New SqlClient.SqlCommand("select custNo from Customer where uArea=@uArea order by custNo", Conn)
			Cmd2.Parameters.AddWithValue("@uArea", Combo2.Text)
			DR2 = Cmd2.ExecuteReader
			While DR2.Read
				Combo1.Items.Add(DR2.Item(0))
			End While
			If Conn.State = ConnectionState.Open Then Conn.Close()
		End If
	End Sub

	''' <summary>
	''' Details view: one grid row per EssNo and name for the unit in Combo1, over salno 1 and the
	''' months between the two date pickers. The query returns the bonus sum and an amount derived
	''' as sum * 100 / 8.33, so a bonus total of 833 shows 10000. Both are rounded by Math.Round,
	''' which rounds halves to even.
	''' </summary>
	Private Sub butDisDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisDetails.Click
		Dim Cmd1 As SqlClient.SqlCommand
		Dim DR1 As SqlClient.SqlDataReader
		Dim TotalVar As Long

		MsfInit()
		I = 0
		UnitVar = Combo1.Text
		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		Cmd1 = New SqlClient.SqlCommand("select EssNo,eName, sum(LBAmt), (sum(lbAmt) * 100 / 8.33) as total1 from AttnSal where  Unit=@Unit and salno=1 and (aMonth >=@FromMonth and aMonth <=@ToMonth) group by essno, eName order by eName", Conn)
		Cmd1.Parameters.AddWithValue("@Unit", UnitVar)
		Cmd1.Parameters.AddWithValue("@FromMonth", DateFormat(FromDate.Value))
		Cmd1.Parameters.AddWithValue("@ToMonth", DateFormat(ToDate.Value))
		DR1 = Cmd1.ExecuteReader
		While DR1.Read
			MSF.Rows(I).Cells(0).Value = DR1(0).ToString
			MSF.Rows(I).Cells(1).Value = DR1(1).ToString
			' Reader column 3 (the derived amount) goes to the Basic cell, and column 2 (the
			' summed LBAmt) goes to Bonus.
			MSF.Rows(I).Cells(2).Value = Math.Round(DR1(3), 0)
			MSF.Rows(I).Cells(3).Value = Math.Round(DR1(2), 0)
			I += 1
			MSF.Rows.Add(1)
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()

		' After N rows, data sits in rows 0 to N - 1 and row N is blank. J runs from 0 to N, and
		' the blank cell adds 0 because an empty value converts to zero. J leaves the loop at N +
		' 1, so with 3 employees the totals land in row 4 beside "Total". Rows.Add(2) makes sure
		' that row exists.
		MSF.Rows.Add(2)
		For K = 2 To 3
			TotalVar = 0
			For J = 0 To I
				TotalVar = TotalVar + MSF.Rows(J).Cells(K).Value
			Next J
			MSF.Rows(J).Cells(1).Value = "Total"
			MSF.Rows(J).Cells(K).Value = TotalVar
		Next K
	End Sub

	''' <summary>
	''' Column layout for butDisAll: bank account and reference numbers, then employee and unit,
	''' then bonus, days and OT days in columns 5 to 7, the three columns that get totals.
	''' </summary>
	Sub MsfInit1()
		MSF.Rows.Clear()
		MSF.ColumnCount = 8
		MSF.RowCount = 2
		With MSF.Columns(0)
			.Width = 80
			.HeaderText = "A/c No"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(1)
			.Width = 160
			.HeaderText = "RefNo"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(2)
			.Width = 100
			.HeaderText = "EssNo"
			.DefaultCellStyle.BackColor = Color.LightGray
		End With
		With MSF.Columns(3)
			.Width = 100
			.HeaderText = "Name"
		End With
		With MSF.Columns(4)
			.Width = 100
			.HeaderText = "Unit"
		End With
		With MSF.Columns(5)
			.Width = 100
			.HeaderText = "Bonus"
		End With
		With MSF.Columns(6)
			.Width = 100
			.HeaderText = "Days"
		End With
		With MSF.Columns(7)
			.Width = 100
			.HeaderText = "OT Days"
		End With

	End Sub

	''' <summary>
	''' All-units view: one row per unit, EssNo and name across the date range, with no unit or
	''' salno filter. For each of those rows, a second query on Conn02 fetches HDFCNo and iciciRefNo
	''' from EmpMain into cells 0 and 1.
	''' </summary>
	Private Sub butDisAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisAll.Click
		Dim Cmd1 As SqlClient.SqlCommand
		Dim DR1 As SqlClient.SqlDataReader
		Dim TotalVar As Long
		Dim Cmd2 As SqlClient.SqlCommand
		Dim DR2 As SqlClient.SqlDataReader

		MsfInit1()
		I = 0
		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		Cmd1 = New SqlClient.SqlCommand("select EssNo,ename,unit,sum(lbAmt)  as Total1,sum(wDays) as wdays1,sum(ExwDays+ ExotwDays) as Exwdays1  from AttnSal where (aMonth >=@FromMonth and aMonth <=@ToMonth) group by unit,essno,ename  order by unit,essNo", Conn)
		Cmd1.Parameters.AddWithValue("@FromMonth", DateFormat(FromDate.Value))
		Cmd1.Parameters.AddWithValue("@ToMonth", DateFormat(ToDate.Value))
		DR1 = Cmd1.ExecuteReader
		While DR1.Read
			' Conn02 is reopened for each employee. If EmpMain has several rows for one EssNo, the
			' last one read fills the cells; if it has none, cells 0 and 1 stay empty.
			If Conn02.State = ConnectionState.Open Then Conn02.Close()
			Conn02.Open()
			Cmd2 = New SqlClient.SqlCommand("select HDFCNo,iciciRefNo from EmpMain where essno=@EssNo", Conn02)
			Cmd2.Parameters.AddWithValue("@EssNo", DR1(0).ToString)
			DR2 = Cmd2.ExecuteReader
			While DR2.Read
				MSF.Rows(I).Cells(0).Value = DR2(0).ToString
				MSF.Rows(I).Cells(1).Value = DR2(1).ToString
			End While

			MSF.Rows(I).Cells(2).Value = DR1(0).ToString
			MSF.Rows(I).Cells(3).Value = DR1(1).ToString
			MSF.Rows(I).Cells(4).Value = DR1(2).ToString
			MSF.Rows(I).Cells(5).Value = Math.Round(DR1("Total1"), 0)
			MSF.Rows(I).Cells(6).Value = Math.Round(DR1("wDays1"), 0)
			MSF.Rows(I).Cells(7).Value = Math.Round(DR1("exwdays1"), 0)
			I += 1
			MSF.Rows.Add(1)
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()

		' Totals are placed as in the Details view, but over columns 5 to 7, with the label in
		' column 2.
		MSF.Rows.Add(2)
		For K = 5 To 7
			TotalVar = 0
			For J = 0 To I
				TotalVar = TotalVar + MSF.Rows(J).Cells(K).Value
			Next J
			MSF.Rows(J).Cells(2).Value = "Total"
			MSF.Rows(J).Cells(K).Value = TotalVar
		Next K

	End Sub

	''' <summary>
	''' Writes MSF as HTML pages of 45 grid rows each into htmlfile.htm in the current directory,
	''' then opens it through the shell's handler for file URLs.
	''' </summary>
	Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
		Dim st, Filename As String
		Dim sw As StreamWriter
		n1Var = 0
		n2Var = 1
		rnoVar = MSF.RowCount - 1
		StrVar = ""
		While n1Var < rnoVar
			' A page heading (company lines, FromDate's month, page number and column headings) is
			' emitted whenever n1Var is a multiple of 45, that is, before rows 0, 45, 90 and so
			' on.
			If n1Var Mod 45 = 0 Then
				StrVar = StrVar & "<html>" & vbCrLf
				StrVar = StrVar & "<body>" & vbCrLf
				StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
				StrVar = StrVar & "<tr> <td width=50% colspan=4>=========== Company Name ===========</td>"
				StrVar = StrVar & "<td width=50% colspan=4> Bonus STATEMENT </td></tr>" & vbCrLf
				StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line1  ===========</td>"
				' Only FromDate's month appears, even when the range covers several months.
				StrVar = StrVar & "<td colspan=2> Month  " & Format(FromDate.Value, "MM/yyyy") & "</td> <td colspan=2 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
				StrVar = StrVar & "<tr> <td colspan=4>=========== Address Line2  ===========</td>"
				StrVar = StrVar & "<td colspan=4> " & Combo1.Text & "</td></tr>" & vbCrLf
				' The headings are the grid's own, so they name the columns of whichever view is shown;
				' the Summary view has only three columns.
				StrVar = StrVar & "<tr> <td width=12% align=center>" & MSF.Columns(0).HeaderText & "</td>"
				StrVar = StrVar & "<td  width=10% align=center>" & MSF.Columns(1).HeaderText & "</td>"
				StrVar = StrVar & "<td colspan=3 align=center>" & MSF.Columns(2).HeaderText & "</td>"
				StrVar = StrVar & "<td width=5% align=center>" & If(MSF.ColumnCount > 3, MSF.Columns(3).HeaderText, "") & "</td>"
				StrVar = StrVar & "<td width=10% align=center>" & If(MSF.ColumnCount > 4, MSF.Columns(4).HeaderText, "") & "</td>"
				StrVar = StrVar & "<td width=10% align=center>" & If(MSF.ColumnCount > 5, MSF.Columns(5).HeaderText, "") & "</td>" & vbCrLf
			End If

			' Only grid columns 0 to 5 are written, so columns 6 and 7 of the all-units view do
			' not appear.
			StrVar = StrVar & "<tr> <td width=15% align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
			StrVar = StrVar & "<td  align=left>" & MSF.Rows(n1Var).Cells(1).Value & "</td>"
			' Column 2 is cut to its first 25 characters.
			StrVar = StrVar & "<td colspan=3  align=left>" & Strings.Left((MSF.Rows(n1Var).Cells(2).Value & ""), 25) & "</td>"
			' The views round their amounts as they fill the grid, and their text cells (a name, "Yes")
			' print as they are.
			StrVar = StrVar & "<td align=right>" & If(MSF.ColumnCount > 3, MSF.Rows(n1Var).Cells(3).Value, "") & "</td>"
			StrVar = StrVar & "<td align=right>" & If(MSF.ColumnCount > 4, MSF.Rows(n1Var).Cells(4).Value, "") & "</td>"
			StrVar = StrVar & "<td  align=right>" & If(MSF.ColumnCount > 5, MSF.Rows(n1Var).Cells(5).Value, "") & "</td>" & vbCrLf
			n1Var += 1
			' After a page's 45th row, the table is closed and a page-break element follows, so
			' the browser starts the next block on a new sheet.
			If n1Var Mod 45 = 0 Then
				n2Var = n2Var + 1
				StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
				StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
			End If
		End While
		st = ".\htmlfile.htm"
		' StreamWriter replaces any existing htmlfile.htm; butDisCFormPrint writes the same file.
		sw = New StreamWriter(st)
		sw.Write(StrVar)
		sw.Close()
		Filename = "file:///" & Path.GetFullPath(".\htmlfile.htm")
		System.Diagnostics.Process.Start(Filename)
	End Sub

	Private Sub PP1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PP1.Load
		' PaperSize dimensions are in hundredths of an inch, so this page is 7 by 10.5 inches, in
		' portrait.
		Dim PaperSize As New PaperSize("LegalSize", 700, 1050)
		PrintDocument1.DefaultPageSettings.PaperSize = PaperSize
		PrintDocument1.DefaultPageSettings.Landscape = False
	End Sub


	Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
		' Each print job starts again at the grid's first row.
		n1Var = 0
		rnoVar = MSF.RowCount - 1
	End Sub

	''' <summary>
	''' Draws one page: three fixed heading lines at y 20 to 60, a rule at 80, the grid's headings
	''' at 85, then up to 45 rows starting at 105, so the 45th row lands at y 985.
	''' </summary>
	Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
		Dim MyFont As New Font("Verdana", 10)
		Dim r1, c1 As Integer

		c1 = 0 : r1 = 0
		r1 = r1 + 20 : c1 = 20
		MyFont = New Font("Arial", 10)
		e.Graphics.DrawString("=========== Company Name ===========", MyFont, Brushes.Black, c1, r1)
		c1 = 400
		e.Graphics.DrawString("Bonus STATEMENT", MyFont, Brushes.Black, c1, r1)

		r1 = r1 + 20 : c1 = 20
		e.Graphics.DrawString("=========== Address Line1  ===========", MyFont, Brushes.Black, c1, r1)
		c1 = 400
		e.Graphics.DrawString("Month : " & Format(FromDate.Value, "MM/yyyy"), MyFont, Brushes.Black, c1, r1)

		r1 = r1 + 20 : c1 = 20
		e.Graphics.DrawString("=========== Address Line2  ===========", MyFont, Brushes.Black, c1, r1)
		c1 = 400
		e.Graphics.DrawString(Combo1.Text, MyFont, Brushes.Black, c1, r1)

		r1 = r1 + 20
		e.Graphics.DrawLine(Pens.Gray, 20, r1, 1000, r1)
		r1 = r1 + 5
		' As in the HTML print, the headings are the grid's own; the Summary view has three columns.
		e.Graphics.DrawString(MSF.Columns(0).HeaderText, MyFont, Brushes.Black, 20, r1)
		e.Graphics.DrawString(MSF.Columns(1).HeaderText, MyFont, Brushes.Black, 120, r1)
		e.Graphics.DrawString(MSF.Columns(2).HeaderText, MyFont, Brushes.Black, 180, r1)
		e.Graphics.DrawString(If(MSF.ColumnCount > 3, MSF.Columns(3).HeaderText, ""), MyFont, Brushes.Black, 350, r1)
		e.Graphics.DrawString(If(MSF.ColumnCount > 4, MSF.Columns(4).HeaderText, ""), MyFont, Brushes.Black, 400, r1)
		e.Graphics.DrawString(If(MSF.ColumnCount > 5, MSF.Columns(5).HeaderText, ""), MyFont, Brushes.Black, 450, r1)
		e.Graphics.DrawLine(Pens.Gray, 20, r1 + 15, 1000, r1 + 15)

		' Rows from n1Var on are drawn 20 units apart below the header, 45 to a page, leaving out
		' the grid's last row as the HTML print does.
		Do While n1Var < rnoVar
			r1 = r1 + 20
			e.Graphics.DrawString(MSF.Rows(n1Var).Cells(0).Value, MyFont, Brushes.Black, 20, r1)
			e.Graphics.DrawString(MSF.Rows(n1Var).Cells(1).Value, MyFont, Brushes.Black, 120, r1)
			e.Graphics.DrawString(MSF.Rows(n1Var).Cells(2).Value, MyFont, Brushes.Black, 180, r1)
			e.Graphics.DrawString(If(MSF.ColumnCount > 3, MSF.Rows(n1Var).Cells(3).Value, ""), MyFont, Brushes.Black, 350, r1)
			e.Graphics.DrawString(If(MSF.ColumnCount > 4, MSF.Rows(n1Var).Cells(4).Value, ""), MyFont, Brushes.Black, 400, r1)
			e.Graphics.DrawString(If(MSF.ColumnCount > 5, MSF.Rows(n1Var).Cells(5).Value, ""), MyFont, Brushes.Black, 450, r1)
			n1Var += 1
			If n1Var Mod 45 = 0 Then Exit Do
		Loop
		e.Graphics.DrawLine(Pens.Gray, 20, r1, 1000, r1)

		' Worked example with rnoVar 100: page one draws rows 0 to 44 and stops with n1Var at 45,
		' whose remainder of 0 requests another page. Page two ends at 90, and page three draws
		' rows 90 to 99; n1Var then equals rnoVar, which ends the job. Here n2Var is reused to
		' hold that remainder.
		If n1Var = rnoVar Then
			e.HasMorePages = False
		Else
			n2Var = n1Var Mod 45
			If n2Var = 0 Then
				e.HasMorePages = True
			End If
		End If
	End Sub

	''' <summary>
	''' Copies MSF into a new Excel workbook through late-bound COM and saves it beside the
	''' executable as eagleExcelSheet.xlsx. It then quits that Excel instance and reopens the saved
	''' file in a new EXCEL.EXE process.
	''' </summary>
	Private Sub ButExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExcel.Click
		Dim st As String
		Dim excelObj, excelWork, excelSheet As Object
		st = System.AppDomain.CurrentDomain.BaseDirectory + "eagleExcelSheet.xlsx"
		excelObj = CreateObject("Excel.Application")
		excelWork = excelObj.Workbooks.Add()
		excelSheet = excelWork.Worksheets(1)

		n1Var = 0
		n2Var = 1
		rnoVar = MSF.RowCount - 1
		' n2Var is overwritten here with the last column index, so every grid column is exported.
		n2Var = MSF.ColumnCount - 1
		StrVar = ""
		excelSheet.Range("A1").Value = "Bonus STATEMENT "
		excelSheet.Range("A2").Value = "Month  " & Format(FromDate.Value, "MM/yyyy")

		For I = 0 To n2Var
			' Column letters come from the character code: I = 3 gives "D3". This only covers
			' columns A to Z. The headers go in row 3, below the title and month lines.
			StrVar = Chr(I + 65) & "3"
			excelSheet.Range(StrVar).Value = MSF.Columns(I).HeaderText
		Next I

		' As in the printouts, rows stop before rnoVar, so the grid's last row is not exported.
		While n1Var < rnoVar
			For K = 0 To n2Var
				' Grid row n is written to sheet row n + 4.
				StrVar = Chr(K + 65) & (n1Var + 4)
				excelSheet.Range(StrVar).Value = MSF.Rows(n1Var).Cells(K).Value
			Next K

			n1Var = n1Var + 1
		End While
		' With DisplayAlerts off, SaveAs replaces an existing file of the same name without a
		' prompt.
		excelObj.DisplayAlerts = False
		excelWork.SaveAs(st)
		excelObj.Quit()
		' The path is wrapped in quotes so that a base directory containing spaces stays one
		' argument.
		System.Diagnostics.Process.Start("EXCEL.EXE", """" & st & """")
	End Sub

	''' <summary>
	''' Summary view: one row per unit across the date range, with every salno included. Bonus is
	''' the unit's summed lbAmt, and Amount is that sum * 100 / 8.33, so a sum of 1666 gives 20000.
	''' Totals follow the Details pattern over columns 1 and 2, labelled in column 0.
	''' </summary>
	Private Sub ButtonSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSummary.Click
		Dim Cmd1 As SqlClient.SqlCommand
		Dim DR1 As SqlClient.SqlDataReader
		Dim TotalVar As Long

		MSF.Rows.Clear()
		MSF.ColumnCount = 3
		MSF.RowCount = 2
		With MSF.Columns(0)
			.Width = 180
			.HeaderText = "Unit"
		End With
		With MSF.Columns(1)
			.Width = 160
			.HeaderText = "Amount"
		End With
		With MSF.Columns(2)
			.Width = 160
			.HeaderText = "Bonus"
		End With

		I = 0
		UnitVar = Combo1.Text
		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		Cmd1 = New SqlClient.SqlCommand("select Unit,SUM(lbAmt) as totalE from AttnSal where  (aMonth >=@FromMonth and aMonth <=@ToMonth) group by Unit  order by Unit", Conn)
		Cmd1.Parameters.AddWithValue("@FromMonth", DateFormat(FromDate.Value))
		Cmd1.Parameters.AddWithValue("@ToMonth", DateFormat(ToDate.Value))

		DR1 = Cmd1.ExecuteReader
		While DR1.Read
			MSF.Rows(I).Cells(0).Value = DR1(0).ToString
			MSF.Rows(I).Cells(1).Value = Math.Round(DR1(1) * 100 / 8.33, 0)
			MSF.Rows(I).Cells(2).Value = Math.Round(DR1(1), 0)
			I += 1
			MSF.Rows.Add(1)
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()

		MSF.Rows.Add(2)
		For K = 1 To 2
			TotalVar = 0
			For J = 0 To I
				TotalVar = TotalVar + MSF.Rows(J).Cells(K).Value
			Next J
			MSF.Rows(J).Cells(0).Value = "Total"
			MSF.Rows(J).Cells(K).Value = TotalVar
		Next K
	End Sub

	''' <summary>
	''' Form C view: one row per employee of the Combo1 unit with salno 1. Each row gets days and
	''' the derived total from the query, and the bonus sum in cells 7, 13 and 14. Cell 3 holds a
	''' fixed "Yes", cells 8 to 12 hold zeros, cell 15 holds the DateTimePicker1 date through
	''' DateFormat, and cell 16 holds an underscore line.
	''' </summary>
	Private Sub butDisCForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisCForm.Click
		Dim Cmd1 As SqlClient.SqlCommand
		Dim DR1 As SqlClient.SqlDataReader
		Dim TotalVar As Long

		MSF.Rows.Clear()
		' MsfInitFormC indexes Columns(2), so ColumnCount must be set before it is called.
		MSF.ColumnCount = 19
		MSF.RowCount = 2
		MsfInitFormC()

		I = 0
		UnitVar = Combo1.Text
		If Conn.State = ConnectionState.Open Then Conn.Close()
		Conn.Open()
		Cmd1 = New SqlClient.SqlCommand("select EssNo,eName,sum(wDays) as days1, sum(LBAmt) as LbAmt1,(sum(lbAmt) * 100 / 8.33) as total1 from AttnSal where  Unit=@Unit and (aMonth >=@FromMonth and aMonth <=@ToMonth) and salno=1 group by essno,eName order by eName", Conn)
		Cmd1.Parameters.AddWithValue("@Unit", UnitVar)
		Cmd1.Parameters.AddWithValue("@FromMonth", DateFormat(FromDate.Value))
		Cmd1.Parameters.AddWithValue("@ToMonth", DateFormat(ToDate.Value))
		DR1 = Cmd1.ExecuteReader
		While DR1.Read
			MSF.Rows(I).Cells(0).Value = DR1("essNo").ToString
			MSF.Rows(I).Cells(1).Value = DR1("eName").ToString
			MSF.Rows(I).Cells(2).Value = ""
			MSF.Rows(I).Cells(3).Value = "Yes"
			MSF.Rows(I).Cells(4).Value = ""
			MSF.Rows(I).Cells(5).Value = Math.Round(DR1("days1"), 0)
			MSF.Rows(I).Cells(6).Value = Math.Round(DR1("total1"), 0)
			MSF.Rows(I).Cells(7).Value = Math.Round(DR1("LbAmt1"), 0)
			MSF.Rows(I).Cells(8).Value = "0"
			MSF.Rows(I).Cells(9).Value = "0"
			MSF.Rows(I).Cells(10).Value = "0"
			MSF.Rows(I).Cells(11).Value = "0"
			MSF.Rows(I).Cells(12).Value = "0"
			MSF.Rows(I).Cells(13).Value = Math.Round(DR1("LbAmt1"), 0)
			MSF.Rows(I).Cells(14).Value = Math.Round(DR1("LbAmt1"), 0)
			MSF.Rows(I).Cells(15).Value = DateFormat(DateTimePicker1.Value)
			MSF.Rows(I).Cells(16).Value = "_ _ _ _ _ _ _ _ _ _ _ _"

			I += 1
			MSF.Rows.Add(1)
		End While
		If Conn.State = ConnectionState.Open Then Conn.Close()

		MSF.Rows.Add(2)
		' A one-pass loop keeps the shared totals pattern, so only column 14 is totalled; J ends
		' at I + 1, as in the other views.
		For K = 14 To 14
			TotalVar = 0
			For J = 0 To I
				TotalVar = TotalVar + MSF.Rows(J).Cells(K).Value
			Next J
			MSF.Rows(J).Cells(2).Value = "Total"
			MSF.Rows(J).Cells(K).Value = TotalVar
		Next K
	End Sub

	''' <summary>
	''' Sets the width and heading of columns 0 to 2 only. It neither clears rows nor sets
	''' ColumnCount, so the caller must do both first.
	''' </summary>
	Sub MsfInitFormC()

		With MSF.Columns(0)
			.Width = 180
			.HeaderText = "Unit"
		End With
		With MSF.Columns(1)
			.Width = 160
			.HeaderText = "Amount"
		End With
		With MSF.Columns(2)
			.Width = 160
			.HeaderText = "Bonus"
		End With
	End Sub

	''' <summary>
	''' Form C printout: the same paging scheme as ButtonPrint, but with 20 grid rows per page and
	''' grid columns 0 to 16 in order. The heading row is made of images from images/, which the
	''' browser resolves relative to htmlfile.htm, followed by a row numbering the columns.
	''' </summary>
	Private Sub butDisCFormPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDisCFormPrint.Click
		Dim st, Filename As String
		Dim sw As StreamWriter
		n1Var = 0
		n2Var = 1
		rnoVar = MSF.RowCount - 1
		StrVar = ""
		While n1Var < rnoVar
			If n1Var Mod 20 = 0 Then
				StrVar = StrVar & "<html>" & vbCrLf
				StrVar = StrVar & "<body>" & vbCrLf
				StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=100% cellpadding=0 cellspacing=0>" & vbCrLf
				StrVar = StrVar & "<tr> <td width=50% colspan=9>=========== Company Name ===========</td>"
				StrVar = StrVar & "<td width=50% colspan=9> FORM C    BONUS PAID TO EMPLOYEES FOR THE ACCOUNTING YEAR  </td></tr>" & vbCrLf
				StrVar = StrVar & "<tr> <td colspan=9>=========== Address Line1  ===========</td>"
				StrVar = StrVar & "<td colspan=5> From :  " & Format(FromDate.Value, "MM/yyyy") & " To :  " & Format(ToDate.Value, "MM/yyyy") & " </td> <td colspan=4 align=Left>See rule 4(b)</td></tr>" & vbCrLf
				StrVar = StrVar & "<tr> <td colspan=9>=========== Address Line2  ===========</td>"
				StrVar = StrVar & "<td colspan=5> Unit : " & Combo1.Text & "</td> <td colspan=4 align=right>PageNo : " & n2Var & "</td></tr>" & vbCrLf
				StrVar = StrVar & "<tr> <td> <img src=images/formc1.png></td>" 'ESS NO
				StrVar = StrVar & "<td> <img src=images/formc2.png></td>" 'Name of Employee
				StrVar = StrVar & "<td> <img src=images/formc3.png></td>" 'Designation
				StrVar = StrVar & "<td> <img src=images/formc4.png></td>" 'Weather Permanent/Temp
				StrVar = StrVar & "<td> <img src=images/formc5.png></td>" 'Rate of Basic
				StrVar = StrVar & "<td> <img src=images/formc6.png></td>" 'Days Paid
				StrVar = StrVar & "<td> <img src=images/formc7.png></td>" 'Total
				StrVar = StrVar & "<td> <img src=images/formc8.png></td>" 'Gross Amount
				StrVar = StrVar & "<td> <img src=images/formc9.png></td>" 'Amount
				StrVar = StrVar & "<td> <img src=images/formc10.png></td>" 'Rate
				StrVar = StrVar & "<td> <img src=images/formc10a.png></td>" 'Amount
				StrVar = StrVar & "<td> <img src=images/formc11.png></td>" 'Weather paid Cash, Cheque
				StrVar = StrVar & "<td> <img src=images/formc12.png></td>" 'if paid by cheque, particulars of remittance 
				StrVar = StrVar & "<td> <img src=images/formc13.png></td>" 'Ammount Paid
				StrVar = StrVar & "<td> <img src=images/formc14.png></td>" 'Words of Amt 
				StrVar = StrVar & "<td> <img src=images/formc15.png></td>" 'Date of Paymnt
				StrVar = StrVar & "<td> <img src=images/formc16.png></tr>" 'signature

				StrVar = StrVar & "<tr>"
				' The extra "10A" cell after 10 aligns the numbering with the formc10a image
				' column, giving 17 numbered cells for the 17 data cells.
				For colNo As Integer = 1 To 16
					StrVar = StrVar & "<td align=center>" & colNo & "</td>"
					If colNo = 10 Then
						StrVar = StrVar & " <td> 10A</td>"
					End If
				Next
				StrVar = StrVar & "</tr>"

			End If

			StrVar = StrVar & "<tr> <td  align=left>" & MSF.Rows(n1Var).Cells(0).Value & "</td>"
			' The name in cell 1 and the value in cell 2 are cut to their first 25 characters.
			StrVar = StrVar & "<td  align=left>" & Strings.Left((MSF.Rows(n1Var).Cells(1).Value & ""), 25) & "</td>"
			StrVar = StrVar & "<td  align=left>" & Strings.Left((MSF.Rows(n1Var).Cells(2).Value & ""), 25) & "</td>"
			StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(3).Value & "</td>"
			StrVar = StrVar & "<td align=right>" & MSF.Rows(n1Var).Cells(4).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(5).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(6).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(7).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(8).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(9).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(10).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(11).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(12).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(13).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(14).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(15).Value & "</td>"
			StrVar = StrVar & "<td  align=right>" & MSF.Rows(n1Var).Cells(16).Value & "</td> </tr>"
			n1Var += 1
			If n1Var Mod 20 = 0 Then
				n2Var = n2Var + 1
				StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
				StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
			End If
		End While
		' Replaces the htmlfile.htm that ButtonPrint also writes.
		st = ".\htmlfile.htm"
		sw = New StreamWriter(st)
		sw.Write(StrVar)
		sw.Close()
		Filename = "file:///" & Path.GetFullPath(".\htmlfile.htm")
		System.Diagnostics.Process.Start(Filename)
	End Sub

End Class
