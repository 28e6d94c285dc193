Imports System.Security.Cryptography
Namespace Priritia.Licensing
Public Class ChkBitKey

    'This is the chkbit key program that was used to develop the licensing program.

    Public strPassword As String

    Private strRealPassword As String = "--ARX--"


    'Substructures
    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, System.Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
            VerifyPassword = False
            Exit Function
        End If
    End Function

    Private Shared Function NextRandom(ByVal intMax As Integer) As Integer
        Dim bytes(3) As Byte
        Dim uintLimit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(intMax))
        Dim uintValue As UInteger
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            Do
                rng.GetBytes(bytes)
                uintValue = BitConverter.ToUInt32(bytes, 0)
            Loop While uintValue >= uintLimit
        End Using
        Return CInt(uintValue Mod CUInt(intMax))
    End Function


    Public Function MakeLicenseKey() As String

        If VerifyPassword() Then : Else : Exit Function : End If


        Dim strCentralKey As Integer
        Dim strTempValue As String
        Dim strASCIIString As String
        Dim strChrKey As String
        Dim strChkBitKey As String

        'Randomizes the created keys
        For intLoopCtr = 1 To 46
            strASCIIString = strASCIIString & Trim(Str(NextRandom(9)))

        Next intLoopCtr

        'This translate the ASCIIkey to a functional key, it may kill numbers that equal 100 or more.
        For intLoopCtr = 1 To 46 Step 2
            strTempValue = Mid(strASCIIString, intLoopCtr, 2)
            strTempValue = Chr(Val(strTempValue) Mod 26 + 65)
            strChrKey = strChrKey & Trim(strTempValue)
        Next intLoopCtr

        'Calculates Verification Number
        For intLoopCtr = 1 To Len(strChrKey)
            strCentralKey = strCentralKey + Asc(Mid(strChrKey, intLoopCtr, 1))
        Next

        strCentralKey = strCentralKey Mod 99 'Possible Alteration to increase entropy.
        strChkBitKey = Trim(Str(strCentralKey))

        'If the length is one, add a zero at the beggening of the string to prevent errors.
        If Len(strChkBitKey) = 1 Then strChkBitKey = "0" & strChkBitKey

        strChrKey = strChrKey & Chr(Mid(strChkBitKey, 1, 1) + 65) & Chr(Mid(strChkBitKey, 2, 1) + 65)

        MakeLicenseKey = strChrKey

    End Function

    Public Function VerifyLicenseKey(ByVal strLicenseKey As String) As Boolean
        'Basic Function that verifies the boolean key value.  If it is true return TRUE, if false return FALSE.
        'This section verifies a license key
        '---------------------------------------------------------------------------------
        If VerifyPassword() Then : Else : Exit Function : End If

        If Len(strLicenseKey) <> 25 Then
            VerifyLicenseKey = False
            Exit Function
        End If
        Dim intTempCompValue As Integer
        For intLoopCtr = 1 To 23
            intTempCompValue = intTempCompValue + Asc(Mid(strLicenseKey, intLoopCtr, 1))
        Next
        Dim strTempEqualVal As String
        intTempCompValue = intTempCompValue Mod 99
        strTempEqualVal = Trim(Str(intTempCompValue))
        If Len(strTempEqualVal) = 1 Then strTempEqualVal = "0" & strTempEqualVal
        Dim strTempControlValue As String
        strTempControlValue = strTempControlValue & Chr(Mid(strTempEqualVal, 1, 1) + 65) & Chr(Mid(strTempEqualVal, 2, 1) + 65)
        If strTempControlValue = Mid(strLicenseKey, 24, 2) Then
            VerifyLicenseKey = True
        Else
            VerifyLicenseKey = False
        End If
        '---------------------------------------------------------------------------------

    End Function

End Class
End Namespace
