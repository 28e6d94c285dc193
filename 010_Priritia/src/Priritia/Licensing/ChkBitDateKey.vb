Namespace Priritia.Licensing
''' <summary>
''' Encodes an expiry date into a 30-letter license key and reads it back. Every public method first
''' checks that strPassword has been set to the private password. MakeLicenseKey hides the month,
''' day and two-digit year among random digits, appends a two-digit checksum taken modulo
''' intChkBitSeed, swaps digits within each group of five and maps each digit to a letter by its
''' position. VerifyLicenseKey runs the same steps in reverse, checks the checksum and returns the
''' date. CalculateDaysLeft uses VerifyLicenseKey to count the days until expiry, and
''' DisplayLicExpireWarning turns that count into a message, which it can also show in a message
''' box.
''' </summary>
Public Class ChkBitDateKey
    ''' <summary>
    ''' Must equal the private password before any public method is called, because each one checks
    ''' it through VerifyPassword.
    ''' </summary>
    Public strPassword As String
    ''' <summary>
    ''' strPassword is compared with this value, and the helper instances created inside this class
    ''' copy it so that their own checks pass.
    ''' </summary>
    Private strRealPassword As String = "--GALROZA--"

    ''' <summary>
    ''' Gate called at the top of each of the four public methods.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            Return True
        Else
            ' Err.Raise throws error 9999 with the entry assembly's name as its source, so a wrong
            ' password ends the call with an exception instead of a False result.
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly().GetName().ToString(), "Invalid License Code")
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns the number of whole days from today until the key's expiry date, or -1 when that
    ''' date has already passed. A key that fails VerifyLicenseKey skips the counting and returns 0,
    ''' the same value as a key that expires today.
    ''' </summary>
    Public Function CalculateDaysLeft(ByVal strLicenseKey As String, ByVal intChkBitSeed As Integer) As Integer
        If VerifyPassword() Then
            Dim dateLastDay As Date
            Dim chkKey As New ChkBitDateKey
            ' Verification runs on a second instance, so the password is copied into it; otherwise
            ' that instance's own VerifyPassword would raise.
            chkKey.strPassword = Me.strRealPassword
            Dim tm As New TimePeriod
            tm.strPassword = Me.strRealPassword
            Dim i As Integer
            i = 0

            ' dateLastDay receives the decoded expiry date through the ByRef parameter.
            If chkKey.VerifyLicenseKey(strLicenseKey, Today, dateLastDay, intChkBitSeed) Then
                If strLicenseKey = "" Then
                    Return -1
                ElseIf dateLastDay.CompareTo(Today) <> -1 Then
                    ' CompareTo returns -1 only when the expiry is before today, so this branch
                    ' handles today or later. Neither date has a time part, so stepping one day at
                    ' a time reaches equality. For example, today 10 March and expiry 13 March
                    ' leave i at 3.
                    Do While Not Today.AddDays(i) = dateLastDay
                        If Today.AddDays(i) = dateLastDay Then
                            Exit Do
                        Else
                            i = i + 1
                        End If
                    Loop
                Else
                    ' The expiry date is before today.
                    Return -1
                End If
            End If
            Return i
        End If
    End Function

    ''' <summary>
    ''' Builds a warning for a key that has expired, expires today or expires in fewer than
    ''' intDaysPrior days. It shows the warning in a message box when boolDisplayMessage is True and
    ''' returns it. When intDaysPrior or more days remain, no branch assigns a result and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function DisplayLicExpireWarning(ByVal strLicenseKey As String, ByVal intChkBitSeed As Integer, _
    ByVal strWebSite As String, ByVal intDaysPrior As Integer, ByVal boolDisplayMessage As Boolean) As String
        If VerifyPassword() Then
            Dim intX As Integer
            Dim chkKey As New ChkBitDateKey
            chkKey.strPassword = Me.strRealPassword

            intX = chkKey.CalculateDaysLeft(strLicenseKey, intChkBitSeed)
            Dim msg As String
            ' -1 from CalculateDaysLeft means the expiry date has passed, and an empty key is also
            ' treated as expired here.
            If intX = -1 Or strLicenseKey = "" Then
                msg = "Your Activation Key expired " & vbLf & _
                "Please contact your local sales office or log on to: " & strWebSite
                ' Style 64 shows the information icon.
                If boolDisplayMessage Then MsgBox(msg, 64, "Activation")
                Return (msg)
            ElseIf intX = 0 Then
                ' CalculateDaysLeft also returns zero for a key that failed verification, so such
                ' a key gets this message too.
                msg = "Your Activation Key will expire today." & vbLf & _
                "Please contact your local sales office or log on to: " & strWebSite
                If boolDisplayMessage Then MsgBox(msg, 64, "Activation")
                Return (msg)
            ElseIf intX < 0 Then
                msg = "Your Activation Key expired " & vbLf & _
                "Please contact your local sales office or log on to: " & strWebSite
                If boolDisplayMessage Then MsgBox(msg, 64, "Activation")
                Return (msg)
            ElseIf intX < intDaysPrior Then
                ' For example, 12 days left with intDaysPrior 30 gives "will expire in 12 days.".
                ' Str puts a leading space before positive numbers, and Trim removes it.
                msg = "Your Activation Key will expire in " & Trim(Str(intX)) & " days." & vbLf & _
                "Please contact your local sales office or log on to: " & strWebSite
                If boolDisplayMessage Then MsgBox(msg, 64, "Activation")
                Return (msg)
            End If
        End If

    End Function


    ''' <summary>
    ''' Builds a 30-letter key that encodes dateExpires. intChkBitSeed must match the seed later
    ''' given to VerifyLicenseKey, or the checksum will not match. Most of the digits are random, so
    ''' repeated calls for the same date give different keys.
    ''' </summary>
    Public Function MakeLicenseKey(ByVal dateExpires As Date, ByVal intChkBitSeed As Integer) As String
        If VerifyPassword() Then
            Dim intFirstDayDigit As Integer
            Dim intSecondDayDigit As Integer
            Dim intFirstMonthDigit As Integer
            Dim intSecondMonthDigit As Integer
            Dim intFirstYearDigit As Integer
            Dim intSecondYearDigit As Integer

            Dim intSumCodes As Integer
            Dim strOriginal As String
            Dim vntLicenseKey
            Dim strTemp As String
            Dim strCode As String
            Dim intCode() As Integer
            Dim intTicker As Integer
            Dim intTempKey() As String
            Dim intCounter As Integer
            Dim intKey As Integer
            Dim intMOD As Integer
            Dim intTemp As Integer


            ' Month and day are each split into two digits, with a leading 0 when the value has
            ' one digit. For example, March 7 gives 0,3 and 0,7. Trim turns the integer into text
            ' before Len and Mid read it.
            If Len(Trim(dateExpires.Month)) = 2 Then
                intFirstMonthDigit = Mid(Trim(dateExpires.Month), 1, 1)
                intSecondMonthDigit = Mid(Trim(dateExpires.Month), 2, 1)
            Else
                intFirstMonthDigit = 0
                intSecondMonthDigit = Mid(Trim(dateExpires.Month), 1, 1)
            End If
            If Len(Trim(dateExpires.Day)) = 2 Then
                intFirstDayDigit = Mid(Trim(dateExpires.Day), 1, 1)
                intSecondDayDigit = Mid(Trim(dateExpires.Day), 2, 1)
            Else
                intFirstDayDigit = 0
                intSecondDayDigit = Mid(Trim(dateExpires.Day), 1, 1)
            End If
            ' Only the last two year digits go into the key, so 2027 gives 2 and 7. A year below
            ' 100 returns this text instead of a key.
            If Len(Trim(dateExpires.Year)) > 2 Then
                intFirstYearDigit = Mid(Trim(dateExpires.Year), 3, 1)
                intSecondYearDigit = Mid(Trim(dateExpires.Year), 4, 1)
            Else
                Return "Requires four digit year"
            End If

            ' Lays out 28 digits. The six date digits sit at positions 1, 6, 11, 16, 21 and 26,
            ' the first of each five-digit group. Every other position gets a random digit from 0
            ' to 8, because Fix(Rnd() * 9) never reaches 9.
            For intCounter = 1 To 28
                Select Case intCounter
                    Case 1
                        vntLicenseKey = vntLicenseKey & Trim(Str(intFirstMonthDigit))
                    Case 6
                        vntLicenseKey = vntLicenseKey & Trim(Str(intSecondMonthDigit))
                    Case 11
                        vntLicenseKey = vntLicenseKey & Trim(Str(intFirstDayDigit))
                    Case 16
                        vntLicenseKey = vntLicenseKey & Trim(Str(intSecondDayDigit))
                    Case 21
                        vntLicenseKey = vntLicenseKey & Trim(Str(intFirstYearDigit))
                    Case 26
                        vntLicenseKey = vntLicenseKey & Trim(Str(intSecondYearDigit))
                    Case Else
                        Randomize()
                        vntLicenseKey = vntLicenseKey + Trim(Str(Fix(Rnd() * 9)))
                End Select
            Next


            ' The character codes of the 28 digits are summed, reduced modulo intChkBitSeed,
            ' padded to two digits and appended, which makes 30. Each code lies between 48 and 57,
            ' so the sum falls between 1344 and 1596. For example, a sum of 1450 with seed 97
            ' leaves 92. The two-digit slot holds the remainder only when intChkBitSeed is at most
            ' 100.
            For intCounter = 1 To Len(vntLicenseKey)
                intSumCodes = intSumCodes + Asc(Mid(vntLicenseKey, intCounter, 1))
            Next
            intSumCodes = Val(intSumCodes) Mod intChkBitSeed
            strTemp = Trim(Str(intSumCodes))
            If Len(strTemp) = 1 Then strTemp = "0" & strTemp
            vntLicenseKey = vntLicenseKey & strTemp


            '///////////////////////
            'create 6 5 digit codes
            'and encode them.
            ReDim intCode(4)
            ReDim intTempKey(5)
            ' In each group of five, the digit sum mod 4 picks one of positions 1 to 4 to swap
            ' with position 0. The swap does not change the sum, so running the same step again
            ' picks the same swap and undoes it, which is why VerifyLicenseKey repeats this code
            ' unchanged. For example, 3,1,4,1,5 sums to 14, giving mode 3, and swapping positions
            ' 0 and 3 gives 1,1,4,3,5.
            For intCounter = 1 To 30 Step 5
                intCode(0) = Val(Mid(vntLicenseKey, intCounter, 1))
                intCode(1) = Val(Mid(vntLicenseKey, intCounter + 1, 1))
                intCode(2) = Val(Mid(vntLicenseKey, intCounter + 2, 1))
                intCode(3) = Val(Mid(vntLicenseKey, intCounter + 3, 1))
                intCode(4) = Val(Mid(vntLicenseKey, intCounter + 4, 1))
                intMOD = ((intCode(0) + intCode(1) + intCode(2) + intCode(3) + intCode(4)) Mod 4) + 1
                Select Case intMOD
                    Case 1
                        intTempKey(intTicker) = Trim(Str(intCode(1))) & Trim(Str(intCode(0))) & Trim(Str(intCode(2))) & Trim(Str(intCode(3))) & Trim(Str(intCode(4)))
                    Case 2
                        intTempKey(intTicker) = Trim(Str(intCode(2))) & Trim(Str(intCode(1))) & Trim(Str(intCode(0))) & Trim(Str(intCode(3))) & Trim(Str(intCode(4)))
                    Case 3
                        intTempKey(intTicker) = Trim(Str(intCode(3))) & Trim(Str(intCode(1))) & Trim(Str(intCode(2))) & Trim(Str(intCode(0))) & Trim(Str(intCode(4)))
                    Case 4
                        intTempKey(intTicker) = Trim(Str(intCode(4))) & Trim(Str(intCode(1))) & Trim(Str(intCode(2))) & Trim(Str(intCode(3))) & Trim(Str(intCode(0)))
                End Select
                intTicker = intTicker + 1
            Next

            ' Joins the six shuffled groups back into one 30-digit string.
            vntLicenseKey = intTempKey(0) & intTempKey(1) & intTempKey(2) & intTempKey(3) & intTempKey(4) & intTempKey(5)
            '//////////////////
            'encode all digits
            For intCounter = 1 To 30
                intCode(0) = Val(Mid(vntLicenseKey, intCounter, 1))
                If intCounter / 3 = Int(intCounter / 3) Then
                    intKey = 3
                ElseIf intCounter / 2 = Int(intCounter / 2) Then
                    intKey = 2
                Else
                    intKey = 1
                End If

                If intCounter / 2 = Int(intCounter / 2) Then
                    Select Case intKey
                        Case 1
                            intCode(0) = intCode(0) + 65
                        Case 2
                            intCode(0) = intCode(0) + 73
                        Case 3
                            intCode(0) = intCode(0) + 81
                    End Select

                Else
                    Select Case intKey
                        Case 3
                            intCode(0) = intCode(0) + 65
                        Case 1
                            intCode(0) = intCode(0) + 73
                        Case 2
                            intCode(0) = intCode(0) + 81
                    End Select
                End If

                intTemp = intCode(0)
                strCode = strCode & Chr(intCode(0))
            Next
            Return strCode
        End If
    End Function

    ''' <summary>
    ''' Returns True and sets dateExpires when strLicenseKey carries a matching checksum for
    ''' intChkBitSeed. Returns False when the key is shorter than 30 characters or the checksum
    ''' differs. Only the first 30 characters are read.
    ''' </summary>
    Public Function VerifyLicenseKey(ByVal strLicenseKey As String, ByVal dateToday As Date, _
    ByRef dateExpires As Date, ByVal intChkBitSeed As Integer) As Boolean

        If VerifyPassword() Then
            Dim intFirstDayDigit As Integer
            Dim intSecondDayDigit As Integer
            Dim intFirstMonthDigit As Integer
            Dim intSecondMonthDigit As Integer
            Dim intFirstYearDigit As Integer
            Dim intSecondYearDigit As Integer
            Dim intSumCodes As Integer
            Dim strOperation As String

            Dim strOriginal As String
            Dim intTempDigit As Integer
            Dim vntLicenseKey
            Dim strTemp As String
            Dim intCode() As Integer
            Dim intTempKey() As String
            Dim intTicker As Integer
            Dim intCounter As Integer
            Dim intKey As Integer
            Dim intMOD As Integer

            If Len(strLicenseKey) < 30 Then
                Return False
            End If

            '//////////////////
            'decode all digits
            For intCounter = 1 To 30
                ' Subtracts the same position-based offsets that MakeLicenseKey added, turning
                ' each letter back into its digit. The branches mirror the encoder, so the two
                ' must change together.
                intTempDigit = Asc(Mid(strLicenseKey, intCounter, 1))
                If intCounter / 3 = Int(intCounter / 3) Then
                    intKey = 3
                ElseIf intCounter / 2 = Int(intCounter / 2) Then
                    intKey = 2
                Else
                    intKey = 1
                End If

                If intCounter / 2 = Int(intCounter / 2) Then
                    Select Case intKey
                        Case 1
                            intTempDigit = intTempDigit - 65
                        Case 2
                            intTempDigit = intTempDigit - 73
                        Case 3
                            intTempDigit = intTempDigit - 81
                    End Select

                Else
                    Select Case intKey
                        Case 3
                            intTempDigit = intTempDigit - 65
                        Case 1
                            intTempDigit = intTempDigit - 73
                        Case 2
                            intTempDigit = intTempDigit - 81
                    End Select

                End If
                vntLicenseKey = vntLicenseKey & Trim(Str(intTempDigit))
            Next

            '///////////////////
            'decode 6 5 digit codes
            ReDim intCode(4)
            ReDim intTempKey(5)
            ' Uses the same self-inverse swap as MakeLicenseKey. The swap left the group's digit
            ' sum unchanged, so the sum selects the swap that restores the original order.
            For intCounter = 1 To 30 Step 5
                intCode(0) = Val(Mid(vntLicenseKey, intCounter, 1))
                intCode(1) = Val(Mid(vntLicenseKey, intCounter + 1, 1))
                intCode(2) = Val(Mid(vntLicenseKey, intCounter + 2, 1))
                intCode(3) = Val(Mid(vntLicenseKey, intCounter + 3, 1))
                intCode(4) = Val(Mid(vntLicenseKey, intCounter + 4, 1))
                intMOD = ((intCode(0) + intCode(1) + intCode(2) + intCode(3) + intCode(4)) Mod 4) + 1
                Select Case intMOD
                    Case 1
                        intTempKey(intTicker) = Trim(Str(intCode(1))) & Trim(Str(intCode(0))) & Trim(Str(intCode(2))) & Trim(Str(intCode(3))) & Trim(Str(intCode(4)))
                    Case 2
                        intTempKey(intTicker) = Trim(Str(intCode(2))) & Trim(Str(intCode(1))) & Trim(Str(intCode(0))) & Trim(Str(intCode(3))) & Trim(Str(intCode(4)))
                    Case 3
                        intTempKey(intTicker) = Trim(Str(intCode(3))) & Trim(Str(intCode(1))) & Trim(Str(intCode(2))) & Trim(Str(intCode(0))) & Trim(Str(intCode(4)))
                    Case 4
                        intTempKey(intTicker) = Trim(Str(intCode(4))) & Trim(Str(intCode(1))) & Trim(Str(intCode(2))) & Trim(Str(intCode(3))) & Trim(Str(intCode(0)))
                End Select
                intTicker = intTicker + 1
            Next


            vntLicenseKey = intTempKey(0) & intTempKey(1) & intTempKey(2) & intTempKey(3) & intTempKey(4) & intTempKey(5)
            '///////////////////
            'verify checkbit
            For intCounter = 1 To Len(vntLicenseKey) - 2
                ' Recomputes the checksum over all but the last two digits and compares it with
                ' those two, so a key made with a different seed fails here.
                intSumCodes = intSumCodes + Asc(Mid(vntLicenseKey, intCounter, 1))
            Next
            intSumCodes = Val(intSumCodes) Mod intChkBitSeed
            strTemp = Trim(Str(intSumCodes))
            If Len(strTemp) = 1 Then strTemp = "0" & strTemp
            If strTemp = Right(vntLicenseKey, 2) Then
                ' Assigning to the function name sets the return value without leaving, so
                ' decoding continues below.
                VerifyLicenseKey = True
            Else : Return False 'exit if checkbit failed
            End If
            '///////////////////
            'put digits together
            For intCounter = 1 To 28
                ' Reads the date digits back from positions 1, 6, 11, 16, 21 and 26 and ignores
                ' the random filler digits.
                Select Case intCounter
                    Case 1
                        intFirstMonthDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                    Case 6
                        intSecondMonthDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                    Case 11
                        intFirstDayDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                    Case 16
                        intSecondDayDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                    Case 21
                        intFirstYearDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                    Case 26
                        intSecondYearDigit = Val(Mid(vntLicenseKey, intCounter, 1))
                End Select
            Next
            ' ParseExact with the invariant culture expects month/day/two-digit year, for example
            ' "03/07/27", and the invariant calendar's two-digit-year rule supplies the century.
            ' An impossible date such as month 13 raises a FormatException instead of returning
            ' False.
            dateExpires = Date.ParseExact(Trim(Str(intFirstMonthDigit)) & Trim(Str(intSecondMonthDigit)) & "/" & _
            Trim(Str(intFirstDayDigit)) & Trim(Str(intSecondDayDigit)) & "/" & _
            Trim(Str(intFirstYearDigit)) & Trim(Str(intSecondYearDigit)), "MM/dd/yy", Globalization.CultureInfo.InvariantCulture)
            VerifyLicenseKey = True
        End If
    End Function
End Class
End Namespace
