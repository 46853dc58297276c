Imports PayrollMng

' The rules of Module1 that the jobs rest on.
Public Class Module1Tests
    <Fact>
    Public Sub AmtWordsWritesLakhsThousandsHundredsAndTens()
        AmtWords(125450)
        Assert.Equal(" Rupees One Lakh Twenty Five Thousand Four Hundred Fifty  Only", AmtString)
        AmtWords(2019)
        Assert.Equal(" Rupees Two Thousand Nineteen Only", AmtString)
        ' No thousands after the lakhs gives no " Thousand "; paise leave the rupees' words whole.
        AmtWords(200000)
        Assert.Equal(" Rupees Two Lakh  Only", AmtString)
        AmtWords(1234.5D)
        Assert.Equal(" Rupees One Thousand Two Hundred Thirty Four Only", AmtString)
        AmtWords(1219.5D)
        Assert.Equal(" Rupees One Thousand Two Hundred Nineteen Only", AmtString)
    End Sub

    <Fact>
    Public Sub FebruaryHas29DaysInYearsDivisibleByFour()
        CurrentYearVar = 2024
        Assert.Equal(29, mDays(2))
        CurrentYearVar = 2023
        Assert.Equal(28, mDays(2))
        Assert.Equal(30, mDays(9))
    End Sub

    <Fact>
    Public Sub DateFormatGivesDayMonthNameAndYear()
        Assert.Equal("05/Mar/2021", DateFormat(New Date(2021, 3, 5)))
    End Sub
End Class
