Option Explicit On

Namespace ixvaZo
''' <summary>
''' Builds and checks 30-letter license keys that carry a four-digit and a two-digit number.
''' MakeLicenseKey mixes the six digits with random filler digits and appends a two-digit checksum
''' taken modulo the caller's seed. It then swaps digits within each five-digit block and turns each
''' digit into a letter using an offset that depends on its position. VerifyLicenseKey undoes these
''' steps in reverse order and recomputes the checksum with the same seed; on a match it returns the
''' two numbers through its ByRef arguments. Both public methods first require strPassword to match
''' the expected value, or error 9999 is raised.
''' </summary>
Public Class ChkBitInfoKey
 ' This License key for 4 digit Integer value and 2 Digit Integer
 Public strPassword As String
 Dim strRealPassword As String = "--GALROZA--"

 ''' <summary>
 ''' Returns True only on an exact, case-sensitive match; otherwise Err.Raise throws error 9999 to
 ''' the caller, with the entry assembly's name as the source.
 ''' </summary>
 Private Function VerifyPassword() As Boolean
  If strPassword = strRealPassword Then
   Return True
  Else
   Err.Raise(9999, System.Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
   Return False
  End If
 End Function


 Public Function MakeLicenseKey(ByVal int4Digit As Integer, _
                                ByVal int2Digit As Integer, _
                                ByVal intChkBitSeed As Integer) As String

  Dim strFisrtDigit, strSecondDigit, strThirdDigit, strFourthDigit As String
  Dim strFifthDigit, strSixthDigit As String
  Dim strSevenehDigit, strEightDigit As String

  ' Check caller of the function and Raise error if Caller is invalid
  If VerifyPassword() = False Then
   Exit Function
  End If

  ' Rearange and Chk Values

  Dim OriginalValues(), ChkValue As Integer
  Dim TempValues() As String
  Dim TempKey As Object
  ' ----------------------
  ' Value Splitting
  ' ----------------------
  If Len(Trim(CStr(int4Digit))) >= 4 Then
   strFisrtDigit = Mid(Trim(Str(int4Digit)), 1, 1)
   strSecondDigit = Mid(Trim(Str(int4Digit)), 2, 1)
   strThirdDigit = Mid(Trim(Str(int4Digit)), 3, 1)
   strFourthDigit = Mid(Trim(Str(int4Digit)), 4, 1)
  Else
   MakeLicenseKey = ""
   Exit Function
  End If

  ' A one-character value is zero-padded, so 5 is stored as the digits 0 and 5; for three or more
  ' characters only the first two are kept.
  If Len(Trim(CStr(int2Digit))) = 1 Then
   strFifthDigit = "0"
   strSixthDigit = Mid(Trim(Str(int2Digit)), 1, 1)
  Else
   If Len(Trim(CStr(int2Digit))) >= 2 Then
    strFifthDigit = Mid(Trim(Str(int2Digit)), 1, 1)
    strSixthDigit = Mid(Trim(Str(int2Digit)), 2, 1)
   Else
    MakeLicenseKey = ""
    Exit Function
   End If
  End If

  Dim intCount As Integer
  Dim intGarbage As Integer
  Dim intEightDigit As Integer
  Dim intRule As Integer
  Dim intOldRule As Integer
  Dim strLincenseKey As String

  ' Make Garbage
  For intCount = 1 To 28
   Select Case intCount
    Case 1
     TempKey = TempKey & Trim(strFisrtDigit)
    Case 6
     TempKey = TempKey & Trim(strSecondDigit)
    Case 11
     TempKey = TempKey & Trim(strThirdDigit)
    Case 16
     TempKey = TempKey & Trim(strFourthDigit)
    Case 21
     TempKey = TempKey & Trim(strFifthDigit)
    Case 26
     TempKey = TempKey & Trim(strSixthDigit)
    Case Else
     ' Make Garbage
     VBMath.Randomize()
     TempKey = TempKey + Trim(Str(Fix(Rnd() * 9)))
   End Select
  Next

  Dim intAddNum As Integer
  ' The checksum is the sum of the 28 character codes Mod intChkBitSeed. Each code is 48 plus its
  ' digit, so a digit total of 100 gives 1444, and with seed 97 that is 1444 Mod 97 = 86, appended
  ' as "86". A seed of 0 makes Mod throw, and a seed above 100 can give three digits, making the
  ' key longer than 30.
  For intCount = 1 To Len(TempKey)
   intAddNum = intAddNum + Asc(Mid(CStr(TempKey), intCount, 1))
  Next

  intAddNum = CInt(Val(intAddNum) Mod (intChkBitSeed))
  strSevenehDigit = Trim(Str(intAddNum))
  ' Zero-padding keeps the checksum at two characters, so 7 becomes "07", which VerifyLicenseKey
  ' compares with Right(TempKey, 2).
  If Len(strSevenehDigit) = 1 Then
   strSevenehDigit = "0" & strSevenehDigit
  End If

  TempKey = TempKey & strSevenehDigit

  ' Key Rearanging
  ReDim OriginalValues(4)
  ReDim TempValues(5)

  ' In each of the six five-digit blocks, the first digit is swapped with the digit at index (sum
  ' of the block's digits) Mod 4 + 1. A swap keeps the sum, so repeating the step restores the
  ' block: 1,2,3,4,5 sums to 15, and 15 Mod 4 + 1 = 4 gives 52341, which again sums to 15 and
  ' swaps back to 12345.
  For intCount = 1 To 30 Step 5
   OriginalValues(0) = CInt(Val(Mid(CStr(TempKey), intCount, 1)))
   OriginalValues(1) = CInt(Val(Mid(CStr(TempKey), intCount + 1, 1)))
   OriginalValues(2) = CInt(Val(Mid(CStr(TempKey), intCount + 2, 1)))
   OriginalValues(3) = CInt(Val(Mid(CStr(TempKey), intCount + 3, 1)))
   OriginalValues(4) = CInt(Val(Mid(CStr(TempKey), intCount + 4, 1)))

   Select Case ((OriginalValues(0) + OriginalValues(1) + OriginalValues(2) + OriginalValues(3) + OriginalValues(4)) Mod 4 + 1)
    Case 1
     TempValues(intEightDigit) = Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(4)))
    Case 2
     TempValues(intEightDigit) = Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(4)))
    Case 3
     TempValues(intEightDigit) = Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(4)))
    Case 4
     TempValues(intEightDigit) = Trim(Str(OriginalValues(4))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(0)))
   End Select
   ' intEightDigit indexes TempValues from 0 to 5, one slot per block.
   intEightDigit = intEightDigit + 1
  Next

  TempKey = TempValues(0) & TempValues(1) & TempValues(2) & TempValues(3) & TempValues(4) & TempValues(5)

  ' Rules Encryption
  For intCount = 1 To 30

   intGarbage = CInt(Val(Mid(CStr(TempKey), intCount, 1)))

   If intCount / 3 = Int(intCount / 3) Then
    intRule = 3
   Else
    If intCount / 2 = Int(intCount / 2) Then
     intRule = 2
    Else
     intRule = 1
    End If
   End If

   ' These offsets must mirror the subtractions in VerifyLicenseKey exactly; changing one without
   ' the other breaks decoding.
   If intCount / 2 = Int(intCount / 2) Then
    Select Case intRule
     Case 1
      'A
      intGarbage = intGarbage + 65
     Case 2
      'I
      intGarbage = intGarbage + 73
     Case 3
      'Q
      intGarbage = intGarbage + 81
    End Select
   Else
    Select Case intRule
     Case 1
      'I
      intGarbage = intGarbage + 73
     Case 2
      'Q
      intGarbage = intGarbage + 81
     Case 3
      'A
      intGarbage = intGarbage + 65
    End Select
   End If
   intOldRule = intGarbage

   strLincenseKey = strLincenseKey & Chr(intGarbage)
  Next intCount

  MakeLicenseKey = strLincenseKey

 End Function
 Public Function VerifyLicenseKey(ByVal strLicenseKey As String, _
                                  ByVal intChkBitSeed As Integer, _
                                  Optional ByRef int4Digit As Integer = -1, _
                                  Optional ByRef int2Digit As Integer = -1) As Boolean


  Dim OriginalValues() As Integer, ChkValue As Integer
  Dim TempValues() As String
  Dim TempKey As Object

  Dim strFisrtDigit, strSecondDigit, strThirdDigit, strFourthDigit As String
  Dim strFifthDigit, strSixthDigit As String
  Dim strSevenehDigit, strEightDigit As String

  ' Check caller of the function and Raise error if Caller is invalid
  If VerifyPassword() = False Then
   Exit Function
  End If

  ' Keys shorter than 30 characters fail, and characters after the 30th are ignored.
  If Len(strLicenseKey) < 30 Then
   VerifyLicenseKey = False
   Exit Function
  End If

  Dim intCount As Integer
  Dim intGarbage As Integer
  Dim intRule As Integer
  Dim intEightDigit As Integer

  ' Recover Rule Key
  ' ----------------

  For intCount = 1 To 30
   ' Subtracting the same position offset restores each digit. A character outside its expected
   ' letter range yields a negative or multi-digit number, which lengthens TempKey and shifts
   ' every later position.
   intGarbage = Asc(Mid(strLicenseKey, intCount, 1))

   If intCount / 3 = Int(intCount / 3) Then
    intRule = 3
   Else
    If intCount / 2 = Int(intCount / 2) Then
     intRule = 2
    Else
     intRule = 1
    End If
   End If

   If intCount / 2 = Int(intCount / 2) Then
    Select Case intRule
     Case 1
      'A
      intGarbage = intGarbage - 65
     Case 2
      'I
      intGarbage = intGarbage - 73
     Case 3
      'Q
      intGarbage = intGarbage - 81
    End Select
   Else
    Select Case intRule
     Case 1
      'I
      intGarbage = intGarbage - 73
     Case 2
      'Q
      intGarbage = intGarbage - 81
     Case 3
      'A
      intGarbage = intGarbage - 65
    End Select
   End If
   TempKey = TempKey & Trim(Str(intGarbage))
  Next

  ReDim OriginalValues(4)
  ReDim TempValues(5)

  ' This is the same block swap as in MakeLicenseKey; because the swap preserves each block's
  ' digit sum, it picks the same partner and so undoes the scrambling.
  For intCount = 1 To 30 Step 5
   OriginalValues(0) = CInt(Val(Mid(CStr(TempKey), intCount, 1)))
   OriginalValues(1) = CInt(Val(Mid(CStr(TempKey), intCount + 1, 1)))
   OriginalValues(2) = CInt(Val(Mid(CStr(TempKey), intCount + 2, 1)))
   OriginalValues(3) = CInt(Val(Mid(CStr(TempKey), intCount + 3, 1)))
   OriginalValues(4) = CInt(Val(Mid(CStr(TempKey), intCount + 4, 1)))

   Select Case ((OriginalValues(0) + OriginalValues(1) + OriginalValues(2) + OriginalValues(3) + OriginalValues(4)) Mod 4 + 1)
    Case 1
     TempValues(intEightDigit) = Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(4)))
    Case 2
     TempValues(intEightDigit) = Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(4)))
    Case 3
     TempValues(intEightDigit) = Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(0))) & Trim(Str(OriginalValues(4)))
    Case 4
     TempValues(intEightDigit) = Trim(Str(OriginalValues(4))) & Trim(Str(OriginalValues(1))) & Trim(Str(OriginalValues(2))) & Trim(Str(OriginalValues(3))) & Trim(Str(OriginalValues(0)))
   End Select
   intEightDigit = intEightDigit + 1
  Next

  TempKey = TempValues(0) & TempValues(1) & TempValues(2) & TempValues(3) & TempValues(4) & TempValues(5)

  ' Make Chk value

  Dim intAddNum As Integer
  ' Sums all but the last two characters, matching the 28 digits summed at creation; the
  ' intChkBitSeed must be the one used to make the key.
  For intCount = 1 To Len(TempKey) - 2
   intAddNum = intAddNum + Asc(Mid(CStr(TempKey), intCount, 1))
  Next

  intAddNum = CInt(Val(intAddNum) Mod (intChkBitSeed))
  strSevenehDigit = Trim(Str(intAddNum))

  If Len(strSevenehDigit) = 1 Then
   strSevenehDigit = "0" & strSevenehDigit
  End If

  ' On a mismatch the method returns False and leaves int4Digit and int2Digit at their incoming
  ' values.
  If CStr(strSevenehDigit) = Right(TempKey, 2) Then
   VerifyLicenseKey = True
  Else
   VerifyLicenseKey = False
   Exit Function
  End If

  ' Verify Key

  Dim strStrippedKey As String

  ' Reads the six payload digits back from the positions where MakeLicenseKey placed them.
  For intCount = 1 To 28
   Select Case intCount
    Case 1
     strFisrtDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
    Case 6
     strSecondDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
    Case 11
     strThirdDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
    Case 16
     strFourthDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
    Case 21
     strFifthDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
    Case 26
     strSixthDigit = CStr(Val(Mid(CStr(TempKey), intCount, 1)))
   End Select
  Next

  ' Val drops leading zeros, so a stored two-digit "05" comes back as 5.
  int4Digit = CInt(Val(strFisrtDigit & strSecondDigit & strThirdDigit & strFourthDigit))
  int2Digit = CInt(Val(strFifthDigit & strSixthDigit))

  VerifyLicenseKey = True
 End Function
End Class
End Namespace
