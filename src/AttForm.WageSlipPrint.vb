' Prints contract-labour wage slips, one per record read from the open reader DR1p, placing two
' slips on each printed page. The PrintPage handler reads records in a loop and lays out a fixed
' header, the employee details, three columns of amounts (monthly rate, earned, deductions) and a
' payment footer for each slip. The loop counts slips in the form-level counter n1Var and stops at
' rnoVar. It asks for another page after every second slip. Later PrintPage calls resume from the
' reader's current row, so DR1p, n1Var and rnoVar must be prepared before printing starts and must
' not be touched until it ends.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per page. Each pass of the loop consumes one reader row and draws one slip. yC
    ''' advances by a fixed 580 units per slip, so the first slip spans 20 to 580 and the second
    ''' spans 600 to 1160 on the same page. If Read returns False first, the loop ends and
    ''' HasMorePages keeps its default of False, which ends the job.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim f As Font = New System.Drawing.Font("Verdana", 10)
        Dim xC As Integer = 0
        Dim yC As Integer = 0

        Do While DR1p.Read
            ' yC is not reset between slips, so each new slip begins 20 units below where the
            ' previous one ended.
            yC = yC + 20 : xC = 20
            f = New Font("Arial", 10)
            e.Graphics.DrawString("FORM XIX           WAGE SLIP  [See Rule 78(1)(b)]", f, Brushes.Black, xC, yC)
            xC = 400
            ' Only month and year are shown, taken from the picker's value, so the day part of
            ' cmDate has no effect here.
            e.Graphics.DrawString("Month : " & Format(cmDate.Value, "MM/yyyy"), f, Brushes.Black, xC, yC)


            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("Name and Address of Contractor", f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Name and Address of Establishment", f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("=========== Company Name =========== ", f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Under which contract is carried on", f, Brushes.Black, xC, yC)


            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("=========== Address Line1  ===========", f, Brushes.Black, xC, yC)
            xC = 400
            ' The right column of the address block takes the establishment name from the combo
            ' box's current text and the address from AddVar.
            e.Graphics.DrawString(Combo1.Text, f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("=========== Address Line2  ===========", f, Brushes.Black, xC, yC)
            xC = 400
            ' Left keeps at most the first 75 characters so the address fits the right-hand
            ' column. Shorter text is printed whole.
            e.Graphics.DrawString(Microsoft.VisualBasic.Left(AddVar, 75), f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("Nature of Work : Security Services", f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Location of Work address : - as above -", f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("Principle Employer & Address : - as above -", f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Identification Marks :", f, Brushes.Black, xC, yC)

            f = New Font("Arial", 10)
            yC = yC + 20 : xC = 20
            ' These fields are concatenated straight from the current reader row, so the column
            ' names must match the query that opened DR1p.
            e.Graphics.DrawString("ESS No : " & DR1p("essNo1"), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Emp Name : " & DR1p("eName1"), f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("Parent Name : " & DR1p("fName1"), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Gender : " & DR1p("gender1"), f, Brushes.Black, xC, yC)
            xC = 600
            e.Graphics.DrawString("Designation : " & DR1p("eDes1"), f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            ' Days and OT hours keep two decimals, so 25.456 prints as 25.46. The money rows below
            ' round to whole units.
            e.Graphics.DrawString("No of Days worked : " & Math.Round(DR1p("wDays1"), 2), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("OT Hours if any : " & Math.Round(DR1p("OTHours"), 2), f, Brushes.Black, xC, yC)

            yC = yC + 20
            e.Graphics.DrawLine(Pens.Gray, 20, yC, 900, yC)

            ' Three columns follow: monthly rates at x=20 (the master fields, ending in 2 or B1),
            ' earned amounts at x=200 (mostly ending in 1), and deductions at x=400.
            xC = 20
            e.Graphics.DrawString("Rate of Wages/Month", f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Gross Wages payable", f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Deductions if any", f, Brushes.Black, xC, yC)

            yC = yC + 20
            e.Graphics.DrawLine(Pens.Gray, 20, yC, 900, yC)

            yC = yC + 5
            xC = 20
            e.Graphics.DrawString("Basic : ", f, Brushes.Black, xC, yC)
            xC = 100
            ' Math.Round with no MidpointRounding argument rounds halves to even: 12.5 prints as
            ' 12 and 13.5 as 14.
            e.Graphics.DrawString(Math.Round(DR1p("Basic2"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Basic : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("Basic1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("PF    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("PF1"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("DA/VDA : ", f, Brushes.Black, xC, yC)
            xC = 100
            e.Graphics.DrawString(Math.Round(DR1p("DAVDA2"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("DA/VDA : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("DAVDA1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("ESI    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("ESI1"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("HRA : ", f, Brushes.Black, xC, yC)
            xC = 100
            e.Graphics.DrawString(Math.Round(DR1p("HRA2"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("HRA : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("HRA1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("PT    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("PT1"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("Conv : ", f, Brushes.Black, xC, yC)
            xC = 100
            e.Graphics.DrawString(Math.Round(DR1p("Conv2"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Conv : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("Conv1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("TDS    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("TDS1"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("MedAlw : ", f, Brushes.Black, xC, yC)
            xC = 100
            ' The label and the column name differ here: the rate shown as MedAlw is read from
            ' WashingWageB1.
            e.Graphics.DrawString(Math.Round(DR1p("WashingWageB1"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("LeaveWage : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("LeaveWage1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Insurance    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("InsAmt1"), 0), f, Brushes.Black, xC, yC)


            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("Ser.Wtg : ", f, Brushes.Black, xC, yC)
            xC = 100
            ' The rate column's Ser.Wtg value comes from travalwB1, while the earned column's
            ' Ser.Wtg further down reads TravAlw2.
            e.Graphics.DrawString(Math.Round(DR1p("travalwB1"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Washing : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("WashingWage1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Adv    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("AdvanceAmt"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("Bonus : ", f, Brushes.Black, xC, yC)
            xC = 100
            ' BonusVar fills the rate column, and the earned bonus two rows below is read
            ' separately from BonusPaidVar.
            e.Graphics.DrawString(Math.Round(DR1p("BonusVar"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("OT : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("adAmt1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Fine    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("FineAmt"), 0), f, Brushes.Black, xC, yC)


            yC = yC + 20
            xC = 20
            e.Graphics.DrawString("Others : ", f, Brushes.Black, xC, yC)
            xC = 100
            e.Graphics.DrawString(Math.Round(DR1p("Alw2"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Ser.Wtg : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("TravAlw2"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("LWF    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("LWFAmt"), 0), f, Brushes.Black, xC, yC)

            yC = yC + 20
            ' On this row and the next two, only the earned column at x=200/300 gets text. The
            ' rate and deduction cells stay blank, and the extra xC assignments draw nothing.
            xC = 20
            xC = 100
            xC = 200
            e.Graphics.DrawString("Bonus : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("BonusPaidVar"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            xC = 500


            yC = yC + 20
            xC = 20
            xC = 100
            xC = 200
            e.Graphics.DrawString("NFH : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("NFH1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            xC = 500


            yC = yC + 20
            xC = 20
            xC = 100
            xC = 200
            e.Graphics.DrawString("ABonus : ", f, Brushes.Black, xC, yC)
            xC = 300
            ' The ABonus label is filled from the WOAmt1 column.
            e.Graphics.DrawString(Math.Round(DR1p("WOAmt1"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            xC = 500

            'Line
            yC = yC + 20
            e.Graphics.DrawLine(Pens.Gray, 20, yC, 900, yC)

            yC = yC + 5
            xC = 20
            e.Graphics.DrawString("Total : ", f, Brushes.Black, xC, yC)
            xC = 100
            ' All three totals are read as stored in the record rather than summed from the rows
            ' above. They agree with the printed lines only as far as the query computes them that
            ' way.
            e.Graphics.DrawString(Math.Round(DR1p("aTotal"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("Total : ", f, Brushes.Black, xC, yC)
            xC = 300
            e.Graphics.DrawString(Math.Round(DR1p("TotalE"), 0), f, Brushes.Black, xC, yC)
            xC = 400
            e.Graphics.DrawString("Total    : ", f, Brushes.Black, xC, yC)
            xC = 500
            e.Graphics.DrawString(Math.Round(DR1p("D1"), 0), f, Brushes.Black, xC, yC)


            yC = yC + 20
            e.Graphics.DrawLine(Pens.Gray, 20, yC, 900, yC)


            yC = yC + 20 : xC = 20
            ' F1 is printed as the net amount actually paid, rounded to a whole number.
            e.Graphics.DrawString("Actural Wages Paid : " & Math.Round(DR1p("F1"), 0), f, Brushes.Black, xC, yC)
            xC = 200
            xC = 400
            ' The payment date is always day 7 of the month after cmDate. A March value prints
            ' "7/Apr/" followed by the year. DateAdd clamps month-end days, but only month and
            ' year are formatted, so that clamping never shows.
            e.Graphics.DrawString("Date of Payment    : 7/" & Format(DateAdd("m", 1, cmDate.Value), "MMM/yyyy"), f, Brushes.Black, xC, yC)

            yC = yC + 20 : xC = 20
            e.Graphics.DrawString("PF No : " & DR1p("PFNo2"), f, Brushes.Black, xC, yC)
            xC = 200
            e.Graphics.DrawString("ESI No : " & DR1p("ESINo2"), f, Brushes.Black, xC, yC)
            xC = 400
            ' Account and UAN numbers share one string because the row has no fourth column
            ' position.
            e.Graphics.DrawString("A/c No : " & DR1p("HDFCNo2") & "   UAN No : " & DR1p("UANNo"), f, Brushes.Black, xC, yC)

            ' The extra 50 units leave a gap before the next slip. This brings the per-slip
            ' advance to 580.
            yC = yC + 50
            ' n1Var counts slips across all pages of the job. It has to start at zero, and rnoVar
            ' has to hold the number of slips wanted, before the first page is printed.
            n1Var = n1Var + 1
            ' With rnoVar = 5, the counter reaches 2 and 4 on pages one and two, and reaching 5
            ' ends the job on page three with one slip. With rnoVar = 4, the equality is tested
            ' before the even check, so no blank fifth page is requested.
            If n1Var = rnoVar Then
                e.HasMorePages = False
                Exit Do
            Else
                ' An even count means two slips are on this page. The handler exits with
                ' HasMorePages set so the next PrintPage call continues from the next reader row.
                n2Var = n1Var Mod 2

                If n2Var = 0 Then
                    e.HasMorePages = True
                    Exit Do
                End If
            End If
        Loop
    End Sub


End Class
