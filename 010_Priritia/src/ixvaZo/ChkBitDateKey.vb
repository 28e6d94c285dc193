Namespace ixvaZo
''' <summary>
''' Builds and checks 30-letter license keys that carry an expiry date, and reports the days left
''' and a warning message from such a key. Every public method first checks strPassword against the
''' value set in the constructor, so callers must set strPassword before calling anything.
''' </summary>
Public Class ChkBitDateKey
    ''' <summary>
    ''' Callers set this to unlock the instance; VerifyPassword compares it exactly, case included,
    ''' with strRealPassword.
    ''' </summary>
    Public strPassword As String
    Private strRealPassword As String

    Public Sub New()
        strRealPassword = "--GALROZA--"
    End Sub
    ''' <summary>
    ''' Guard used at the start of each public method; on a mismatch it raises error 9999 with the
    ''' entry assembly's name as source, so the calling method fails with an error.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly().GetName.ToString, "Invalid License Code", Nothing, Nothing)
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' Returns whole days from today to the key's expiry date, or -1 once the date has passed. It
    ''' returns 0 both when the key expires today and when the key fails verification.
    ''' </summary>
    Public Function CalculateDaysLeft(ByVal strLicenseKey As String, ByVal intChkBitSeed As Integer) As Integer
        ' Exit Function here leaves the Integer result at its default of 0.
        If Not VerifyPassword() Then Exit Function

        Dim objDKey As ChkBitDateKey
        Dim objTimeP As TimePeriod
        Dim intDays As Integer
        Dim dateExp As DateTime

        ' VerifyLicenseKey runs its own password check, so a fresh instance needs the real
        ' password copied in first.
        objDKey = New ChkBitDateKey
        objTimeP = New TimePeriod
        objDKey.strPassword = strRealPassword
        objTimeP.strPassword = strRealPassword

        intDays = 0
        ' dateExp is filled through the ByRef argument only when the checksum matches; a failed
        ' check jumps to exitpoint with intDays still 0.
        If Not objDKey.VerifyLicenseKey(strLicenseKey, Today, dateExp, intChkBitSeed) Then
            GoTo exitpoint
        End If
        If strLicenseKey = "" Then
            CalculateDaysLeft = -1
            Exit Function
        End If
        ' ParseExact yields a date with no time part, and Today is midnight, so a date before
        ' today compares as -1 and the two can match exactly.
        If dateExp.CompareTo(Today) <> -1 Then
            intDays = 0
            ' Counts forward one day at a time from today. For an expiry three days away, the sum
            ' equals dateExp when intDays reaches 3, and that is returned.
            Do While DateAdd(DateInterval.Day, intDays, Today) <> dateExp
                If (DateAdd(DateInterval.Day, intDays, Today)) = dateExp Then
                    Exit Do
                End If
                intDays += 1
            Loop
        Else
            CalculateDaysLeft = -1
            Exit Function
        End If
