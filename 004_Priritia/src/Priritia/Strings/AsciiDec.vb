Option Explicit On

Imports System.Text.RegularExpressions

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
    Private Function DecChar(ByVal m As Match) As String
        Return ChrW(CInt(m.Groups(1).Value))
    End Function
    Private Function HexChar(ByVal m As Match) As String
        Return Chr(Convert.ToInt32(m.Groups(1).Value, 16))
    End Function
#End Region

#Region " Public Routines "
    ''' <summary>Decode Decimal-Encoded Ascii</summary>
    Public Function DecodeDec(ByVal strText As String) As String
        If VerifyPassword() Then
            ' Only codes 0 to 255 without leading zeros match, in one pass, so 65 written
            ' as "&#65;" becomes "A".
            strText = Regex.Replace(strText, "&#(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9][0-9]|[0-9]);", AddressOf DecChar)
            DecodeDec = strText
        End If
    End Function
    ''' <summary>Decode HexaDecimal-Encoded Ascii</summary>
    Public Function DecodeHex(ByVal strText As String) As String
        If VerifyPassword() Then
            ' Only uppercase digits without padding match, in one pass, so forms like "%A;".
            strText = Regex.Replace(strText, "%([1-9A-F][0-9A-F]|[0-9A-F]);", AddressOf HexChar)
            DecodeHex = strText
        End If
    End Function
#End Region

End Class
End Namespace
