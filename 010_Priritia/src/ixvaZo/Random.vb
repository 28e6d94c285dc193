Namespace ixvaZo
Public Class Random
    Public strPassword As String
    Private strRealPassword As String = "<LIBRARY_PASSWORD>"

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
        End If
    End Function

    ''' <summary>
    ''' Returns intLength characters, each Chr(65 + n) with n from 0 to intLength, so a length of 5
    ''' draws from "A" to "F". A length of 0 or less returns Nothing.
    ''' </summary>
    Public Function MakeLicenseKey(ByVal intLength As Integer) As String
        If VerifyPassword() = False Then Exit Function
        Dim loopVar As Integer
        Dim strKey As String

        For loopVar = 0 To intLength - 1
            strKey = strKey + Chr(RandomBelow(intLength + 1) + 65)
        Next

        Return strKey
    End Function

    ''' <summary>
    ''' intMax must be positive: zero divides by zero when computing the limit, and a negative value
    ''' fails CUInt. Draws at or above uintLimit are discarded so that the remainder is uniform.
    ''' </summary>
    Private Function RandomBelow(ByVal intMax As Integer) As Integer
        Dim bytes(3) As Byte
        Dim uintMax As UInteger = CUInt(intMax)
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
End Class
End Namespace