exitpoint:
        CalculateDaysLeft = intDays
    End Function

    Public Function DisplayLicExpireWarning(ByVal strLicenseKey As String, ByVal intChkBitSeed As Integer, ByVal strWebSite As String, ByVal intDaysPrior As Integer, ByVal boolDisplayMessage As Boolean) As String
        ' The result stays Nothing when no branch below matches, for example when the days left
        ' are at least intDaysPrior.
        If Not VerifyPassword() Then Exit Function

        Dim objDKey As ChkBitDateKey
        Dim intDaysLeft As Integer
        Dim strMsg As String

        objDKey = New ChkBitDateKey
        objDKey.strPassword = strRealPassword
        intDaysLeft = objDKey.CalculateDaysLeft(strLicenseKey, intChkBitSeed)
        ' CalculateDaysLeft signals a past expiry date with -1, so this branch handles
        ' already-expired keys.
        If intDaysLeft = -1 Or strLicenseKey = "" Then
            strMsg = "Your Activation Key expired " _
            & vbLf _
            & "Please contact your local sales office or log on to: " _
            & strWebSite
            If boolDisplayMessage Then MsgBox(strMsg, MsgBoxStyle.Information, "Activation")
            DisplayLicExpireWarning = strMsg
        ElseIf intDaysLeft = 0 Then
            strMsg = "Your Activation Key will expire today." _
            & vbLf _
            & "Please contact your local sales office or log on to: " _
            & strWebSite
            If boolDisplayMessage Then MsgBox(strMsg, MsgBoxStyle.Information, "Activation")
            DisplayLicExpireWarning = strMsg
        ElseIf intDaysLeft < 0 Then
            strMsg = "Your Activation Key expired " _
            & vbLf _
            & "Please contact your local sales office or log on to: " _
            & strWebSite
            If boolDisplayMessage Then MsgBox(strMsg, MsgBoxStyle.Information, "Activation")
            DisplayLicExpireWarning = strMsg
        ElseIf intDaysLeft < intDaysPrior Then
            ' Str puts a leading space before a non-negative number, so Trim is needed to keep the
            ' text tight; the same pattern is used for every digit in the key code below.
            strMsg = "Your Activation Key will expire in " _
            & Trim(Str(intDaysLeft)) & " days." _
            & vbLf _
            & "Please contact your local sales office or log on to: " _
            & strWebSite
            If boolDisplayMessage Then MsgBox(strMsg, MsgBoxStyle.Information, "Activation")
            DisplayLicExpireWarning = strMsg
        End If
    End Function

    ''' <summary>
    ''' Encodes the month, day and last two year digits into a 30-letter key. Unlike the other
    ''' methods, it returns the text "Requires four digit year" instead of a key when the year has
    ''' fewer than three digits.
    ''' </summary>
    Public Function MakeLicenseKey(ByVal dateExpires As DateTime, ByVal intChkBitSeed As Integer) As String
        If Not VerifyPassword() Then Exit Function

        Dim m1, m2, y1, y2, t1, rnd1, i As Integer
        Dim d1, d2 As Integer
        Dim intChkSum As Integer
        Dim intVal(4) As Integer
        Dim strNormal As String
        Dim strEncoded() As String
        Dim strEncode As String
        Dim j As Integer
        Dim strChkSum As String
        Dim codeVal As Object
        Dim m As Integer
        Dim dateRegDate As Date

        'decode date such as "04/25/1977"
        'MonthNum, DayNum, YearNum
        If Len(Trim(CStr(dateExpires.Month))) = 2 Then
            ' The month becomes two digits; month 4 gives m1 = 0 and m2 = 4, and month 11 gives 1
            ' and 1.
            m1 = CInt(Mid(Trim(CStr(dateExpires.Month)), 1, 1))
            m2 = CInt(Mid(Trim(CStr(dateExpires.Month)), 2, 1))
        Else
            m1 = 0
            m2 = CInt(Mid(Trim(CStr(dateExpires.Month)), 1, 1))
        End If

        If Len(Trim(CStr(dateExpires.Day))) = 2 Then
            d1 = CInt(Mid(Trim(CStr(dateExpires.Day)), 1, 1))
            d2 = CInt(Mid(Trim(CStr(dateExpires.Day)), 2, 1))
        Else
            d1 = 0
            d2 = CInt(Mid(Trim(CStr(dateExpires.Day)), 1, 1))
        End If

        If Len(Trim(CStr(dateExpires.Year))) > 2 Then
            ' Only the third and fourth year digits are kept, so 1977 gives y1 = 7 and y2 = 7.
            y1 = CInt(Mid(Trim(CStr(dateExpires.Year)), 3, 1))
            y2 = CInt(Mid(Trim(CStr(dateExpires.Year)), 4, 1))
        Else
            MakeLicenseKey = "Requires four digit year"
            Exit Function
        End If

        'creat normalcode
        For t1 = 1 To 28
            ' The six date digits sit at positions 1, 6, 11, 16, 21 and 26, which are the first
            ' digit of each five-digit block. Every other position gets a random digit from 0 to
            ' 8, since Fix(Rnd() * 9) never reaches 9.
            Select Case t1
                Case 1
                    ' codeVal starts as Nothing, which &= treats as an empty string, so the first
                    ' digit begins the text.
                    codeVal &= Trim(Str(m1))
                Case 6
                    codeVal &= Trim(Str(m2))
                Case 11
                    codeVal &= Trim(Str(d1))
                Case 16
                    codeVal &= Trim(Str(d2))
                Case 21
                    codeVal &= Trim(Str(y1))
                Case 26
                    codeVal &= Trim(Str(y2))

                Case Else
                    Randomize()
                    rnd1 = Fix(Rnd() * 9)
                    codeVal &= Trim(Str(rnd1))
            End Select
        Next t1

        'calculate checksum and add to code
        For i = 1 To Len(codeVal)
            ' The checksum adds the character codes of the 28 digits ("0" is 48), not the digit
            ' values.
            intChkSum = intChkSum + Asc(Mid(codeVal, i, 1))
        Next i

        ' The sum is reduced modulo the seed and padded to two characters; a sum of 1400 with seed
        ' 97 gives 42 and the text "42". Digits 29 and 30 then hold the checksum.
        intChkSum = Val(intChkSum) Mod intChkBitSeed
        strChkSum = Trim(Str(intChkSum))
        If Len(strChkSum) = 1 Then
            strChkSum = "0" & strChkSum
        End If
        codeVal &= strChkSum

        Dim s As Integer
        Dim strCodes(5) As String
        ' The body adds 4 and Next adds 1, so i takes the values 1, 6, 11, 16, 21 and 26, one per
        ' five-digit block.
        For i = 1 To 28
            intVal(0) = Val(Mid(codeVal, i, 1))
            intVal(1) = Val(Mid(codeVal, i + 1, 1))
            intVal(2) = Val(Mid(codeVal, i + 2, 1))
            intVal(3) = Val(Mid(codeVal, i + 3, 1))
            intVal(4) = Val(Mid(codeVal, i + 4, 1))
            ' The block's digit sum modulo 4, plus 1, chooses which digit swaps with the first. A
            ' swap keeps the sum unchanged, so VerifyLicenseKey recomputes the same choice and the
            ' same swap restores the block. For example, "12345" has sum 15, which gives case 4
            ' and the block "52341".
            t1 = (intVal(0) + intVal(1) + intVal(2) + intVal(3) + intVal(4)) Mod 4 + 1

            Select Case t1
                Case 1
                    strCodes(s) = Trim(Str(intVal(1))) & Trim(Str(intVal(0))) & Trim(Str(intVal(2))) & Trim(Str(intVal(3))) & Trim(Str(intVal(4)))
                Case 2
                    strCodes(s) = Trim(Str(intVal(2))) & Trim(Str(intVal(1))) & Trim(Str(intVal(0))) & Trim(Str(intVal(3))) & Trim(Str(intVal(4)))
                Case 3
                    strCodes(s) = Trim(Str(intVal(3))) & Trim(Str(intVal(1))) & Trim(Str(intVal(2))) & Trim(Str(intVal(0))) & Trim(Str(intVal(4)))
                Case 4
                    strCodes(s) = Trim(Str(intVal(4))) & Trim(Str(intVal(1))) & Trim(Str(intVal(2))) & Trim(Str(intVal(3))) & Trim(Str(intVal(0)))
            End Select
            s += 1
            i += 4
        Next i

        codeVal = strCodes(0) & strCodes(1) & strCodes(2) & strCodes(3) & strCodes(4) & strCodes(5)


        Dim a, h, k As Integer
        ' Each digit becomes a letter by adding an offset that depends only on position. Positions
        ' divisible by 6 add 81, other multiples of 3 add 65, and every other position adds 73;
        ' digit 2 at position 1 gives "K".
        For i = 1 To 30
            a = Val(Mid(codeVal, i, 1))
            If i / 3 = Int(i / 3) Then
                h = 3
            Else
                If i / 2 = Int(i / 2) Then
                    h = 2
                Else
                    h = 1
                End If
            End If

            If i / 2 = Int(i / 2) Then
                Select Case h
                    Case 1
                        k = a + 65
                    Case 2
                        k = a + 73
                    Case 3
                        k = a + 81
                End Select
            Else
                Select Case h
                    Case 3
                        k = a + 65
                    Case 1
                        k = a + 73
                    Case 2
                        k = a + 81
                End Select
            End If
            m = k
            strNormal &= Chr(k)
        Next i

        MakeLicenseKey = strNormal
    End Function

    ''' <summary>
    ''' Reverses MakeLicenseKey and returns True only when the stored checksum matches. On success
    ''' it writes the decoded date to dateExpires. Characters past the 30th are ignored.
    ''' </summary>
    Public Function VerifyLicenseKey(ByVal strLicenseKey As String, ByVal dateToday As Date, ByRef dateExpires As Date, ByVal intChkBitSeed As Integer) As Boolean
        If Not VerifyPassword() Then Exit Function

        Dim intVal, m1, m2 As Integer
        Dim d1, d2, y1, y2 As Integer
        Dim intRestoreVal(4) As Integer
        Dim intChkSum As Integer
        Dim strChkSum As String
        Dim strRestoreCodes() As String
        Dim strNewCode As String
        Dim j As Integer
        Dim codeVal As Object
        Dim x As Integer
        Dim y As Integer
        Dim i, a, h, k, l As Integer

        If Len(strLicenseKey) < 30 Then
            VerifyLicenseKey = False
            Exit Function
        Else
            For i = 1 To 30
                ' The same position offsets as in MakeLicenseKey are subtracted. Each letter must
                ' come back as a single digit, or the positions used below will no longer line up.
                intVal = Asc(Mid(strLicenseKey, i, 1))
                If i / 3 = Int(i / 3) Then
                    h = 3
                Else
                    If i / 2 = Int(i / 2) Then
                        h = 2
                    Else
                        h = 1
                    End If
                End If

                If i / 2 = Int(i / 2) Then
                    Select Case h
                        Case 1
                            intVal = intVal - 65
                        Case 2
                            intVal = intVal - 73
                        Case 3
                            intVal = intVal - 81
                    End Select
                Else
                    Select Case h
                        Case 3
                            intVal = intVal - 65
                        Case 1
                            intVal = intVal - 73
                        Case 2
                            intVal = intVal - 81
                    End Select
                End If
                codeVal &= Trim(Str(intVal))
            Next i

            Dim strCodes(5) As String

            ' The same block swap as in MakeLicenseKey is applied again. Because a swap leaves the
            ' digit sum unchanged, this undoes the scrambling.
            For i = 1 To 30
                intRestoreVal(0) = Val(Mid(codeVal, i, 1))
                intRestoreVal(1) = Val(Mid(codeVal, i + 1, 1))
                intRestoreVal(2) = Val(Mid(codeVal, i + 2, 1))
                intRestoreVal(3) = Val(Mid(codeVal, i + 3, 1))
                intRestoreVal(4) = Val(Mid(codeVal, i + 4, 1))
                l = (intRestoreVal(0) + intRestoreVal(1) + intRestoreVal(2) + intRestoreVal(3) + intRestoreVal(4)) Mod 4 + 1
                Select Case l
                    Case 1
                        strCodes(x) = Trim(Str(intRestoreVal(1))) & Trim(Str(intRestoreVal(0))) & Trim(Str(intRestoreVal(2))) & Trim(Str(intRestoreVal(3))) & Trim(Str(intRestoreVal(4)))
                    Case 2
                        strCodes(x) = Trim(Str(intRestoreVal(2))) & Trim(Str(intRestoreVal(1))) & Trim(Str(intRestoreVal(0))) & Trim(Str(intRestoreVal(3))) & Trim(Str(intRestoreVal(4)))
                    Case 3
                        strCodes(x) = Trim(Str(intRestoreVal(3))) & Trim(Str(intRestoreVal(1))) & Trim(Str(intRestoreVal(2))) & Trim(Str(intRestoreVal(0))) & Trim(Str(intRestoreVal(4)))
                    Case 4
                        strCodes(x) = Trim(Str(intRestoreVal(4))) & Trim(Str(intRestoreVal(1))) & Trim(Str(intRestoreVal(2))) & Trim(Str(intRestoreVal(3))) & Trim(Str(intRestoreVal(0)))
                End Select
                x += 1
                i += 4
            Next i
            codeVal = strCodes(0) & strCodes(1) & strCodes(2) & strCodes(3) & strCodes(4) & strCodes(5)

            ' The checksum covers everything except the last two characters, matching how
            ' MakeLicenseKey built it from the first 28 digits.
            For i = 1 To Len(codeVal) - 2
                intChkSum = intChkSum + Asc(Mid(codeVal, i, 1))
            Next i

            intChkSum = Val(intChkSum) Mod intChkBitSeed
            strChkSum = Trim(Str(intChkSum))
            If Len(strChkSum) = 1 Then
                strChkSum = "0" & strChkSum
            End If

            If strChkSum = Right(codeVal, 2) Then
                VerifyLicenseKey = True
            Else
                VerifyLicenseKey = False
                Exit Function
            End If

            'decode to normal date such as "04/25/1977"
            'MonthNum, DayNum, YearNum
            For i = 1 To 28
                Select Case i
                    Case 1
                        m1 = Val(Mid(codeVal, i, 1))
                    Case 6
                        m2 = Val(Mid(codeVal, i, 1))
                    Case 11
                        d1 = Val(Mid(codeVal, i, 1))
                    Case 16
                        d2 = Val(Mid(codeVal, i, 1))
                    Case 21
                        y1 = Val(Mid(codeVal, i, 1))
                    Case 26
                        y2 = Val(Mid(codeVal, i, 1))
                End Select
            Next i

            ' A month or day that is out of range, such as "13" or "00", makes ParseExact throw a
            ' FormatException. The two-digit year is expanded to a full year by the invariant
            ' culture's calendar.
            dateExpires = Date.ParseExact(Trim(Str(m1)) & Trim(Str(m2)) & "/" & Trim(Str(d1)) & Trim(Str(d2)) & "/" & Trim(Str(y1)) & Trim(Str(y2)), "MM/dd/yy", Globalization.CultureInfo.InvariantCulture)
            VerifyLicenseKey = True
        End If
    End Function
End Class
End Namespace
