Option Explicit On

Namespace Priritia.Strings
''' <summary>Class galrozaAsciiDec</summary>
''' <remarks>Version 1.0</remarks>
Public Class galrozaAsciiDec

#Region " Private Declarations "
    Private strAppName As String = "Encoding"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
#End Region

#Region " Private Routines "
    Private Function VerifyPassword() As Boolean
        If Me.strClassPassword = Me.strRealPassword Then
            VerifyPassword = True
        Else
            ' A wrong code raises error 9999 instead of returning, so the public methods produce
            ' no result.
            Err.Raise(9999, Me.strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function
#End Region

#Region " Public Routines "
    ''' <summary>Decode Decimal-Encoded Ascii</summary>
    Public Function DecodeDec(ByVal strText As String) As String
        If VerifyPassword() Then
            ' Only codes 0 to 255 without leading zeros match. Trim drops the space Str puts
            ' before the number, so 65 gives "&#65;" and becomes "A".
            For i As Integer = 0 To 255
                strText = strText.Replace("&#" & Trim(Str(i)) & ";", Chr(i))
            Next
            DecodeDec = strText
        End If
    End Function
    ''' <summary>Decode HexaDecimal-Encoded Ascii</summary>
    Public Function DecodeHex(ByVal strText As String) As String
        If VerifyPassword() Then
            ' Hex gives uppercase digits without padding, so only forms like "%A;" match.
            For i As Integer = 0 To 255
                strText = strText.Replace("%" & Trim(Hex(i)) & ";", Chr(i))
            Next
            DecodeHex = strText
        End If
    End Function
#End Region

End Class
End Namespace
