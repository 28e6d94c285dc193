Namespace Priritia.Licensing
''' <summary>
''' Generates 30-letter license keys that embed a 4-digit and a 2-digit number, and checks such keys
''' and recovers those numbers. Both public methods run only after the caller has set strPassword to
''' the value the constructor stores.
''' </summary>
Public Class ChkBitInfoKey
    ''' <summary>
    ''' Must be assigned before calling MakeLicenseKey or VerifyLicenseKey, because VerifyPassword
    ''' compares it with strRealPassword on every call.
    ''' </summary>
    Public strPassword As String
    Private strRealPassword As String

    Public Sub New()
        strRealPassword = "--ARX--"
    End Sub

    ''' <summary>
    ''' Returns True on a match. On a mismatch, Err.Raise throws error 9999 with the entry
    ''' assembly's name as source, so callers see an exception rather than a False result.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly().GetName().ToString(), "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string when the text of int4Digit is shorter than four characters, such as
    ''' 123. intChkBitSeed is the divisor for the check value and must be nonzero, or the Mod
    ''' throws.
    ''' </summary>
    Public Function MakeLicenseKey(ByVal int4Digit As Integer, ByVal int2Digit As Integer, ByVal intChkBitSeed As Integer) As String
        Dim intChkSum As Integer
        Dim keyString As Object
        Dim i As Integer
        Dim strMethod As String
        Dim strKEYCHAR As String
        Dim strKeyChkBit As String
        Dim nthPartKey() As Integer
        Dim int4d1 As String
        Dim int4d2 As String
        Dim int4d3 As String
        Dim int4d4 As String
        Dim int2d1 As String
        Dim int2d2 As String
        Dim intParity As Integer
        Dim strChkSum As String
        Dim allLoParts() As String
        Dim intPartCount As Integer
        Dim c As Integer
        Dim intCHAR As Integer
        Dim intLoopCtr As Integer
        Dim intChkBit As Integer

        Dim strLicenseKey As String
        Dim intCount As Integer
        Dim chrQuestKey As Char
        If VerifyPassword() Then

            ' Break up 4 and 2-digit number into its individual digit
            If Len(Trim(int4Digit)) >= 4 Then
                ' Str puts a leading space before non-negative numbers, so Trim is needed before
                ' taking characters. Only the first four characters are kept, so 12345 encodes as
                ' 1, 2, 3, 4.
                int4d1 = Mid(Trim(Str(int4Digit)), 1, 1)
                int4d2 = Mid(Trim(Str(int4Digit)), 2, 1)
                int4d3 = Mid(Trim(Str(int4Digit)), 3, 1)
                int4d4 = Mid(Trim(Str(int4Digit)), 4, 1)
            Else
                MakeLicenseKey = ""
                Exit Function
            End If
            ' A one-digit value is padded, so 7 becomes 0 and 7. With three or more digits only
            ' the first two are kept, so 123 becomes 1 and 2.
            If Len(Trim(int2Digit)) = 1 Then
                int2d1 = "0"
                int2d2 = Mid(Trim(Str(int2Digit)), 1, 1)
            Else
                If Len(Trim(int2Digit)) >= 2 Then
                    int2d1 = Mid(Trim(Str(int2Digit)), 1, 1)
                    int2d2 = Mid(Trim(Str(int2Digit)), 2, 1)
                Else
                    MakeLicenseKey = ""
                    Exit Function
                End If
            End If

            ' Builds a 28-digit string with the six payload digits at positions 1, 6, 11, 16, 21
            ' and 26, the first digit of each 5-digit group. All other positions get filler digits
            ' 0 to 8 from Fix(Rnd() * 9). VerifyLicenseKey reads the payload back from these same
            ' positions.
            For c = 1 To 28
                Select Case c
                    Case 1
                        keyString = keyString & Trim(int4d1)
                    Case 6
                        keyString = keyString & Trim(int4d2)
                    Case 11
                        keyString = keyString & Trim(int4d3)
                    Case 16
                        keyString = keyString & Trim(int4d4)
                    Case 21
                        keyString = keyString & Trim(int2d1)
                    Case 26
                        keyString = keyString & Trim(int2d2)
                    Case Else
                        Randomize()
                        keyString = keyString + Trim(Str(Fix(Rnd() * 9)))
                End Select
            Next c


            ' Function for generating check bit
            For i = 1 To Len(keyString)
                    ' Sums character codes, not digit values. Each digit is code 48 to 57, so the
                    ' 28-digit total lies between 1344 and 1596 before the Mod.
                    intChkSum = intChkSum + Asc(Mid(keyString, i, 1))
            Next i
            intChkSum = Val(intChkSum) Mod (intChkBitSeed) ' # 1634
            ' The padding below keeps the total at 30 characters only while the remainder stays
            ' below 100, as it does for any seed from 1 to 100. For example, a remainder of 5 is
            ' appended as 05.
            strChkSum = Trim(Str(intChkSum))
            ' Pad with beginning 0 on 1 digit
            If Len(strChkSum) = 1 Then
                strChkSum = "0" & strChkSum
            End If
            ' Add the check sum to the unencrpted string
            keyString = keyString & strChkSum
            ' Five slots hold one group's digits, and six slots hold the rearranged groups of the
            ' 30-digit string.
            ReDim nthPartKey(4)
            ReDim allLoParts(5)

            ' Steps through the six 5-digit groups starting at 1, 6, 11, 16, 21 and 26.
            For intLoopCtr = 1 To 30 Step 5


                ' nth Part Key is the same as First Part Key and so on
                nthPartKey(0) = CInt(Val(Mid(keyString, intLoopCtr, 1)))
                nthPartKey(1) = CInt(Val(Mid(keyString, intLoopCtr + 1, 1)))
                nthPartKey(2) = CInt(Val(Mid(keyString, intLoopCtr + 2, 1)))
                nthPartKey(3) = CInt(Val(Mid(keyString, intLoopCtr + 3, 1)))
                nthPartKey(4) = CInt(Val(Mid(keyString, intLoopCtr + 4, 1)))


                ' Next, switch 5 digits from current part over into all parity porcess
                intParity = ((nthPartKey(0) + nthPartKey(1) + nthPartKey(2) + nthPartKey(3) + nthPartKey(4)) Mod 4) + 1


                ' Each parity swaps the group's first digit with the digit at index parity. A swap
                ' leaves the digit sum unchanged, so the parity recomputed from the output is the
                ' same and repeating the step restores the group. VerifyLicenseKey relies on this
                ' by running the identical loop. Example: 1,2,3,4,5 sums to 15, and 15 Mod 4 is 3,
                ' so parity is 4, giving 52341; that again gives parity 4 and swaps back.
                Select Case intParity
                    Case 1
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(1))) & Trim(Str(nthPartKey(0))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(4)))

                    Case 2
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(0))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(4)))

                    Case 3
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(0))) & Trim(Str(nthPartKey(4)))

                    Case 4
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(4))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(0)))


                End Select
                intPartCount = intPartCount + 1
            Next
            ' Make a new str
            keyString = allLoParts(0) & allLoParts(1) & allLoParts(2) & allLoParts(3) & allLoParts(4) & allLoParts(5)

            ' Turns each digit into an uppercase letter by adding an offset chosen by position.
            ' Positions divisible by 6 add 81, odd multiples of 3 add 65, and all others add 73,
            ' because an even position not divisible by 3 always gets intChkBit 2 and an odd one
            ' gets 1. Example: digit 4 becomes 77 (M) at position 1, 69 (E) at position 3, and 85
            ' (U) at position 6.
            For i = 1 To 30
                intCount = CInt(Val(Mid(keyString, i, 1)))
                If (i / 3 = Int(i / 3)) Then
                    intChkBit = 3
                Else
                    If (i / 2 = Int(i / 2)) Then
                        intChkBit = 2
                    Else
                        intChkBit = 1
                    End If
                End If
                If (i / 2 = Int(i / 2)) Then
                    Select Case intChkBit
                        Case 1
                            intCount = intCount + 65
                        Case 2
                            intCount = intCount + 73
                        Case 3
                            intCount = intCount + 81
                    End Select
                Else
                    Select Case intChkBit
                        Case 3
                            intCount = intCount + 65
                        Case 1
                            intCount = intCount + 73
                        Case 2
                            intCount = intCount + 81
                    End Select
                End If
                intCHAR = intCount
                strKEYCHAR = strKEYCHAR & Chr(intCount)
            Next
            strLicenseKey = strKEYCHAR

        End If
        MakeLicenseKey = strLicenseKey

    End Function

    ''' <summary>
    ''' Returns False for keys shorter than 30 characters or with a wrong check value, and reads
    ''' only the first 30 characters. The ByRef int4Digit and int2Digit are assigned only on
    ''' success; otherwise they keep the caller's values.
    ''' </summary>
    Public Function VerifyLicenseKey(ByVal strLicenseKey As String, ByVal intChkBitSeed As Integer, Optional ByRef int4Digit As Integer = -1, Optional ByRef int2Digit As Integer = -1) As Boolean


        Dim i As Integer
        Dim keyString As Object
        Dim strKEYCHAR As String
        Dim nthPartKey() As Integer
        Dim intParity As Integer
        Dim strChkSum1 As String
        Dim strChkSum As String
        Dim allLoParts() As String
        Dim intPartCount As Integer
        Dim c As Integer
        Dim intCount As Integer
        Dim intChkSum As Integer
        Dim intChkBit As Integer
        Dim intLoopCtr As Integer
        Dim int4D1 As String
        Dim int4D2 As String
        Dim int4D3 As String
        Dim int4D4 As String
        Dim int2D1 As String
        Dim int2D2 As String
        If VerifyPassword() Then


            If Len(strLicenseKey) < 30 Then
                VerifyLicenseKey = False
                Exit Function
            End If

            For c = 1 To 30
                ' Subtracts the same position offsets MakeLicenseKey added. A character outside
                ' the expected range gives a negative or multi-digit number whose text is longer
                ' than one character, which shifts every later digit out of its group.
                intCount = Asc(Mid(strLicenseKey, c, 1))
                If (c / 3 = Int(c / 3)) Then
                    intChkBit = 3
                Else
                    If (c / 2 = Int(c / 2)) Then
                        intChkBit = 2
                    Else
                        intChkBit = 1
                    End If
                End If

                If (c / 2 = Int(c / 2)) Then
                    Select Case intChkBit
                        Case 1
                            intCount = intCount - 65
                        Case 2
                            intCount = intCount - 73
                        Case 3
                            intCount = intCount - 81
                    End Select
                Else
                    Select Case intChkBit
                        Case 3
                            intCount = intCount - 65
                        Case 1
                            intCount = intCount - 73
                        Case 2
                            intCount = intCount - 81
                    End Select
                End If


                keyString = keyString & Trim(Str(intCount))
            Next
            ReDim nthPartKey(4)
            ReDim allLoParts(5)

            ' Repeats MakeLicenseKey's swap step unchanged, which undoes it because each swap
            ' keeps the group's digit sum and so its parity.
            For intLoopCtr = 1 To 30 Step 5


                ' nth Part Key is the same as First Part Key and so on
                nthPartKey(0) = CInt(Val(Mid(keyString, intLoopCtr, 1)))
                nthPartKey(1) = CInt(Val(Mid(keyString, intLoopCtr + 1, 1)))
                nthPartKey(2) = CInt(Val(Mid(keyString, intLoopCtr + 2, 1)))
                nthPartKey(3) = CInt(Val(Mid(keyString, intLoopCtr + 3, 1)))
                nthPartKey(4) = CInt(Val(Mid(keyString, intLoopCtr + 4, 1)))


                ' Next, switch 5 digits from current part over into all parity porcess
                intParity = ((nthPartKey(0) + nthPartKey(1) + nthPartKey(2) + nthPartKey(3) + nthPartKey(4)) Mod 4) + 1


                Select Case intParity
                    Case 1
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(1))) & Trim(Str(nthPartKey(0))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(4)))

                    Case 2
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(0))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(4)))

                    Case 3
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(0))) & Trim(Str(nthPartKey(4)))

                    Case 4
                        allLoParts(intPartCount) = Trim(Str(nthPartKey(4))) & Trim(Str(nthPartKey(1))) & _
                                    Trim(Str(nthPartKey(2))) & Trim(Str(nthPartKey(3))) & Trim(Str(nthPartKey(0)))


                End Select
                intPartCount = intPartCount + 1
            Next

            ' Make a new str
            keyString = allLoParts(0) & allLoParts(1) & allLoParts(2) & allLoParts(3) & allLoParts(4) & allLoParts(5)


            ' Sum all digits except the last two check digits
            For i = 1 To Len(keyString) - 2
                ' Must cover exactly the 28 digits the generator summed, since the last two
                ' characters are the stored check value.
                intChkSum = intChkSum + Asc(Mid(keyString, i, 1))
            Next i

            ' Compare the computed check value with the last two digits
            intChkSum = Val(intChkSum) Mod (intChkBitSeed) ' # 1634
            ' Padded the same way as in MakeLicenseKey, so that a remainder such as 5 matches the
            ' stored 05.
            strChkSum1 = Trim(Str(intChkSum))
            If Len(strChkSum1) = 1 Then
                strChkSum1 = "0" & strChkSum1
            End If
            If strChkSum1 = Right(keyString, 2) Then
                VerifyLicenseKey = True
            Else
                VerifyLicenseKey = False
                Exit Function
            End If

            ' Parse out the 4 digit numbers
            For c = 1 To 28
                ' Once the swaps are undone, the payload digits are back at the first position of
                ' each group.
                Select Case c
                    Case 1
                        int4D1 = Val(Mid(keyString, c, 1))
                    Case 6
                        int4D2 = Val(Mid(keyString, c, 1))
                    Case 11
                        int4D3 = Val(Mid(keyString, c, 1))
                    Case 16
                        int4D4 = Val(Mid(keyString, c, 1))
                    Case 21
                        int2D1 = Val(Mid(keyString, c, 1))
                    Case 26
                        int2D2 = Val(Mid(keyString, c, 1))
                End Select
            Next c

            ' Combine string to form the 4 and 2 digit numbers
            int4Digit = Val(int4D1 & int4D2 & int4D3 & int4D4)
            ' Val drops the padding zero, so an encoded 0 and 7 returns int2Digit 7. int4Digit
            ' comes back as the four digits MakeLicenseKey took, for example 1234.
            int2Digit = Val(int2D1 & int2D2)
            VerifyLicenseKey = True
        End If


    End Function
End Class
End Namespace
