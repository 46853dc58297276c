Imports System.Data.SqlClient
Module Module1
    Public DatabaseNameVar As String = "SamplePayroll2020.mdf"
    ''' <summary>
    ''' A single connection is shared by the whole program. It attaches the .mdf from the
    ''' application data directory as a user instance.
    ''' </summary>
    Public Conn As New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")
    Public StrSql, StrVar, msgVar, CustNoVar, ProdNoVar, UnitNoVar, UnitVar As String
    Public I, J, K, CurrentYearVar As Integer
    Public M, N, O As Long
    Public InOutVar, VTypeVar As Byte
    Public NumA, NumB, T2Amt, TempNum, DecimalVar As Decimal
    Public AmtString As String
    ''' <summary>
    ''' The rates are fractions, not percents. For example, a basic wage of 10000 gives an employee
    ''' PF of 1200.
    ''' </summary>
    Public PFempPerVar As Double = 0.12
    Public PFcompPerVar As Double = 0.13
    Public ESIempPerVar As Double = 0.0075
    Public ESIcompPerVar As Double = 0.0325
    Public Enum CtrlType
        TextBox = 1
        ComboBox = 2
    End Enum

    Public Sub ClearTxtControls(ByVal frm As Object, ByVal ControlType As CtrlType, Optional ByRef Tagstr As Object = Nothing)
        Dim ctrl As Object
        ' Only the form's direct controls are visited, not controls inside panels or group boxes.
        For Each ctrl In frm.Controls
            If Not IsNothing(Tagstr) Then
                ' With a tag given, only the first control whose Tag matches (case and spaces
                ' ignored) is cleared, and ControlType is not used.
                If Trim(UCase(ctrl.Tag)) = Trim(UCase(Tagstr)) Then ctrl.Text = "" : Exit For
            Else
                Select Case ControlType
                    Case CtrlType.ComboBox
                        If TypeOf ctrl Is ComboBox Then ctrl.Text = ""
                    Case CtrlType.TextBox
                        If TypeOf ctrl Is TextBox Then ctrl.Text = ""
                    Case Else
                        Exit Select
                End Select
            End If
        Next
        ctrl = Nothing
    End Sub

    ''' <summary>
    ''' Capitalises the first letter and every letter after a space, and leaves other letters as
    ''' they are. For example, "ram kumar" becomes "Ram Kumar".
    ''' </summary>
    Public Function MakeUcase(ByVal CharString) As String
        Dim nextcap As Boolean
        Dim Len1 As Integer
        If Len(CharString) < 1 Then
            Return ""
        End If
        Len1 = Len(CharString)
        CharString = UCase(Microsoft.VisualBasic.Left(CharString, 1)) & Microsoft.VisualBasic.Right(CharString, Len1 - 1)
        For I = 1 To Len1
            If nextcap Then CharString = Mid(CharString, 1, I - 1) & UCase(Mid(CharString, I, 1)) & Mid(CharString, I + 1, Len1)
            Select Case Mid(CharString, I, 1)
                Case " "
                    nextcap = True
                Case Else
                    nextcap = False
            End Select
        Next
        Return CharString
    End Function

    ''' <summary>
    ''' Returns the key code to accept it and 0 to reject it. Backspace (8), '.' (46) and the digits
    ''' 48 to 57 pass, and 47 is rejected.
    ''' </summary>
    Public Function CheckNum(ByVal KeyAsciiVar)
        If KeyAsciiVar = 8 Then
            CheckNum = KeyAsciiVar
        Else
            If KeyAsciiVar < 46 Or KeyAsciiVar > 57 Then
                CheckNum = 0
                MsgBox("Please Enter Numbers Only")
            Else
                CheckNum = KeyAsciiVar
            End If
            If KeyAsciiVar = 47 Then CheckNum = 0
        End If
    End Function

    Public Function forCur(ByVal CurAmt)
        forCur = Format(CurAmt, "#######.##")
    End Function

    Public Function DateFormat(ByVal DateVar)
        DateFormat = Format(DateVar, "dd/MMM/yyyy")
    End Function

    Public Function mDays(ByVal N)
        Select Case N
            Case 1
                N = 31
            Case 2
                ' February gets 29 days when CurrentYearVar is divisible by 4, so CurrentYearVar
                ' must be set before this is called.
                If CurrentYearVar Mod 4 = 0 Then
                    N = 29
                Else
                    N = 28
                End If
            Case 3
                N = 31
            Case 4
                N = 30
            Case 5
                N = 31
            Case 6
                N = 30
            Case 7
                N = 31
            Case 8
                N = 31
            Case 9
                N = 30
            Case 10
                N = 31
            Case 11
                N = 30
            Case 12
                N = 31
            ' A month outside 1 to 12 is returned unchanged.
            Case Else
        End Select
        mDays = N
    End Function
    Public Function mName(ByVal N)
        mName = ""
        Select Case N
            Case 1
                mName = "Jan"
            Case 2
                mName = "Feb"
            Case 3
                mName = "Mar"
            Case 4
                mName = "Apr"
            Case 5
                mName = "May"
            Case 6
                mName = "Jun"
            Case 7
                mName = "Jul"
            Case 8
                mName = "Aug"
            Case 9
                mName = "Sep"
            Case 10
                mName = "Oct"
            Case 11
                mName = "Nov"
            Case 12
                mName = "Dec"
            ' A month outside 1 to 12 gives an empty string.
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' Appends words for 1 to 19 only. A value of 0 appends nothing, which is why round tens write
    ''' no ones word.
    ''' </summary>
    Public Sub Num1Pro()
        'Writing First Two Digit Word
        Dim Temp1 As String = ""
        Select Case NumA
            Case 1
                Temp1 = "One"
            Case 2
                Temp1 = "Two"
            Case 3
                Temp1 = "Three"
            Case 4
                Temp1 = "Four"
            Case 5
                Temp1 = "Five"
            Case 6
                Temp1 = "Six"
            Case 7
                Temp1 = "Seven"
            Case 8
                Temp1 = "Eight"
            Case 9
                Temp1 = "Nine"
            Case 10
                Temp1 = "Ten"
            Case 11
                Temp1 = "Eleven"
            Case 12
                Temp1 = "Twelve"
            Case 13
                Temp1 = "Thirteen"
            Case 14
                Temp1 = "Fourteen"
            Case 15
                Temp1 = "Fifteen"
            Case 16
                Temp1 = "Sixteen"
            Case 17
                Temp1 = "Seventeen"
            Case 18
                Temp1 = "Eighteen"
            Case 19
                Temp1 = "Nineteen"
            Case Else
        End Select
        AmtString = AmtString & Temp1
    End Sub

    Public Sub Num2Pro()       'Writing tens digit of Number
        Dim Temp1 As String = ""
        Select Case NumB
            Case 1
                Temp1 = "Ten"
            Case 2
                Temp1 = "Twenty"
            Case 3
                Temp1 = "Thirty"
            Case 4
                Temp1 = "Fourty"
            Case 5
                Temp1 = "Fifty"
            Case 6
                Temp1 = "Sixty"
            Case 7
                Temp1 = "Seventy"
            Case 8
                Temp1 = "Eighty"
            Case 9
                Temp1 = "Ninty"
            Case Else
        End Select
        ' The trailing space separates the tens word from the ones word that follows.
        AmtString = AmtString & Temp1 & " "
    End Sub

    Public Sub AmtWords(ByVal tAmt As Decimal)
        AmtString = " Rupees "
        ' Worked example: 125450 gives " Rupees One Lakh Twenty Five Thousand Four Hundred Fifty
        ' Only". The result is left in AmtString, and NumA, NumB, T2Amt and TempNum are
        ' module-level, so the Num1Pro and Num2Pro calls share state with this routine.
        ' Only whole rupees are written: paise (e.g. the .50 of 1234.50) would match no word below.
        T2Amt = Int(tAmt)
        If T2Amt > 99999 Then
            NumA = Int(T2Amt / 100000)
            'this will give the first two digits of a number with 6 or more digits.
            If NumA < 20 Then   'Sending first two digit value
                Call Num1Pro()
                AmtString = AmtString & " Lakh "
            Else
                NumB = Int(NumA / 10) 'Sending first digit value as tens
                NumA = NumA Mod 10        'Sending last digit of number
                Call Num2Pro()    'Calling Subroutine
                Call Num1Pro()    'Calling Subroutine
                AmtString = AmtString & " Lakh "
            End If
        End If
        If T2Amt > 999 Then
            ' The lakh part is dropped from T2Amt here, so the hundreds and tens steps below only
            ' see the part under one lakh. Keep this before those steps.
            T2Amt = T2Amt Mod 100000
            'this will give first 3 or 4 digits of the number
            NumA = Int(T2Amt / 1000)
            'this will give first two digits of the number
            If NumA < 20 Then        'Sending first two digit value
                Call Num1Pro()        'Calling Subroutine
                ' No thousands (e.g. 200000) gives no word, and then no " Thousand " either.
                If NumA > 0 Then AmtString = AmtString & " Thousand "
            Else
                NumB = Int(NumA / 10)         'Sending first digit value as tens
                NumA = NumA Mod 10                'Sending last digit of number
                Call Num2Pro()        'Calling Subroutine
                Call Num1Pro()        'Calling Subroutine
                AmtString = AmtString & " Thousand "
            End If
        End If
        If T2Amt > 99 Then
            TempNum = T2Amt Mod 1000 'This is to get last 3 digit of number
            NumA = Int(TempNum / 100) 'This will give first digit for writing hundred
            If NumA > 0 Then
                Call Num1Pro()            'calling subroutine
                AmtString = AmtString & " Hundred "
            End If
        End If

        If T2Amt > 0 Then
            TempNum = T2Amt Mod 100 'Getting last two digit of number
            If TempNum < 20 Then
                NumA = TempNum
                Call Num1Pro()        'Calling subroutine
            Else
                NumB = Int(TempNum / 10)  'Sending first digit value as tens
                Call Num2Pro()        'Calling subroutine
                NumA = TempNum Mod 10     'Sending second digit for writting ones
                Call Num1Pro()        'Calling Subroutine
            End If
        End If
        AmtString = AmtString & " Only"
    End Sub

End Module
