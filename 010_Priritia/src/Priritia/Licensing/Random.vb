Imports System.Security.Cryptography
Namespace Priritia.Licensing
Public Class Random

    'Key creating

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
        ' Rejection sampling: the limit is the largest multiple of intMax within the UInteger
        ' range, so the final Mod is unbiased. For example, intMax 10 gives 4294967295 Mod 10 = 5
        ' and a limit of 4294967290. intMax must be positive.
        Dim uintLimit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(intMax))
        Dim uintValue As UInteger
        ' Each call creates and disposes its own generator.
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            Do
                rng.GetBytes(bytes)
                uintValue = BitConverter.ToUInt32(bytes, 0)
            Loop While uintValue >= uintLimit
        End Using
        Return CInt(uintValue Mod CUInt(intMax))
    End Function

    Public Function MakeLicenseKey(ByVal intLength As Integer) As String

        If VerifyPassword() Then : Else : Exit Function : End If

        For intCountA = 0 To intLength - 1
            ' Each character is one of intLength + 1 letters, counting up from code 65. For
            ' example, length 5 draws from "A" to "F". Lengths of 26 or more go past "Z".
            MakeLicenseKey = MakeLicenseKey & Chr(NextRandom(intLength + 1) + 65)
        Next

    End Function


End Class
End Namespace
