' Builds printable monthly wage slips for the unit chosen in Combo1 and opens them in the default
' browser. The click handler first reads the unit's address into AddVar and counts the month's
' salary rows into rnoVar. It then joins each employee's master record with that month's salary
' record and appends one HTML table per employee to StrVar, adding a page-break element after
' every second slip. The markup is written to htmlfile.htm in the working directory and opened
' through the shell. The shared connection Conn is closed and reopened before each query, so only
' one reader is active at a time.
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    Private Sub butUnitPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitPrint.Click
        ' These counters are form-level state, so they are reset on each click; n1Var counts the
        ' slips emitted below and decides where page breaks go.
        n1Var = 0
        n2Var = 0

        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @unit"

        Dim aCmd1 As SqlCommand
        Dim aDR1 As SqlDataReader


        rnoVar = 0
        ' SqlConnection.Open throws if the connection is already open, so any leftover open state
        ' is closed first; the same guard comes before each later query.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        aCmd1 = New SqlCommand(StrSql, Conn)
        ' The unit code from Combo1.Text is the parameter for all three queries, and the slip also
        ' prints it as the establishment name.
        aCmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        aDR1 = aCmd1.ExecuteReader
        AddVar = ""
        If aDR1.Read Then
            ' Index 0 (cName) is skipped, so AddVar joins Add1 to pin with single spaces. Without a
            ' customer row it stays empty.
            AddVar = aDR1(1) & " " & aDR1(2) & " " & aDR1(3) & " " & aDR1(4) & " " & aDR1(5)
        End If
        Conn.Close()

        rnoVar = 0

        ' Counts employees in the unit that have a salNo = 1 salary row for the month. The month
        ' is inlined as text from DateFormat(cmDate.Value), so it only matches if that text equals
        ' what is stored in aMonth.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON " & _
                 "  A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "'  and B.salNo=1"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim aCmd As SqlCommand
        Dim aDR As SqlDataReader
        aCmd = New SqlCommand(StrSql, Conn)
        aCmd.Parameters.AddWithValue("@unit", Combo1.Text)
        aDR = aCmd.ExecuteReader
        If aDR.Read Then
            ' A NULL count becomes 0. Reading aDR(0) for both IIf branches does not fail on
            ' DBNull.
            rnoVar = IIf(IsDBNull(aDR(0)) = True, 0, aDR(0))
        End If
        Conn.Close()

        ' Aliases ending in 2, plus WashingWageB1 and travalwB1, come from EmpMain (A) and hold
        ' the monthly rates. Most aliases ending in 1 come from AttnSal (B) and hold the month's
        ' earned amounts. aTotal adds seven A rate fields. The extra OT amount adOtAmt is added to
        ' TotalE and F1, and its ESI share adOtAmt * ESIempPerVar is added to esi1 and D1 and
        ' subtracted from F1. For example, adOtAmt = 1000 at a rate of 0.01 adds 10 to esi1 and D1
        ' and gives F1 = FinalSal + 1000 - 10.
        StrSql = "select A.essNo essNo1,A.eName as eName1,A.eDes as eDes1,A.NewPFNo as UANNo, A.Basic as basic2,A.DAVDA as DAVDa2, A.HRA as HRA2,A.Conv as conv2,A.Alw as alw2,A.LeaveWage as leavewage2,A.washingallowance as washingallowance1,  B.BonusAmt1 as BonusVar," & _
