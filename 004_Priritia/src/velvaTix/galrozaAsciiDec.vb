Option Explicit On
Imports System

Namespace velvaTix
Public Class galrozaAsciiDec
#Region " Class Variables "
    Dim strAppName As String 'Application name returned in an error
    ' Inserted to add additional Level of Password protection. strClassPassword must equal
    ' strRealPassword for code to run.
    Public strClassPassword As String
    Private strRealPassword As String
#End Region
#Region " Class Initialization "
    Public Sub New()
        strAppName = "Encoding"
        strClassPassword = ""
        strRealPassword = "--GALROZA--"
    End Sub
#End Region
#Region " Password Check Function "
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function
#End Region
#Region " Decode Function "
    Function DecodeDec(ByVal strText As String) As String
        If VerifyPassword() = False Then Exit Function
        ' Ascending order lets a decoded "&" join the text after it, so "&#38;#65;" becomes "A".
        For intCount As Integer = 0 To 255 '0-255
            ' Str puts a space before positive numbers, hence Trim. "&#065;" and codes above 255
            ' are left as they are.
            strText = strText.Replace("&#" & Trim(Str(intCount)) & ";", Chr(intCount))
        Next intCount
        Return strText
    End Function
    Function DecodeHex(ByVal strText As String) As String
        If VerifyPassword() = False Then Exit Function
        For intCount As Integer = 0 To 255
            ' Hex gives uppercase with no leading zeros, so "%A;" matches but "%0A;" and "%a;" do
            ' not.
            strText = strText.Replace("%" & Trim(Hex(intCount)) & ";", Chr(intCount))
        Next intCount
        Return strText
    End Function
#End Region
End Class
End Namespace
