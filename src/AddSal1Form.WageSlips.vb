' Builds a printable wage slip for every employee of the unit picked in Combo1 for the month in
' cmDate, writes them all into one HTML file and opens that file. The handler runs three queries
' in order: the customer's address into AddVar, a row count into rnoVar, then the joined
' EmpMain/AttnSal rows, each of which becomes one slip table appended to StrVar. The form-level
' fields StrSql, Conn, Cmd1p, DR1p, StrVar, AddVar, n1Var and rnoVar are reused from query to
' query. Conn is closed and reopened before each query so that no earlier reader is left open on
' it.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math
Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    Private Sub butUnitPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnitPrint.Click
        ' n1Var counts the slips written so far, and the page-break logic at the end of the loop
        ' depends on it starting at zero.
        n1Var = 0 : n2Var = 0

        ' Combo1.Text is used here as the customer number and later as the unit, so the selected
        ' value must match both custNo and Unit.
        StrSql = "select cName,Add1,add2,add3,add4,pin from customer where custNo= @custNo"
        rnoVar = 0
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd As New SqlCommand(StrSql, Conn)
        Cmd.Parameters.AddWithValue("@custNo", Combo1.Text)
        Dim DR As SqlDataReader = Cmd.ExecuteReader
        If DR.Read Then
            ' Items 1 to 5 are Add1, add2, add3, add4 and pin, joined with spaces; cName (item 0)
            ' is left out. If no customer row matches, AddVar keeps whatever it held before.
            AddVar = DR.Item(1) & " " & DR.Item(2) & " " & DR.Item(3) & " " & DR.Item(4) & " " & DR.Item(5)
        End If
        Conn.Close()
        rnoVar = 0
        ' Uses the same join and filters as the main query, with salNo fixed at 2, so rnoVar holds
        ' the number of slips that query will produce. A null count is stored as 0.
        StrSql = "select count(*) from EmpMain AS A INNER JOIN AttnSal AS B ON   A.essNo=B.essno and B.Unit=@unit and A.Unit=@unit and B.aMonth=@aMonth  and B.salNo=2"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Dim Cmd1 As New SqlCommand(StrSql, Conn)
        Cmd1.Parameters.AddWithValue("@unit", Combo1.Text)
        ' The month goes through DateFormat before it is compared with aMonth, and the same
        ' converted value is passed to the main query so that both queries select the same rows.
        Cmd1.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        Dim DR1 As SqlDataReader = Cmd1.ExecuteReader
        If DR1.Read Then
            rnoVar = IIf(IsDBNull(DR1(0)), 0, DR1(0))
        End If
        Conn.Close()

        ' Aliases ending in 2 (basic2, HRA2, conv2, alw2) come from AttnSal's
        ' Basic1/HRA1/Conv1/Alw1 and fill the rate column, while aTotal is summed from EmpMain's
        ' own rates, so the rate total need not equal the sum of the cells shown above it.
        StrSql = "select A.essNo essNo1,A.eName as eName1,A.eDes as eDes1,A.NewPFNo as UANNo,"
        StrSql = StrSql & " B.Basic1 as basic2,A.DAVDA as DAVDa2, B.HRA1 as HRA2,B.Conv1 as conv2,B.Alw1 as alw2,B.LeaveWage1 as leavewage2,A.washingallowance as washingallowance1, "
        StrSql = StrSql & " B.BonusAmt1 as BonusVar,(A.Basic+A.DAVDA+A.HRA+A.Conv+A.Alw + A.WashingWage + A.TravAlw  ) as aTotal,B.TravAlw as TravAlw1,B.TravAlw1 as TravAlw2,A.WashingWage as WashingWageB1,A.TravAlw as travalwB1,A.EsiNo as esiNO2,A.PFNo as pfNO2,A.hdfcNo as hdfcNo2,(B.wDays) as wDays1,B.Basic as basic1,B.davda as davda1,B.HRA as HRA1,B.Conv as Conv1,b.woAmt as woAmt1,B.Alw as alw1,(B.leavewage) as leavewage1,B.NFHAmt as NFH1,"
        ' Overtime amount adOtAmt is added to earnings, and ESI at rate @esiEmp is charged on it.
        ' For example, with adOtAmt 1000 and @esiEmp 0.0075, esi1 and D1 each rise by 7.5 and F1
        ' rises by 1000 − 7.5 = 992.5.
        StrSql = StrSql & "(b.WashingWage ) as MedAll1,+ b.washingallowance as WashingWage1, B.BonusPaidAmt as BonusPaidVar, (B.adAmt + B.adOtAmt) as adamt1,(B.adOtAmt+B.TotalE) as TotalE,B.Pf as pf1,(B.ESI + B.adOtAmt*@esiEmp) as esi1,B.PT as pt1,B.TDSAmt as TDS1,(B.TotalD + B.adOtAmt*@esiEmp) as D1,"
        ' OtHours counts four hours per extra day: ExwDays 2 and ExOtwDays 1 give (2+1)*4 = 12.
        StrSql = StrSql & "(B.FinalSal + B.adotAmt - (B.adOtAmt*@esiEmp)) as F1,((ExwDays+ExOtwDays) * 4) as OtHours,B.insAmt as InsAmt1,B.AdvanceAmt,B.FineAmt,b.LWFAmt,a.fName as fName1,A.Gender as Gender1 from EmpMain AS A INNER JOIN AttnSal AS B ON A.essNo=B.essno and A.Unit=@unit and B.Unit=@unit and B.aMonth=@aMonth  and B.salNo=2"
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Conn.Open()
        Cmd1p = New SqlCommand(StrSql, Conn)
        Cmd1p.Parameters.AddWithValue("@unit", Combo1.Text)
        Cmd1p.Parameters.AddWithValue("@aMonth", DateFormat(cmDate.Value))
        ' AddWithValue infers the SQL type from ESIempPerVar, so it must hold a numeric value for
        ' the multiplications to work.
        Cmd1p.Parameters.AddWithValue("@esiEmp", ESIempPerVar)
        DR1p = Cmd1p.ExecuteReader
        StrVar = ""
        Do While DR1p.Read
            ' Each row appends a complete html/body/table block, so the file is a series of
            ' concatenated documents that a browser renders one after another.
            StrVar = StrVar & "<html>" & vbCrLf & "<body>" & vbCrLf
            StrVar = StrVar & "<table align=center border=1 bordercolor=#DDDDDD width=80% cellpadding=0 cellspacing=0>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>FORM XIX " & "          " & "WAGE SLIP " & " [See Rule 78(1)(b)]</td>"
            StrVar = StrVar & "<td colspan=3> Month " & " " & Format(cmDate.Value, "MM/yyyy") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Name and Address of Contractor</td>"
            StrVar = StrVar & "<td colspan=3>Name and Address of Establishment</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Company Name =========== </td>"
            StrVar = StrVar & "<td colspan=3>Under which contract is carried on</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line1  ===========</td>"
            StrVar = StrVar & "<td colspan=3>" & Combo1.Text & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>=========== Address Line2  ===========</td>"
            ' The establishment column shows the unit text and at most the first 75 characters of
            ' the joined address.
            StrVar = StrVar & "<td colspan=3>" & Microsoft.VisualBasic.Left(AddVar, 75) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Nature of Work  Security Services</td>"
            StrVar = StrVar & "<td colspan=3>Location of Work address  - as above -</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>Principle Employer & Address  - as above -</td>"
            StrVar = StrVar & "<td colspan=3>Identification Marks </td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>" & "ESS No  " & DR1p.Item("essNo1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "Emp Name  " & DR1p.Item("eName1") & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=3>" & "Parent Name  " & DR1p.Item("fName1") & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "Gender  " & DR1p.Item("gender1") & "  " & "Designation  " & DR1p.Item("eDes1") & "</td></tr>" & vbCrLf
            ' Amount cells go through Math.Round on the raw column object, so a null in any of
            ' these columns cannot be converted and stops the loop with an exception.
            StrVar = StrVar & "<tr> <td colspan=3>" & "No of Days worked  " & Math.Round(DR1p.Item("wDays1"), 2) & "</td>"
            StrVar = StrVar & "<td colspan=3>" & "OT Hours if any  " & Math.Round(DR1p.Item("OTHours"), 2) & "</td></tr>" & vbCrLf
            StrVar = StrVar & "<tr> <td colspan=2>" & "Rate of Wages/Month" & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "Gross Wages payable" & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "Deductions if any" & "</td></tr>" & vbCrLf
            ' Each amount row has three label/value pairs: rate of wages (the *2 aliases), gross
            ' wages earned (the *1 aliases from AttnSal) and deductions.
            StrVar = StrVar & "<tr> <td width=16% align=left>" & "Basic  " & "</td>"
            StrVar = StrVar & "<td  width=16% align=right>" & Math.Round(DR1p.Item("Basic2"), 0) & "</td>"
            StrVar = StrVar & "<td width=16% align=left>" & "Basic  " & "</td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p.Item("Basic1"), 0) & "</td>"
            StrVar = StrVar & "<td width=16% align=left>" & "PF     " & "</td>"
            StrVar = StrVar & "<td width=16% align=right>" & Math.Round(DR1p.Item("PF1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "HRA " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("HRA2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "HRA  " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("HRA1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "ESI     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("ESI1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "Conv " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Conv2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Conv  " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Conv1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "PT     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("PT1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "MedAlw " & "</td>"
            ' Labels map to aliases as written in the query: MedAlw shows MedAll1, which is
            ' B.WashingWage, and Washing further on shows WashingWage1, which is
            ' B.washingallowance.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("MedAll1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "LeaveWage  " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("LeaveWage1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "TDS     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TDS1"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "Ser.Wtg " & "</td>"
            ' Ser.Wtg appears twice: this rate cell is B.TravAlw, and the earned cell two rows
            ' down is B.TravAlw1.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TravAlw1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Washing  " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("WashingWage1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Adv     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("AdvanceAmt"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "Bonus " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("BonusVar"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "OT " & "</td>"
            ' The OT cell shows adamt1, which is B.adAmt plus B.adOtAmt.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("adamt1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Fine     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("FineAmt"), 0) & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "Others" & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("Alw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Ser.Wtg " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TravAlw2"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "LWF     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("LWFAmt"), 0) & "</td></tr>" & vbCrLf

            ' Blank rate cells pad the rows whose only entries are in the earnings and deduction
            ' columns, so every row keeps six cells.
            StrVar = StrVar & "<tr> <td align=left>" & "" & "</td>"
            StrVar = StrVar & "<td align=right>" & "" & "</td>"
            StrVar = StrVar & "<td align=left>" & "Bonus " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("BonusPaidVar"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Insurance     " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("InsAmt1"), 0) & "</td></tr>" & vbCrLf


            StrVar = StrVar & "<tr> <td align=left>" & "" & "</td>"
            StrVar = StrVar & "<td align=right>" & "" & "</td>"
            StrVar = StrVar & "<td align=left>" & "NFH " & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("NFH1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "" & "</td>"
            StrVar = StrVar & "<td align=right>" & "" & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "" & "</td>"
            StrVar = StrVar & "<td align=right>" & "" & "</td>"
            StrVar = StrVar & "<td align=left>" & "ABonus" & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("WOAmt1"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "" & "</td>"
            StrVar = StrVar & "<td align=right>" & "" & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td align=left>" & "Total" & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("aTotal"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Total" & "</td>"
            ' Gross total is TotalE (B.TotalE plus adOtAmt), and the deduction total D1 includes
            ' the extra ESI on adOtAmt, matching the esi1 cell.
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("TotalE"), 0) & "</td>"
            StrVar = StrVar & "<td align=left>" & "Total" & "</td>"
            StrVar = StrVar & "<td align=right>" & Math.Round(DR1p.Item("D1"), 0) & "</td></tr>" & vbCrLf

            ' Net pay is F1, which is FinalSal plus the overtime amount minus its ESI share.
            StrVar = StrVar & "<tr> <td colspan=2>" & "Actural Wages Paid  " & Math.Round(DR1p.Item("F1"), 0) & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "" & "</td>"
            ' Payment day is fixed at 7 of the following month; for a December slip, DateAdd rolls
            ' over to January of the next year.
            StrVar = StrVar & "<td colspan=2>" & " Date of Payment     7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy") & "</td></tr>" & vbCrLf

            StrVar = StrVar & "<tr> <td colspan=2>" & "PF No  " & DR1p.Item("PFNo2") & "</td>"
            StrVar = StrVar & "<td colspan=2>" & "ESI No  " & DR1p.Item("ESINo2") & "</td>"
            StrVar = StrVar & "<td colspan=2>" & " A/c No  " & DR1p.Item("HDFCNo2") & "   UAN No  " & DR1p.Item("UANNo") & "</td></tr>" & vbCrLf

            StrVar = StrVar & "</table> </body> </html> <br>" & vbCrLf
            n1Var = n1Var + 1
            ' After every second slip (n1Var 2, 4, 6 …) an empty h1 with page-break-after is
            ' added, so the printout holds two slips per page.
            If (n1Var Mod 2) = 0 Then StrVar = StrVar & "<h1 style=page-break-after:always;></h1>" & vbCrLf
        Loop

        ' Closing the connection also ends DR1p, whose loop has finished by this point.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' The relative path resolves against the process's current directory, and each run
        ' overwrites the previous file.
        Dim FILE_NAME As String = ".\htmlfile.htm"
        Dim objWriter As New System.IO.StreamWriter(FILE_NAME)
        objWriter.Write(StrVar)
        objWriter.Close()
        FILE_NAME = "file:///" & Path.GetFullPath(FILE_NAME)
        System.Diagnostics.Process.Start(FILE_NAME)

    End Sub

End Class