"(A.Basic+A.DAVDA+A.HRA+A.Conv+A.Alw + A.WashingWage + A.TravAlw  ) as aTotal,B.TravAlw as TravAlw1,B.TravAlw1 as TravAlw2,A.WashingWage as WashingWageB1,A.TravAlw as travalwB1,A.EsiNo as esiNO2,A.PFNo as pfNO2,A.hdfcNo as hdfcNo2," & _
"(B.wDays) as wDays1,B.Basic as basic1,B.davda as davda1,B.HRA as HRA1,B.Conv as Conv1,b.woAmt as woAmt1,B.Alw as alw1,(B.leavewage) as leavewage1,B.NFHAmt as NFH1,(b.WashingWage ) as MedAll1,+ b.washingallowance as WashingWage1, B.BonusPaidAmt as BonusPaidVar, " & _
"(B.adAmt + B.adOtAmt) as adamt1,(B.adOtAmt+B.TotalE) as TotalE,B.Pf as pf1,(B.ESI + B.adOtAmt* " & ESIempPerVar & ") as esi1,B.PT as pt1,B.TDSAmt as TDS1,(B.TotalD + B.adOtAmt* " & ESIempPerVar & ") as D1,"

        ' OtHours counts 4 hours per extra day. For example, ExwDays = 2 and ExOtwDays = 1.5 give
        ' 14 hours.
        StrSql = StrSql & "(B.FinalSal + B.adotAmt - (B.adOtAmt* " & ESIempPerVar & ")) as F1,((ExwDays+ExOtwDays) * 4) as OtHours,B.insAmt as InsAmt1,B.AdvanceAmt,B.FineAmt,b.LWFAmt,a.fName as fName1,A.Gender as Gender1 from EmpMain AS A INNER JOIN AttnSal AS B ON " & _
                    "A.essNo=B.essno and A.Unit=@unit and B.Unit=@unit and B.aMonth='" & DateFormat(cmDate.Value) & "'  and B.salNo=1"

        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        ' Cmd1p and DR1p are form-level fields rather than locals like the earlier commands.
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        DR1p = Cmd1p.ExecuteReader
        ' Clearing StrVar keeps an earlier click's slips out of the file. With no matching rows,
        ' an empty file is still written and opened.
        StrVar = ""
        While DR1p.Read
            ' Each row produces a complete html/body/table block, and the blocks are simply
            ' concatenated one after another.
            StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
            StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf

            StrVar = StrVar & "<tr> <td colspan=3>FORM XIX           WAGE SLIP  [See Rule 78(1)(b)]</td>"
            StrVar = StrVar & "<td colspan=3> Month : " & Format(cmDate.Value, "MMM/yyyy") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Name and Address of Contractor</td>"
            StrVar = StrVar & "<td colspan=3>Name and Address of Establishment</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Company Name =========== </td>"
            StrVar = StrVar & "<td colspan=3>Under which contract is carried on</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line1  ===========</td>"
            StrVar = StrVar & "<td colspan=3>" & Combo1.Text & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line2  ===========</td>"
            ' Left keeps the first 75 characters of the address. A shorter or empty AddVar is
            ' returned whole.
            StrVar = StrVar & "<td colspan=3>" & Microsoft.VisualBasic.Left(AddVar, 75) & "</td></tr>" & vbCrLf


            StrVar = StrVar & "<tr> <td colspan=3>Nature of Work  Security Services</td>"
            StrVar = StrVar & "<td colspan=3>Location of Work address  - as above -</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Principle Employer & Address  - as above -</td>"
            StrVar = StrVar & "<td colspan=3>Identification Marks </td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td colspan=3>" & "Emp Name  :   " & DR1p("eName1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "ESS No  :   " & DR1p("essNo1") & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td colspan=3>" & "Parent Name  :   " & DR1p("fName1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "Gender  :   " & DR1p("gender1") & "      " & "Designation  :   " & DR1p("eDes1") & "</td></tr>" & vbCrLf

            ' Math.Round with 0 digits rounds halves to even, so 2.5 shows as 2 and 3.5 as 4. A
            ' NULL in any rounded column cannot convert to Double and raises an exception that
            ' ends the run.
            StrVar = StrVar & "<tr> <td colspan=3>" & "No of Days worked  :   " & Math.Round(DR1p("wDays1"), 0) & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "OT Hours if any  :   " & Math.Round(DR1p("OTHours"), 0) & "</td></tr>" & vbCrLf

            ' From here each row has six cells in three pairs: rate from EmpMain, earned amount
            ' from AttnSal, then a deduction.
            StrVar = StrVar & "<tr> <td colspan=2>" & "Rate of Wages/Month" & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "Gross Wages payable" & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "Deductions if any" & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td width=16% align=left>Basic  </td>"
            StrVar = StrVar & "<td  width=16% align=right>" & Math.Round(DR1p("Basic2"), 0) & "</td>"

            StrVar = StrVar & "<td width=16% align=left>Basic  </td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p("Basic1"), 0) & "</td>"

            StrVar = StrVar & "<td width=16% align=left>PF     </td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p("PF1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>DA/VDA </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("DAVDA2"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>DA/VDA  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("DAVDA1"), 0) & "</td>"


            StrVar = StrVar & "<td align=left>ESI     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("ESI1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>HRA </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("HRA2"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>HRA  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("HRA1"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>PT     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("PT1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>Conv </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("Conv2"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>Conv  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("Conv1"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>TDS     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("TDS1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>MedAlw </td>"
            ' The MedAlw rate is A.WashingWage, which is one of the seven parts of aTotal.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("WashingWageB1"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>LeaveWage  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("LeaveWage1"), 0) & "</td>"


            StrVar = StrVar & "<td align=left>Insurance     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("InsAmt1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>Ser.Wtg </td>"
            ' The Ser.Wtg rate is A.TravAlw, and the earned Ser.Wtg further down is B.TravAlw1
            ' under the alias TravAlw2.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("travalwB1"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>Washing  </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("WashingWage1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Adv     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("AdvanceAmt"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>Bonus </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("BonusVar"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>OT </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("adamt1"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>Fine     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("FineAmt"), 0) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Others</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("Alw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>Ser.Wtg </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("TravAlw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>LWF     </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("LWFAmt"), 0) & "</td></tr>" & vbCrLf

            ' From here on, rows leave the rate and deduction pairs empty so the earnings column
            ' can list bonus paid, NFH and woAmt, which is labelled ABonus.
            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"

            StrVar = StrVar & "<td align=left>Bonus </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("BonusPaidVar"), 0) & "</td>"
            StrVar = StrVar & "<td align=left></td>"
            StrVar = StrVar & "<td align=right></td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"
            StrVar = StrVar & "<td align=left>NFH </td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("NFH1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left></td>"
            StrVar = StrVar & "<td align=right></td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left></td>"
            StrVar = StrVar & "<td align=right></td>"
            StrVar = StrVar & "<td align=left>ABonus</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("WOAmt1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left></td>"

            StrVar = StrVar & "<td align=right></td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td align=left>Total</td>"
            ' The rate total is aTotal from SQL. TotalE includes adOtAmt, and D1 includes the ESI
            ' share on it, so these totals are not sums of the cells shown above them.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("aTotal"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>Total</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("TotalE"), 0) & "</td>"

            StrVar = StrVar & "<td align=left>Total</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p("D1"), 0) & "</td></tr>" & vbCrLf

            ' F1 is the net pay: FinalSal plus adOtAmt minus the ESI share on adOtAmt.
            StrVar = StrVar & "<tr> <td colspan=2>" & "Actual Wages Paid : Rs. " & Math.Round(DR1p("F1"), 0) & "</td>"
            StrVar = StrVar & "<td colspan=2></td>"
            ' The payment date is the 7th of the month after cmDate. A December month rolls into
            ' January of the next year.
            StrVar = StrVar & "<td colspan=2> Date of Payment     7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td></tr>" & vbCrLf

            ' The PF and UAN numbers share one cell, separated by a line break. The account number
            ' comes from A.hdfcNo.
            StrVar = StrVar & "<tr> <td colspan=2>" & "PF No  " & DR1p("PFNo2") & "<br>" & "   UAN No  " & DR1p("UANNo") & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "ESI No  " & DR1p("ESINo2") & "</td>"
            StrVar = StrVar & "<td colspan=2> " & "A/c No  " & DR1p("HDFCNo2") & "</td></tr>" & vbCrLf

            StrVar = StrVar & "</table> </body> </html><br> <br>" & vbCrLf
            n1Var += 1

            ' A break follows the 2nd, 4th, 6th and later even-numbered slips. With 5 slips,
            ' breaks fall after slips 2 and 4, and slip 5 is left alone on the last page.
            If n1Var Mod 2 = 0 Then StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
        End While

        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The relative path resolves against the current working directory, and each run
        ' overwrites the previous file.
        Dim FILE_NAME As String = ".\htmlfile.htm"
        Dim objWriter As New System.IO.StreamWriter(FILE_NAME)
        objWriter.Write(StrVar)
        objWriter.Close()

        ' GetFullPath turns the relative name into an absolute path so the file URL is complete.
        ' Process.Start then hands that URL to the shell's default handler.
        Dim url As String = "file:///" & System.IO.Path.GetFullPath(".\htmlfile.htm")
        System.Diagnostics.Process.Start(url)
    End Sub

End Class
