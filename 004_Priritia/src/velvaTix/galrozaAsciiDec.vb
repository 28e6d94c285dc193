Option Explicit On
Imports System
Imports System.Text.RegularExpressions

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
        ' One pass over the text, so a decoded "&" is not read again: "&#38;#65;" becomes "&#65;".
        ' "&#065;" and codes above 255 are left as they are.
        strText = Regex.Replace(strText, "&#(0|[1-9][0-9]{0,2});", Function(m As Match) If(CInt(m.Groups(1).Value) <= 255, CStr(ChrW(CInt(m.Groups(1).Value))), m.Value))
        Return strText
    End Function
    Function DecodeHex(ByVal strText As String) As String
        If VerifyPassword() = False Then Exit Function
        ' Only uppercase with no leading zeros is matched, so "%A;" matches but "%0A;" and "%a;" do
        ' not.
        strText = Regex.Replace(strText, "%(0|[1-9A-F][0-9A-F]?);", Function(m As Match) CStr(Chr(Convert.ToInt32(m.Groups(1).Value, 16))))
        Return strText
    End Function
#End Region
End Class
End Namespace
