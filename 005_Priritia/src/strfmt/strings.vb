' Utility routines for formatting numbers, money and phone numbers, for stripping or substituting
' characters, for removing HTML markup, and for checking and repairing email addresses. The class
' has no fields and its methods do not call one another, so they can be called in any order; each
' takes a string and returns a new one. Many guard clauses use Exit Function without setting a
' result, so a null or empty input returns Nothing rather than an empty string. Callers that
' concatenate or measure the result should allow for that.
Option Strict Off
Option Explicit On 
Namespace strfmt
Public Class strings

    ''' <summary>
    ''' Val reads only the leading numeric part, with '.' as the decimal point, and the value then
    ''' goes through Str and Val again before formatting. For example "1234.5abc" gives "1,234.50",
    ''' while "1,234.5" gives "1.00" because Val stops at the comma.
    ''' </summary>
    Public Function FormatNumber(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        strValue = Trim(Str(Val(strValue)))
        ' Format follows the current culture's group and decimal separators, so the output
        ' separators can differ from the '.' that Val expects on input.
        strValue = Format(Val(strValue), "##,##0.00")

        Return (strValue)
    End Function
    Public Function FormatMoney(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        strValue = Trim(Str(Val(strValue)))
        ' Parsed the same way as FormatNumber, so "12.5x" becomes "$12.50".
        strValue = Format(Val(strValue), "$##,##0.00")

        Return (strValue)
    End Function

    Public Function FormatMoneySP(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        strValue = Trim(Str(Val(strValue)))
        ' Same as FormatMoney except for a space after the dollar sign, as in "$ 12.50".
        strValue = Format(Val(strValue), "$ ##,##0.00")

        Return (strValue)
    End Function
    ''' <summary>
    ''' Both Nothing and "" compare equal to Nothing in VB, so either input returns Nothing.
    ''' Letters, digits, spaces and '!' are kept; for example "(555) 123-4567" becomes "555
    ''' 1234567".
    ''' </summary>
    Public Function RemoveSymbols(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        If strValue = Nothing Or strValue = "" Then Exit Function

        strValue = strValue.Replace("~", "")
        strValue = strValue.Replace("`", "")
        strValue = strValue.Replace("@", "")
        strValue = strValue.Replace("#", "")
        strValue = strValue.Replace("$", "")
        strValue = strValue.Replace("%", "")
        strValue = strValue.Replace("^", "")
        strValue = strValue.Replace("&", "")
        strValue = strValue.Replace("*", "")
        strValue = strValue.Replace("(", "")
        strValue = strValue.Replace(")", "")
        strValue = strValue.Replace("_", "")
        strValue = strValue.Replace("-", "")
        strValue = strValue.Replace("+", "")
        strValue = strValue.Replace("=", "")
        strValue = strValue.Replace("[", "")
        strValue = strValue.Replace("]", "")
        strValue = strValue.Replace("{", "")
        strValue = strValue.Replace("}", "")
        strValue = strValue.Replace("|", "")
        strValue = strValue.Replace("\", "")
        strValue = strValue.Replace(":", "")
        strValue = strValue.Replace(";", "")
        strValue = strValue.Replace("'", "")
        strValue = strValue.Replace(",", "")
        strValue = strValue.Replace(".", "")
        strValue = strValue.Replace("/", "")
        strValue = strValue.Replace("?", "")
        strValue = strValue.Replace(">", "")
        strValue = strValue.Replace("<", "")
        strValue = strValue.Replace("""", "")

        Return strValue

    End Function

    ''' <summary>
    ''' Maps look-alike symbols and digits to uppercase letters, for example "P@$$w0rd" becomes
    ''' "PASSwOrd". No replacement produces a character that a later replacement matches, so the
    ''' order of the steps does not change the result.
    ''' </summary>
    Public Function TranslateSymbols(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        If strValue = Nothing Or strValue = "" Then Exit Function

        strValue = strValue.Replace("@", "A")
        strValue = strValue.Replace("$", "S")
        strValue = strValue.Replace("0", "O")
        strValue = strValue.Replace("3", "E")
        strValue = strValue.Replace("4", "A")


        Return strValue

    End Function

    Public Function TranslateForeignChar(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        If strValue = Nothing Or strValue = "" Then Exit Function

        ' Only the uppercase accented vowels listed here are mapped. Lowercase forms such as "é"
        ' and other letters such as "Ñ" pass through unchanged.
        strValue = strValue.Replace("À", "A")
        strValue = strValue.Replace("Á", "A")
        strValue = strValue.Replace("Â", "A")
        strValue = strValue.Replace("Ä", "A")
        strValue = strValue.Replace("Å", "A")
        strValue = strValue.Replace("È", "E")
        strValue = strValue.Replace("É", "E")
        strValue = strValue.Replace("Ê", "E")
        strValue = strValue.Replace("Ë", "E")
        strValue = strValue.Replace("Ì", "I")
        strValue = strValue.Replace("Í", "I")
        strValue = strValue.Replace("Î", "I")
        strValue = strValue.Replace("Ï", "I")
        strValue = strValue.Replace("Ò", "O")
        strValue = strValue.Replace("Ó", "O")
        strValue = strValue.Replace("Ô", "O")
        strValue = strValue.Replace("Õ", "O")
        strValue = strValue.Replace("Ö", "O")
        strValue = strValue.Replace("Ù", "U")
        strValue = strValue.Replace("Ú", "U")
        strValue = strValue.Replace("Û", "U")
        strValue = strValue.Replace("Ü", "U")

        Return strValue

    End Function

    Public Function RemoveSpaces(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        If strValue = Nothing Or strValue = "" Then Exit Function

        ' Only the ordinary space character is removed; tabs and line breaks stay.
        strValue = strValue.Replace(" ", "")

        Return strValue

    End Function
    ''' <summary>
    ''' Keeps digits and every period, so "-12.5" gives "12.5" (the sign is lost) and "1.2.3" stays
    ''' "1.2.3". An empty input never enters the loop and returns Nothing.
    ''' </summary>
    Public Function KeepNum(ByVal strValue As String) As String
        '//////////////////////////////////////////////////////////
        Dim i As Integer
        Dim strT As String
        Dim strText As String
        If strValue Is Nothing Then Exit Function
        For i = 1 To Len(strValue)
            strT = Mid(strValue, i, 1)
            Select Case strT
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "."
                Case Else
                    strT = ""
            End Select
            ' Characters that fail the match were blanked by the Case Else branch, so only matches
            ' are appended.
            strText = strText & strT
        Next
        Return (strText)


    End Function
    ''' <summary>
    ''' The test uses the uppercased character, but the original character is appended, so case is
    ''' preserved: "a1B!" gives "aB". Accented letters do not match and are dropped.
    ''' </summary>
    Public Function KeepAlpha(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        Dim i As Integer
        Dim strT As String
        Dim strText As String

        If strValue Is Nothing Then Exit Function

        For i = 1 To Len(strValue)
            strT = Mid(strValue, i, 1)

            Select Case strT.ToUpper
                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                Case Else
                    strT = ""
            End Select
            strText = strText & strT
        Next
        Return (strText)


    End Function
    ''' <summary>
    ''' Same walk as the single-argument KeepAlpha, except that apostrophe, slash and underscore are
    ''' also kept: "O'Neil/x_1" gives "O'Neil/x_".
    ''' </summary>
    Public Function KeepAlpha(ByVal strValue As String, ByVal boolKeepPunctuation As Boolean) As String
        '/////////////////////////////////////////////////////////////
        Dim i As Integer
        Dim strT As String
        Dim strText As String

        If strValue Is Nothing Then Exit Function

        For i = 1 To Len(strValue)
            strT = Mid(strValue, i, 1)

            Select Case strT.ToUpper
                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "'", "/", "_"
                Case Else
                    strT = ""
            End Select
            strText = strText & strT
        Next
        Return (strText)


    End Function

    ''' <summary>
    ''' The Replace calls are case-sensitive and cover only A to Z, so lowercase letters remain:
    ''' "abcXYZ1" gives "abc1".
    ''' </summary>
    Public Function RemoveAlpha(ByVal strvalue As String) As String
        '/////////////////////////////////////////////////////////////
        If strvalue = Nothing Or strvalue = "" Then Exit Function

        strvalue = strvalue.Replace("A", "")
        strvalue = strvalue.Replace("B", "")
        strvalue = strvalue.Replace("C", "")
        strvalue = strvalue.Replace("D", "")
        strvalue = strvalue.Replace("E", "")
        strvalue = strvalue.Replace("F", "")
        strvalue = strvalue.Replace("G", "")
        strvalue = strvalue.Replace("H", "")
        strvalue = strvalue.Replace("I", "")
        strvalue = strvalue.Replace("J", "")
        strvalue = strvalue.Replace("K", "")
        strvalue = strvalue.Replace("L", "")
        strvalue = strvalue.Replace("M", "")
        strvalue = strvalue.Replace("N", "")
        strvalue = strvalue.Replace("O", "")
        strvalue = strvalue.Replace("P", "")
        strvalue = strvalue.Replace("Q", "")
        strvalue = strvalue.Replace("R", "")
        strvalue = strvalue.Replace("S", "")
        strvalue = strvalue.Replace("T", "")
        strvalue = strvalue.Replace("U", "")
        strvalue = strvalue.Replace("V", "")
        strvalue = strvalue.Replace("W", "")
        strvalue = strvalue.Replace("X", "")
        strvalue = strvalue.Replace("Y", "")
        strvalue = strvalue.Replace("Z", "")

        Return strvalue

    End Function
    ''' <summary>
    ''' Removes the ten ASCII digits and leaves all other characters in place.
    ''' </summary>
    Public Function RemoveNumbers(ByVal strValue As String) As String
        '/////////////////////////////////////////////////////////////
        If strValue = Nothing Or strValue = "" Then Exit Function

        strValue = strValue.Replace("1", "")
        strValue = strValue.Replace("2", "")
        strValue = strValue.Replace("3", "")
        strValue = strValue.Replace("4", "")
        strValue = strValue.Replace("5", "")
        strValue = strValue.Replace("6", "")
        strValue = strValue.Replace("7", "")
        strValue = strValue.Replace("8", "")
        strValue = strValue.Replace("9", "")
        strValue = strValue.Replace("0", "")

        Return strValue

    End Function

    ''' <summary>
    ''' Formats a number only when the trimmed input holds exactly ten digits; otherwise the input
    ''' is returned as given.
    ''' </summary>
    Public Function FormatPhone(ByVal strValue As String) As String
        '////////////////////////////////////////////////////////////////
        Dim i As Integer
        Dim strT As String
        Dim strText As String

        ' Len of Nothing is 0, so a null input also takes this early return. The length test
        ' counts every character, so a ten-character input with separators can still fail the
        ' ten-digit check below.
        If strValue Is Nothing Or Len(strValue) < 10 Then Return strValue

        ' Collects only the digits, so "555.123.4567" yields "5551234567". Eleven digits, such as
        ' a leading 1, fail the check below.
        For i = 1 To Len(Trim(strValue))
            strT = Mid(Trim(strValue), i, 1)
            Select Case strT
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                Case Else
                    strT = ""
            End Select
            strText = strText & strT
        Next

        If Len(strText) = 10 Then
            strText = "(" & strText
            ' Trace for "5551234567": prefixing gives "(5551234567", and this line gives "(555)
            ' 1234567".
            strText = Mid(strText, 1, 4) & ") " & Mid(strText, 5)
            ' The hyphen goes after the ninth character, "(555) 123", giving "(555) 123-4567".
            strText = Mid(strText, 1, 9) & "-" & Mid(strText, 10)
            Return strText
        Else
            Return strValue
        End If


    End Function

    ''' <summary>
    ''' Removes each span from "&lt;!" through the next "&gt;", then trims the text on both sides of
    ''' the span before joining them. For example "a &lt;!-- x --&gt; b" becomes "ab".
    ''' </summary>
    Public Function RemoveHTMLComments(ByVal strText As Object) As String
        '////////////////////////////////////////////////////////////////
        Dim i As Object
        Dim j As Integer
        Dim strHead As String
        Dim outstring As String

        outstring = CStr(strText)
        ' The For limit is evaluated once. After text is removed, later positions fall past the
        ' shortened string, and Mid returns "" there, which matches nothing.
        For i = 1 To Len(outstring)

            If Mid(outstring, CInt(i), 2) = "<!" Then
                j = CInt(i)
                ' The scan starts at the "<" itself and stops at the first ">" it finds. A ">"
                ' inside the comment, as in "<!-- a > b -->", therefore ends the removed span
                ' early.
                Do Until Mid(outstring, CInt(i), 1) = ">"
                    i = i + 1
                    ' An "<!" with no later ">" returns the text with that part left in place.
                    If i > Len(outstring) Then Return outstring
                Loop

                strHead = Trim(Mid(outstring, 1, j - 1))
                outstring = strHead & Trim(Mid(outstring, i + 1))
                ' Setting i to the head length makes Next resume at the first character after the
                ' removed span. That character may itself begin another "<!".
                i = Len(strHead)
            End If

        Next i
        RemoveHTMLComments = outstring

    End Function

    ''' <summary>
    ''' Works like RemoveHTMLComments but without trimming, so the surrounding whitespace survives:
    ''' "&lt;b&gt;Hi&lt;/b&gt; there" becomes "Hi there".
    ''' </summary>
    Public Function RemoveHTMLTags(ByVal strText As Object) As String
        '////////////////////////////////////////////////////////////////
        Dim i As Object
        Dim j As Integer
        Dim strHead As String
        Dim outstring As String

        outstring = CStr(strText)
        For i = 1 To Len(outstring)

            ' Any "<", even in plain text like "a < b", removes everything through the next ">".
            ' If no ">" follows, the text is returned with that part left in place.
            If Mid(outstring, CInt(i), 1) = "<" Then
                j = CInt(i)
                Do Until Mid(outstring, CInt(i), 1) = ">"
                    i = i + 1
                    If i > Len(outstring) Then Return outstring
                Loop

                strHead = Mid(outstring, 1, j - 1)
                outstring = strHead & Mid(outstring, i + 1)
                ' Points i at the end of the kept head, so the next pass checks the character that
                ' followed the removed tag.
                i = Len(strHead)
            End If

        Next i
        RemoveHTMLTags = outstring

    End Function

    ''' <summary>
    ''' Returns False for blank input, for forbidden characters or for a second "@". It also returns
    ''' False unless the address has an "@" and, when boolRequireFullDNS is True, a period. Finally,
    ''' the "@" may not be first or last, and may not have a period on either side of it.
    ''' </summary>
    Public Function ValidateEmailaddress(ByVal strAddress As String, Optional ByVal boolRequireFullDNS As Boolean = True) As Boolean
        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        Dim ii As Short
        Dim punctch As Object
        Dim boolBAD As Boolean
        Dim boolAT As Boolean
        Dim boolPERIOD As Boolean
        Dim intPos As Short
        If Trim(strAddress) = "" Then
            ValidateEmailaddress = False

        Else
            ValidateEmailaddress = True
            For ii = 1 To Len(strAddress)
                ' Asc gives the character code. Every code up to 34 is rejected, which covers the
                ' control characters, the space, "!" and the double quote.
                punctch = Asc(Mid(strAddress, ii, 1))
                Select Case punctch
                    Case Is <= Asc(Chr(34))
                        boolBAD = True
                    Case Asc(Chr(60))
                        boolBAD = True
                    Case Asc(Chr(62))
                        boolBAD = True
                    Case Asc(Chr(58))
                        boolBAD = True
                    Case Asc(Chr(44))
                        boolBAD = True
                    Case Asc(Chr(32))  'nospace
                        boolBAD = True
                    Case Asc(Chr(42))  '*
                        boolBAD = True
                    Case Asc(Chr(40))
                        boolBAD = True
                    Case Asc(Chr(41))
                        boolBAD = True
                    Case Asc(Chr(47))  '/
                        boolBAD = True
                    Case Asc(Chr(92))  '\
                        boolBAD = True
                    Case Asc(Chr(124))  '| v-bar
                        boolBAD = True
                    Case Asc(Chr(37))   '%
                        boolBAD = True
                    Case Asc(Chr(96))
                        boolBAD = True
                    Case Asc(Chr(59))  ';
                        boolBAD = True

                    ' A period anywhere in the address satisfies the full-DNS check, even one
                    ' before the "@". For example "a.b@c" passes.
                    Case Asc(Chr(46))  '.

                        boolPERIOD = True
                    Case Asc(Chr(32))   'SPACE
                        boolBAD = True
                End Select
                If boolBAD Then
                    ValidateEmailaddress = False
                    Exit Function
                End If

                ' The first "@" sets the flag, and any later "@" fails the address at once.
                If (punctch = Asc(Chr(64))) And boolAT Then
                    ValidateEmailaddress = False
                    Exit Function
                ElseIf (punctch = Asc(Chr(64))) And boolAT = False Then
                    boolAT = True
                End If

            Next ii

            ' Passing False waives the period requirement, so "ab@c" is accepted only in that
            ' mode.
            If boolRequireFullDNS = False Then boolPERIOD = True

            If boolPERIOD And boolAT Then
                ValidateEmailaddress = True
            Else
                ValidateEmailaddress = False
                Exit Function
            End If

            If InStr(1, LCase(strAddress), "@", CompareMethod.Text) Then
                intPos = InStr(1, strAddress, "@", CompareMethod.Text)
                If intPos > 1 Then
                    If Mid(strAddress, intPos - 1, 1) = "." Then
                        ValidateEmailaddress = False
                        Exit Function
                    End If
                    ValidateEmailaddress = True
                Else
                    ValidateEmailaddress = False
                    Exit Function
                End If
            End If


            ' The result of this last check decides the return value: "a@.b" and an address ending
            ' in "@" return False.
            If InStr(1, LCase(strAddress), "@", CompareMethod.Text) Then
                intPos = InStr(1, strAddress, "@", CompareMethod.Text)
                If intPos < Len(strAddress) Then
                    If Mid(strAddress, intPos + 1, 1) = "." Then
                        ValidateEmailaddress = False
                    Else
                        ValidateEmailaddress = True
                    End If
                Else
                    ValidateEmailaddress = False
                End If
            End If

        End If

    End Function
    ''' <summary>
    ''' Cleans an address instead of rejecting it. It returns "" for more than one "@", for "..", or
    ''' when an error occurs. An address with no "@" is still returned in its cleaned form.
    ''' </summary>
    Public Function FixEmailAddress(ByRef strEmailAddress As String) As String
        '/////////////////////////////////////////////////////////////////////////////
        Dim intPos As Short
        Dim i As Short
        Dim strT As String
        Dim intA As Integer
        Dim strAddress As String
        Dim intAt As Short

        On Error GoTo ErrHandler

        ' Drops codes up to 34, including spaces and control characters, plus < > : , * ( ) /,
        ' carriage return and line feed. Unlike ValidateEmailaddress, it keeps ; \ | % and the
        ' backtick.
        For i = 1 To Len(strEmailAddress)
            strT = Mid(strEmailAddress, i, 1)
            intA = Asc(strT)

            Select Case intA
                Case Is <= Asc(Chr(34))
                    strT = ""
                Case Asc(Chr(60))
                    strT = ""
                Case Asc(Chr(62))
                    strT = ""
                Case Asc(Chr(58))
                    strT = ""
                Case Asc(Chr(44))
                    strT = ""
                Case Asc(Chr(32))  'nospace
                    strT = ""
                Case Asc(Chr(42))  '*
                    strT = ""
                Case Asc(Chr(40))
                    strT = ""
                Case Asc(Chr(41))
                    strT = ""
                Case Asc(Chr(47))
                    strT = ""
                Case Asc(Chr(58))
                    strT = ""
                Case Asc(Chr(32))
                    strT = ""
                Case Asc(Chr(13))
                    strT = ""
                Case Asc(Chr(10))
                    strT = ""
                ' The "@" is kept in the output and only counted, so the check after the loop can
                ' reject multiple "@" signs.
                Case Asc(Chr(64))
                    intAt = intAt + 1
            End Select
            strAddress = strAddress & strT
        Next i

        If intAt > 1 Then 'para si es mas de uno

            Return ""

        End If

        If InStr(1, LCase(strAddress), "..", CompareMethod.Text) Then 'para si es mas de uno
            Return ""
        End If

        If InStr(1, LCase(strAddress), "@@", CompareMethod.Text) Then 'para si es mas de uno
            Return ""
        End If

        If InStr(1, LCase(strAddress), ("mailto"), CompareMethod.Text) = 1 Then 'para si existe en el email
            strAddress = Right(strAddress, Len(strAddress) - 6)
        End If

        If InStr(1, LCase(strAddress), "@", CompareMethod.Text) Then
            intPos = InStr(1, strAddress, "@", CompareMethod.Text)
            ' If the "@" is the first character, Mid receives a start of 0 and raises an error,
            ' which goes to the handler and returns "".
            If Mid(strAddress, intPos - 1, 1) = "." Then   'EL PUNTO ANTES DEL ARROBA
                strAddress = Mid(strAddress, 1, intPos - 2) & Right(strAddress, Len(strAddress) - (intPos - 1))
            End If
        End If

        If InStr(1, LCase(strAddress), "@", CompareMethod.Text) Then
            intPos = InStr(1, strAddress, "@", CompareMethod.Text)
            If Mid(strAddress, intPos + 1, 1) = "." Then   'EL PUNTO DESPUES DEL ARROBA
                ' Removes the single period after the "@". For example "john@.x.com" has the "@"
                ' at position 5, and the result is "john@" & "x.com".
                strAddress = Mid(strAddress, 1, intPos) & Right(strAddress, Len(strAddress) - (intPos + 1))
            End If
        End If

        Return strAddress

' Any runtime error in the method, such as the Mid call at start 0, ends here with an empty
' result.
ErrHandler:
        Return ""

    End Function

End Class
End Namespace
