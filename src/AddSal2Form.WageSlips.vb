' Builds one HTML wage slip per row of the EmpMain/AttnSal join for the unit in Combo1 and the
' month in cmDate (salNo 3 only), writes them all to one file and opens it. Three queries run in
' turn on the shared Conn, each reopened after closing any open state: the customer address goes
' into AddVar, a row count into rnoVar, and the main reader feeds the slip loop. Form-level fields
' (n1var, AddVar, StrSql, StrVar, Cmd1p, DR1p) carry state between these steps, and the HTML in
' StrVar is written to disk only after the reader is exhausted.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything happens synchronously on the UI thread, so the form is unresponsive until the
    ''' file has been written and opened.
    ''' </summary>
    Private Sub butUnitPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitPrint.Click

        ' n1var must restart at zero on each click because its parity decides where page breaks
        ' fall among this run's slips.
        n1var = 0
        n2var = 0

        ' Only the first matching customer row is read; if none matches, AddVar is not assigned
        ' and keeps whatever value it held before this click.
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @unit"
        rnoVar = 0
        ' SqlConnection.Open throws if the connection is already open, so each query first closes
        ' any open state.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd = New SqlCommand(StrSql, Conn)
        cmd.Parameters.AddWithValue("@unit", Combo1.Text)
        Dim dr = cmd.ExecuteReader
        If dr.Read Then
            ' Column 0 (cName) is skipped; the four address lines and pin are joined with single
            ' spaces into one string.
            AddVar = dr.Item(1) & " " & dr.Item(2) & " " & dr.Item(3) & " " & dr.Item(4) & " " & dr.Item(5)
        End If
        Conn.Close()

        rnoVar = 0
        ' Uses the same join and filters as the main query below, so the count matches the number
        ' of slips produced.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit" & _
        " and A.Unit=@unit and B.aMonth=@month  and B.salNo=3"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim cmd1 = New SqlCommand(StrSql, Conn)
        cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        cmd1.Parameters.AddWithValue("@month", DateFormat(cmDate.Value))
        Dim DR1 = cmd1.ExecuteReader
        If DR1.Read Then
            ' count(*) always yields one row; a DBNull would map to 0.
            rnoVar = IIf(IsDBNull(DR1.Item(0)), 0, DR1.Item(0))
        End If
        Conn.Close()

        ' Columns are aliased so the loop reads them by name. The 2-suffixed aliases mostly hold
        ' monthly rates, the 1-suffixed ones hold amounts earned for the month, and aTotal sums
        ' the EmpMain rate fields.
        StrSql = "select A.essNo essNo1,A.eName as eName1,A.eDes as eDes1,A.NewPFNo as UANNo, " & _
        "B.Basic1 as basic2,A.DAVDA as DAVDa2, B.HRA1 as HRA2,B.Conv1 as conv2,B.Alw1 as alw2," & _
        "B.LeaveWage1 as leavewage2,A.washingallowance as washingallowance1,  B.BonusAmt1 as BonusVar,(A.Basic+A.DAVDA+A.HRA+A.Conv+A.Alw + A.WashingWage + A.TravAlw  ) as aTotal,B.TravAlw as TravAlw1,B.TravAlw1 as TravAlw2,A.WashingWage as WashingWageB1,A.TravAlw as travalwB1,A.EsiNo as esiNO2,A.PFNo as pfNO2" & _
                ",A.hdfcNo as hdfcNo2,(B.wDays) as wDays1,B.Basic as basic1,B.davda as davda1,B.HRA as HRA1,B.Conv as Conv1" & _
                ",b.woAmt as woAmt1,B.Alw as alw1,(B.leavewage) as leavewage1,B.NFHAmt as NFH1,(b.WashingWage ) as MedAll1" & _
                    ",+ b.washingallowance as WashingWage1, B.BonusPaidAmt as BonusPaidVar" & _
                ", (B.adAmt + B.adOtAmt) as adamt1,(B.adOtAmt+B.TotalE) as TotalE,B.Pf as pf1,(B.ESI + B.adOtAmt*@esiEmp) as esi1,B.PT as pt1," & _
                "B.TDSAmt as TDS1,(B.TotalD + B.adOtAmt*@esiEmp) as D1,"

        ' ESI on the extra OT amount is added to deductions and taken from net pay: FinalSal
        ' 10000, adOtAmt 500, @esiEmp 0.0075 gives esi1 up by 3.75 and F1 = 10000 + 500 - 3.75 =
        ' 10496.25, printed as 10496. OtHours is days times 4, so 2 + 1.5 extra days give 14.
        StrSql = StrSql & "(B.FinalSal + B.adotAmt - (B.adOtAmt*@esiEmp)) as F1,((ExwDays+ExOtwDays) * 4) as OtHours," & _
                 "B.insAmt as InsAmt1,B.AdvanceAmt,B.FineAmt,b.LWFAmt,a.fName as fName1,A.Gender as Gender1" & _
                 " from EmpMain AS A INNER JOIN AttnSal AS B" & _
                 " ON A.essNo=B.essno and " & _
                 "A.Unit=@unit and B.Unit=@unit and B.aMonth=@month  and B.salNo=3"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@month", DateFormat(cmDate.Value))
        ' ESIempPerVar is used as a multiplier on adOtAmt in esi1, D1 and F1, so it must be a
        ' fraction, not a percentage.
        Cmd1p.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        DR1p = Cmd1p.ExecuteReader
        ' Cleared so slips from an earlier click are not written again.
        StrVar = ""
        While DR1p.Read

            ' Each slip is a complete html/body/table block appended to one string, so the file
            ' holds one such block per employee.
            StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
            StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>FORM XIX           WAGE SLIP  [See Rule 78(1)(b)]</td>"
            StrVar = StrVar & "<td colspan=3> Month  " & Format(cmDate.Value, "MM/yyyy") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Name and Address of Contractor</td>"
            StrVar = StrVar & "<td colspan=3>Name and Address of Establishment</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Company Name =========== </td>"
            StrVar = StrVar & "<td colspan=3>Under which contract is carried on</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line1  ===========</td>"
            StrVar = StrVar & "<td colspan=3>" & Combo1.Text & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line2  ===========</td>"
            ' The establishment address is cut to its first 75 characters to fit the cell.
            StrVar = StrVar & "<td colspan=3>" & Microsoft.VisualBasic.Left(AddVar, 75) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Nature of Work  Security Services</td>"
            StrVar = StrVar & "<td colspan=3>Location of Work address  - as above -</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Principle Employer & Address  - as above -</td>"
            StrVar = StrVar & "<td colspan=3>Identification Marks </td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>" & "ESS No  " & DR1p.Item("essNo1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "Emp Name  " & DR1p.Item("eName1") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>" & "Parent Name  " & DR1p.Item("fName1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "Gender  " & DR1p.Item("gender1") & "  " & "Designation  " & DR1p.Item("eDes1") & "</td></tr>" & vbCrLf
            ' Math.Round is called on the raw column object, so these numeric columns need
            ' non-NULL values for the conversion to succeed.
            StrVar = StrVar & "<tr> <td colspan=3>" & "No of Days worked  " & Math.Round(DR1p.Item("wDays1"), 2) & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "OT Hours if any  " & Math.Round(DR1p.Item("OTHours"), 2) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=2>Rate of Wages/Month</td>"
            StrVar = StrVar & "<td colspan=2>Gross Wages payable</td>"
            StrVar = StrVar & "<td colspan=2>Deductions if any</td></tr>" & vbCrLf
            ' Each row below has three label/value pairs: rate of wages, gross wages payable, and
            ' deductions.
            StrVar = StrVar & "<tr> <td width=16% align=left>Basic  </td>"
            StrVar = StrVar & "<td  width=16% align=right>" & Math.Round(DR1p.Item("Basic2"), 0) & "</td>"
            StrVar = StrVar & "<td width=16% align=left>Basic  </td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p.Item("Basic1"), 0) & "</td>"
            StrVar = StrVar & "<td width=16% align=left>PF     </td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p.Item("PF1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>HRA </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("HRA2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>HRA  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("HRA1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>ESI     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("ESI1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Conv </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Conv2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Conv  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Conv1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>PT     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("PT1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>MedAlw </td>"
            ' Labels follow the aliases, not the source columns: MedAlw prints B.WashingWage
            ' through MedAll1, and Washing prints B.washingallowance through WashingWage1.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("MedAll1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>LeaveWage  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("LeaveWage1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>TDS     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TDS1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Ser.Wtg </td>"
            ' In the rate column Ser.Wtg shows B.TravAlw; the earned Ser.Wtg further down shows
            ' B.TravAlw1.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TravAlw1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Washing  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("WashingWage1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Adv     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("AdvanceAmt"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Bonus </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("BonusVar"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>OT </td>"
            ' OT here is adamt1, the sum of adAmt and adOtAmt.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("adamt1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Fine     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("FineAmt"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Others</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Alw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Ser.Wtg </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TravAlw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>LWF     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("LWFAmt"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"
            StrVar = StrVar & "<td align=left>Bonus </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("BonusPaidVar"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Insurance     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("InsAmt1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"
            StrVar = StrVar & "<td align=left>NFH </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("NFH1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left></td>"
            StrVar = StrVar & "<td align=right></td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"
            StrVar = StrVar & "<td align=left>ABonus</td>"
            ' ABonus prints B.woAmt through alias woAmt1.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("WOAmt1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left></td>"
            StrVar = StrVar & "<td align=right></td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Total</td>"
            ' The rate total comes from EmpMain fields, while the earned total is B.TotalE plus
            ' adOtAmt and the deduction total is B.TotalD plus ESI on adOtAmt, so the printed
            ' lines above need not add up to these totals.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("aTotal"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Total</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TotalE"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Total</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("D1"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=2>" & "Actural Wages Paid  " & Math.Round(DR1p.Item("F1"), 0) & "</td>"
            StrVar = StrVar & "<td colspan=2></td>"
            ' Payment date is fixed at day 7 of the month after cmDate; a December slip therefore
            ' shows 7 of January of the following year. The month abbreviation follows the current
            ' culture.
            StrVar = StrVar & "<td colspan=2> Date of Payment     7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=2>" & "PF No  " & DR1p.Item("PFNo2") & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "ESI No  " & DR1p.Item("ESINo2") & "</td>"
            StrVar = StrVar & "<td colspan=2> " & "A/c No  " & DR1p.Item("HDFCNo2") & "   UAN No  " & DR1p.Item("UANNo") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
            ' A page break follows every second slip, giving two slips per printed page: with 5
            ' rows, breaks come after slips 2 and 4 and the last slip sits alone.
            n1var = n1var + 1
            If n1var Mod 2 = 0 Then
                StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
            End If
        End While
        ' Closing the connection also ends the open reader DR1p.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The relative path resolves against the process's current directory, and each click
        ' overwrites the previous file.
        Dim FILE_NAME As String = ".\htmlfile.htm"
        ' StreamWriter with a path replaces any existing file and writes UTF-8 text.
        Dim sw As New StreamWriter(FILE_NAME)
        sw.Write(StrVar)
        sw.Close()
        ' A file URL for the absolute path is handed to Process.Start, which opens it with the
        ' system's default handler for .htm files.
        FILE_NAME = "file:///" & Path.GetFullPath(".\htmlfile.htm")
        Process.Start(FILE_NAME)
    End Sub
End Class
