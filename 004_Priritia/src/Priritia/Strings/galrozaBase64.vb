' Converts strings to and from Base64 using the 64-character alphabet held in Base64Chars. Each
' public call first compares strClassPassword with the stored value, and a mismatch raises error
' 9999, so no result is returned. Encode turns each group of three characters into four 6-bit
' indexes, which MimeEncode maps to characters. Decode reverses this four characters at a time
' through MimeDecode.
Option Explicit On

Namespace Priritia.Strings
Public Class galrozaBase64

#Region "Private Declarations"
    Private strAppName As String = "Encoding"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    Private Base64Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"
#End Region

#Region "Private Functions"
    Private Function VerifyPassword() As Boolean
        If Me.strClassPassword = Me.strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, Me.strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

#End Region

#Region "Public Functions"
    Public Function Encode(ByVal strIn As String) As String
        If VerifyPassword() Then
            Dim b1, b2, b3 As Integer
            Dim h1, h2, h3, h4 As Integer
            Dim result As String
            Dim i As Integer
            ' Mid$ past the end returns an empty string, so appending Chr(0) makes Asc read 0 for
            ' missing bytes instead of failing.
            For i = 1 To Len(strIn) Step 3
                b1 = Asc(Mid$(strIn, i, 1))
                b2 = Asc(Mid$(strIn, i + 1, 1) + Chr(0))
                b3 = Asc(Mid$(strIn, i + 2, 1) + Chr(0))
                ' Splits 24 bits into four 6-bit indexes; for "M" (77), h1 = 19 and h2 = 1*16+0 =
                ' 16, which gives "TQ".
                h1 = Int(b1 / 4)
                h2 = (b1 And 3) * 16 + Int(b2 / 16)
                ' Indexes for a short final group are set to -1 so MimeEncode drops them, and no
                ' "=" padding is written.
                If Len(strIn) >= i + 1 Then
                    h3 = (b2 And 15) * 4 + Int(b3 / 64)
                Else
                    h3 = -1
                End If
                If Len(strIn) >= i + 2 Then
                    h4 = b3 And 63
                Else
                    h4 = -1
                End If
                result = result & _
                    MimeEncode(CStr(h1)) & _
                    MimeEncode(CStr(h2)) & _
                    MimeEncode(CStr(h3)) & _
                    MimeEncode(CStr(h4))
            Next
            Encode = result
        End If
    End Function

    ''' <summary>
    ''' The index arrives as text and is compared numerically; index n maps to the 1-based position
    ''' n+1.
    ''' </summary>
    Private Function MimeEncode(ByVal intIn As String) As String
        If intIn >= 0 Then
            MimeEncode = Mid$(Base64Chars, CDbl(intIn) + 1, 1)
        Else
            MimeEncode = ""
        End If
    End Function

    Public Function Decode(ByVal strIn As String) As String
        If VerifyPassword() Then
            Dim h1, h2, h3, h4 As Integer
            Dim result As String
            Dim i As Integer
            ' Removing line breaks keeps wrapped input aligned in groups of four.
            strIn = Replace(Replace(strIn, vbCr, ""), vbLf, "")
            For i = 1 To Len(strIn) Step 4
                h1 = MimeDecode(Mid$(strIn, i, 1))
                h2 = MimeDecode(Mid$(strIn, i + 1, 1))
                h3 = MimeDecode(Mid$(strIn, i + 2, 1))
                h4 = MimeDecode(Mid$(strIn, i + 3, 1))
                If h2 >= 0 Then
                    ' Masking with 255 keeps only the low 8 bits, since shifted values such as
                    ' h2*16 can exceed 255.
                    result = result + Chr(((h1 * 4 + Int(h2 / 16)) And 255))
                End If
                If h3 >= 0 Then
                    result = result + Chr(((h2 * 16 + Int(h3 / 4)) And 255))
                End If
                If h4 >= 0 Then
                    result = result + Chr(((h3 * 64 + h4) And 255))
                End If
            Next
            Decode = result
        End If
    End Function

    Private Function MimeDecode(ByVal strIn As String) As String
        If Len(strIn) = 0 Then
            MimeDecode = CStr(-1)
        Else
            ' InStr gives 0 for characters outside the alphabet, such as "=", so they yield -1 and
            ' add no byte.
            MimeDecode = InStr(Base64Chars, strIn) - 1
        End If
    End Function

#End Region

End Class
End Namespace
