Option Explicit On
Imports System
Namespace velvaTix
Public Class galrozaBase64
#Region " Class Variables "
    Dim strAppName As String 'Application name returned in an error
    Private Base64Chars As String 'Variable used to EnCode & DeCode

    ' Inserted to add additional Level of Password protection. strClassPassword must equal
    ' strRealPassword for code to run.
    Public strClassPassword As String
    Private strRealPassword As String
#End Region
#Region " Password Check Function "
    ''' <summary>
    ''' Err.Raise throws, so a wrong code ends the call with an error and the caller never receives
    ''' False.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function
#End Region
#Region " Class Initialization "
    Public Sub New()
        strAppName = "Encoding"
        strClassPassword = ""
        strRealPassword = "--GALROZA--"
        Base64Chars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"
    End Sub
#End Region
#Region " Encode Section "
    Function Encode(ByVal strIn As String) As String
        If VerifyPassword() = False Then Exit Function
        Dim num1, num2, num3 As Integer
        Dim strOut As String

        For strPos As Integer = 1 To Len(strIn) Step 3 'A Bast64 unit consists of 3 chars
            num1 = Asc(Mid$(strIn, strPos, 1)) ' get the next three enbedded bytes (Base128 -ASCII)
            ' Past the end of the input Mid$ gives an empty string, and appending vbNullChar makes
            ' Asc read 0 instead of failing.
            num2 = Asc(Mid$(strIn, strPos + 1, 1) & vbNullChar)
            num3 = Asc(Mid$(strIn, strPos + 2, 1) & vbNullChar)

            Dim BASE64_1, BASE64_2, BASE64_3, BASE64_4 As Integer  'Break the three bytes into 4 new bytes.

            BASE64_1 = Int(num1 / 2 ^ 2) ' BASE64_1 = Bits 1-6 of Num 1 (Truncated to 0-63)
            BASE64_2 = (num1 And 3) * 2 ^ 4 + Int(num2 / 2 ^ 4) ' Get the right-most 2 bits of num1 + leftmost 4 bits of num2
            If Len(strIn) >= strPos + 1 Then
                BASE64_3 = (num2 And 15) * 2 ^ 2 + Int(num3 / 2 ^ 6) 'Get next 4 bits of num2 and add to leftmost 2 bits of num3
            Else
                ' -1 marks a missing sextet, which MimeEncode turns into nothing, so no "="
                ' padding is written. For "A" (65) the output is "QQ": Int(65/4) = 16 and (65 And
                ' 3)*16 = 16.
                BASE64_3 = -1
            End If
            If Len(strIn) >= strPos + 2 Then
                BASE64_4 = num3 And 63 ' Rightmost 6 bits of num3 (truncated to 63)
            Else
                BASE64_4 = -1
            End If
            '  Join Base64 numbers into one string.
            strOut = strOut & MimeEncode(CStr(BASE64_1)) & MimeEncode(CStr(BASE64_2)) & MimeEncode(CStr(BASE64_3)) & MimeEncode(CStr(BASE64_4))
        Next
        ' For empty input the loop never runs and strOut is returned unassigned.
        Return strOut
    End Function
    Private Function MimeEncode(ByVal intIn As String) As String 'HELPER  FUNCTION - Uses BASE64 table
        If intIn >= 0 Then
            MimeEncode = Mid$(Base64Chars, CDbl(intIn) + 1, 1)
        Else
            MimeEncode = ""
        End If
    End Function

#End Region
#Region " Decode Section "
    Function Decode(ByVal strIn As String) As String 'Take 4 Base 64 bytes-> convert to 3 Base 128 bytes
        If VerifyPassword() = False Then Exit Function
        Dim strOut As String
        strIn = Replace(Replace(strIn, vbCr, ""), vbLf, "")
        For strPos As Integer = 1 To Len(strIn) Step 4 'A Bast64 unit consists of 4 chars
            Dim num1, num2, num3, num4 As Integer
            Dim intBase128_1, intBase128_2, intBase128_3 As Integer
            ' MimeDecode gives -1 both past the end and for any character outside the table, such
            ' as "=", so either one ends the unit early.
            num1 = MimeDecode(Mid$(strIn, strPos, 1)) 'pick off next four bytes
            num2 = MimeDecode(Mid$(strIn, strPos + 1, 1))
            num3 = MimeDecode(Mid$(strIn, strPos + 2, 1))
            num4 = MimeDecode(Mid$(strIn, strPos + 3, 1))

            If num2 >= 0 Then
                ' "QQ" gives 16*4 + Int(16/16) = 65, so "A".
                intBase128_1 = num1 * 2 ^ 2 + Int(num2 / (2 ^ 4))
                strOut = strOut & Chr(intBase128_1 And 255) '1st char
            End If
            If num3 >= 0 Then
                ' And 255 below drops the bits above 8 that num2 * 16 and num3 * 64 carry.
                intBase128_2 = num2 * 2 ^ 4 + Int(num3 / (2 ^ 2))
                strOut = strOut & Chr(intBase128_2 And 255) '2nd char
            End If
            If num4 >= 0 Then
                intBase128_3 = num3 * 2 ^ 6 + num4
                strOut = strOut & Chr(intBase128_3 And 255) '3rd char
            End If
        Next
        Return strOut
    End Function
    Private Function MimeDecode(ByVal strIn As String) As String
        If Len(strIn) = 0 Then 'if Null return -1 flag
            MimeDecode = -1
        Else
            MimeDecode = InStr(Base64Chars, strIn) - 1
        End If
    End Function
#End Region
End Class
End Namespace
