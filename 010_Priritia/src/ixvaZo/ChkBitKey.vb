Namespace ixvaZo
Public Class ChkBitKey
    ''' <summary>
    ''' Must be set to the matching library password before any public method is called, because
    ''' each one checks it first through VerifyPassword.
    ''' </summary>
    Public strPassword As String
    Private strRealPassword As String = "<LIBRARY_PASSWORD>"

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            Return True
        Else
            ' On a mismatch this raises error 9999, with the entry assembly's name as its source,
            ' so callers get an exception rather than a False result.
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
        End If
    End Function

    Public Function MakeLicenseKey() As String
        If VerifyPassword() = False Then Exit Function

        Dim i As Integer
        Dim strTmp4, strLicenseKey As String
        Dim dblChkNum As Integer
        Dim chkNbr As String
        Dim chkSum As String

        Dim strRandom As String

        ' Builds 46 decimal digits, each from 0 to 8 because RandomBelow(9) returns values below
        ' 9.
        For i = 1 To 46
            strRandom = strRandom & Trim(Str(RandomBelow(9)))
        Next

        ' Reads the digits as 23 two-digit pairs and turns each pair into a capital letter. For
        ' example, the pair "57" gives 57 Mod 26 = 5, which becomes Chr(70) = "F".
        For i = 1 To 46 Step 2
            chkNbr = Mid(strRandom, i, 2)
            chkNbr = Chr(Val(chkNbr) Mod 26 + 65)
            strTmp4 = strTmp4 & Trim(chkNbr)
        Next

        For i = 1 To Len(strTmp4)
            dblChkNum = dblChkNum + Asc(Mid(strTmp4, i, 1))
        Next

        ' The checksum is the sum of the 23 letter codes Mod 99, written as two digits, each
        ' shifted into A–J. A sum of 1725 gives 42, so "EC" is appended and the key reaches 25
        ' characters.
        dblChkNum = dblChkNum Mod 99
        chkSum = Trim(Str(dblChkNum))
        If Len(chkSum) = 1 Then chkSum = "0" & chkSum
        strTmp4 = strTmp4 & Chr(CDbl(Mid(chkSum, 1, 1)) + 65) & Chr(CDbl(Mid(chkSum, 2, 1)) + 65)

        strLicenseKey = strTmp4

        Return strLicenseKey
    End Function

    Private Function RandomBelow(ByVal intMax As Integer) As Integer
        Dim bytes(3) As Byte
        Dim uintMax As UInteger = CUInt(intMax)
        ' uintLimit is the largest multiple of intMax that fits in a UInteger. Draws at or above
        ' it are repeated so that every remainder is equally likely; for 9 the limit is
        ' 4294967292.
        Dim uintLimit As UInteger = (UInteger.MaxValue \ uintMax) * uintMax
        Dim uintValue As UInteger
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Do
                rng.GetBytes(bytes)
                uintValue = BitConverter.ToUInt32(bytes, 0)
            Loop While uintValue >= uintLimit
        End Using
        Return CInt(uintValue Mod uintMax)
    End Function

    Public Function VerifyLicenseKey(ByVal strLicenseKey As String) As Boolean
        If VerifyPassword() = False Then Exit Function

        ' Checks only the length and the checksum: it recomputes the checksum over the first 23
        ' characters as MakeLicenseKey does and compares it with the last two characters.
        If Len(strLicenseKey) <> 25 Then
            VerifyLicenseKey = False
        Else
            Dim k As Integer
            Dim chkSum As Integer
            For k = 1 To 23
                chkSum = chkSum + Asc(Mid(strLicenseKey, k, 1))
            Next
            chkSum = chkSum Mod 99
            Dim tChkSum As String = Trim(Str(chkSum))
            If Len(tChkSum) = 1 Then tChkSum = "0" & tChkSum
            Dim tstr As String
            tstr = tstr & Chr(CDbl(Mid(tChkSum, 1, 1)) + 65) & Chr(CDbl(Mid(tChkSum, 2, 1)) + 65)

            If tstr = Mid(strLicenseKey, 24, 2) Then
                VerifyLicenseKey = True
            Else
                VerifyLicenseKey = False
            End If
        End If
    End Function
End Class
End Namespace
