' Stateless helpers for cleaning and checking text: compacting and deduplicating string arrays,
' testing IPv4-like text and cutting host names to a domain, formatting numbers, money and phone
' numbers, stripping or translating symbols, accented capitals, letters and digits, removing HTML
' comments and tags, and cleaning and validating email addresses. No fields are kept, so each
' function works only on its arguments and calls can come in any order. RemoveDuplicates compacts
' through FixArray before and after each pass, isIPv4 compares text against RemoveAlpha, and
' ValidateEmailaddress runs FixEmailAddress and reads back its ByRef validity flag.
Imports Microsoft.VisualBasic
Namespace Priritia.Strings
    ''' <summary>
    ''' Members are instance functions, so callers need an instance; since nothing is stored, any
    ''' instance gives the same results.
    ''' </summary>
    Public Class Functions

#Region "Array Cleaning Functions"
        ''' <summary>
        ''' Keeps the first occurrence of each value, blanks later ones whose trimmed text matches
        ''' it, and then compacts; the kept element retains its own untrimmed text. Whitespace-only
        ''' elements are removed by FixArray rather than treated as duplicates, and Nothing comes
        ''' back as Nothing. For example {"a", " a", "b", "a"} becomes {"a", "b"}.
        ''' </summary>
        Public Function RemoveDuplicates(ByVal strArray() As String) As String()
            If Not strArray Is Nothing Then

                ' Compacting first turns Nothing elements into blanks and removes them, so the
                ' Trim calls below never meet a Nothing element.
                strArray = FixArray(strArray)

                ' Each pass of the While scans until one value has had its duplicates blanked,
                ' then compacts and starts again from index 0; the loop ends after a full pass
                ' finds no match.
                Dim boolDupes As Boolean = True
                While boolDupes
                    boolDupes = False
                    For intfirst As Integer = 0 To strArray.Length - 1
                        For intNext As Integer = intfirst + 1 To strArray.Length - 1
                            ' The comparison uses trimmed text, so " a" and "a" count as the same
                            ' value; whether letter case matters depends on the project's Option
                            ' Compare setting.
                            If strArray(intfirst).Trim = strArray(intNext).Trim Then
                                strArray(intNext) = ""
                                boolDupes = True
                            End If
                        Next
                        ' Leaving the outer For here means the compaction below runs before any
                        ' further comparison, so later passes never compare the blanked entries.
                        If boolDupes Then Exit For
                    Next
                    ' Compaction runs after every pass, including the last one that finds nothing,
                    ' so the returned array has no blank or whitespace-only elements.
                    strArray = FixArray(strArray)
                End While
            End If
            Return strArray
        End Function

        ''' <summary>
        ''' Removes blank and whitespace-only elements and shrinks the array, keeping the order of
        ''' the rest; Nothing elements count as blank. The caller's array is written to before the
        ''' ReDim, since an array argument passed ByVal still refers to the same elements. A Nothing
        ''' array returns Nothing, and an array of only blanks returns an empty array.
        ''' </summary>
        Public Function FixArray(ByVal strArray() As String) As String()
            'removes blank array elements
            If Not strArray Is Nothing Then

                'removes null string elements
                For intfirst As Integer = 0 To strArray.Length - 1
                    If strArray(intfirst) = Nothing Then strArray(intfirst) = ""
                Next


                ' In each pass a blank at position i takes the next element and leaves the blank
                ' at i+1, where the same step repeats, so a blank moves all the way to the last
                ' slot within one pass.
                Dim boolChangMade As Boolean = True
                Dim intAltered As Integer

                While boolChangMade
                    boolChangMade = False
                    ' intAltered is reset each pass and counts only a blank found in the last
                    ' slot, so each pass trims at most one element off the end; the loop repeats
                    ' until a pass finds no blank at all.
                    intAltered = 0
                    For intfirst As Integer = 0 To strArray.Length - 1
                        If strArray(intfirst).Trim = "" Then
                            If intfirst < (strArray.Length - 1) Then
                                strArray(intfirst) = strArray(intfirst + 1)
                                strArray(intfirst + 1) = ""
                                boolChangMade = True
                            Else
                                intAltered += 1
                                boolChangMade = True
                            End If

                        End If
                    Next
                    ' Example: {"a", "", "b", ""} becomes {"a", "b", ""} after the first pass and
                    ' this ReDim, then {"a", "b"} after the second; a third pass finds nothing and
                    ' stops. On an empty array the ReDim to upper bound -1 leaves it empty.
                    ReDim Preserve strArray(strArray.Length - 1 - intAltered)
                End While
                Return strArray
            End If

        End Function
#End Region

#Region "Address Functions"
        Public Function isIPv4(ByVal strString As String) As Boolean
            Dim strNames() As String = strString.Split(CChar("."))
            If Not strNames Is Nothing Then
                If strNames.Length = 4 Then
                    ' Upper-casing first matters because RemoveAlpha strips only the capitals A–Z.
                    ' The test passes any text with exactly four dot-separated parts and none of
                    ' those letters.
                    If RemoveAlpha(strString.ToUpper) = strString.ToUpper Then '---if we take out the letters and it doesn't change--then it is just an IP address.
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        End Function

        Public Function GetDomain(ByVal strString As String) As String
            Dim strNames() As String = strString.Split(CChar("."))
            If Not strNames Is Nothing Then
                Select Case strNames.Length
                    Case 2
                        Return strNames(strNames.Length - 2) & "." & strNames(strNames.Length - 1)
                    ' With exactly three labels and a two-character last label all three are
                    ' returned, so "example.co.uk" stays whole.
                    Case Is > 2
                        If strNames((strNames.Length - 1)).Length = 2 Then
                            Return strNames((strNames.Length - 3)) & "." & strNames((strNames.Length - 2)) & "." & strNames((strNames.Length - 1))
                        Else
                            Return strNames(strNames.Length - 2) & "." & strNames(strNames.Length - 1)
                        End If
                    Case Else
                        Return strString
                End Select
            End If
        End Function
#End Region

#Region "Formatting Functions"
        ''' <summary>
        ''' Val reads the leading numeric part with "." as the decimal point and stops at the first
        ''' character it cannot use: "1234.5abc" gives "1,234.50", "12,345" gives "12.00" because
        ''' Val stops at the comma, and non-numeric text gives "0.00". Str and Trim turn the value
        ''' back into plain number text before it is parsed again and formatted with two decimals
        ''' and digit grouping.
        ''' </summary>
        Public Function FormatNumber(ByVal strValue As String) As String
            strValue = Trim(Str(Val(strValue)))
            strValue = Format(Val(strValue), "##,##0.00")
            Return strValue
        End Function

        ''' <summary>
        ''' Same parsing as FormatNumber, with a literal dollar sign directly before the digits, so
        ''' "1234.5" gives "$1,234.50".
        ''' </summary>
        Public Function FormatMoney(ByVal strValue As String) As String
            strValue = Trim(Str(Val(strValue)))
            strValue = Format(Val(strValue), "$##,##0.00")
            Return strValue
        End Function

        ''' <summary>
        ''' As FormatMoney but with a space after the dollar sign: "1234.5" gives "$ 1,234.50".
        ''' </summary>
        Public Function FormatMoneySP(ByVal strValue As String) As String
            strValue = Trim(Str(Val(strValue)))
            strValue = Format(Val(strValue), "$ ##,##0.00")
            Return strValue
        End Function

#End Region

#Region "String Conversion Functions"
        ''' <summary>
        ''' **************functions to remove symbols and translate symbol to letters for non-legit words and such.
        ''' RemoveSymbols		Used to get rid of symbols in words.  Mainly to stop sites like ver!on, 
        '''                     veri%on, etc.  It takes away symbols so the words ar easier to recognize.
        ''' TranslateSymbols	Same thing, except you decide what symbols to turn into letters.
        ''' TranslateForeignChar	Used to change foreign characters to regular letters, so domains like Vérizon can be converted to Verizon.
        ''' </summary>
        Public Function RemoveSymbols(ByVal strValue As String) As String
            ' strReturn is set only inside the If, so Nothing or an empty string comes back as
            ' Nothing rather than as an empty string; the other Replace-based conversions below
            ' follow the same pattern.
            Dim strReturn As String

            'taking symbols out of string
            If Not (strValue = Nothing Or strValue = "") Then
                ' Each Replace removes every occurrence of one ASCII punctuation character;
                ' letters, digits, spaces and any character not listed pass through, so "a.b-c d"
                ' becomes "abc d".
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
                ' Chr(34) is the double-quote character.
                strValue = strValue.Replace(Chr(34), "")

                strReturn = strValue
            End If

            'return the information
            Return strReturn
        End Function

        'ability to change symbols in addtion to the standard letters.
        Public Function TranslateSymbols(ByVal strValue As String) As String
            ' Replacements produce capital letters whatever the surrounding case, so "p@$$w0rd"
            ' becomes "pASSwOrd". Nothing or empty input returns Nothing.
            Dim strReturn As String

            If Not (strValue = Nothing Or strValue = "") Then
                ' No replacement produces a character that a later one would change, so the order
                ' of these lines does not alter the result.
                strValue = strValue.Replace("@", "A")
                strValue = strValue.Replace("$", "S")
                strValue = strValue.Replace("0", "O")
                strValue = strValue.Replace("3", "E")
                strValue = strValue.Replace("4", "A")
                strReturn = strValue
            End If
            Return strReturn
        End Function

        'translates characters not commonly used in english to the english equivalant for matching.
        Public Function TranslateForeignChar(ByVal strValue As String) As String
            ' String.Replace matches case exactly, so only the capital accented letters in these
            ' literals are converted: "CAFÉ" becomes "CAFE" while a lowercase "é" is left as it
            ' is. Nothing or empty input returns Nothing.
            Dim strReturn As String

            If Not (strValue = Nothing Or strValue = "") Then
                strValue = strValue.Replace("À", "A")       'Accent à
                strValue = strValue.Replace("Á", "A")       'Accent á
                strValue = strValue.Replace("Â", "A")       'Accent â
                strValue = strValue.Replace("Ä", "A")       'Accent ä
                strValue = strValue.Replace("Å", "A")       'Accent å

                strValue = strValue.Replace("È", "E")       'Accent è
                strValue = strValue.Replace("É", "E")       'Accent é
                strValue = strValue.Replace("Ê", "E")       'Accent ê
                strValue = strValue.Replace("Ë", "E")       'Accent ë 

                strValue = strValue.Replace("Ì", "I")       'Accent ì
                strValue = strValue.Replace("Í", "I")       'Accent í
                strValue = strValue.Replace("Î", "I")       'Accent î
                strValue = strValue.Replace("Ï", "I")       'Accent ï

                strValue = strValue.Replace("Ò", "O")       'Accent ò
                strValue = strValue.Replace("Ó", "O")       'Accent ó
                strValue = strValue.Replace("Ô", "O")       'Accent ô
                strValue = strValue.Replace("Õ", "O")       'Accent õ
                strValue = strValue.Replace("Ö", "O")       'Accent ö

                strValue = strValue.Replace("Ù", "U")       'Accent ù
                strValue = strValue.Replace("Ú", "U")       'Accent ú
                strValue = strValue.Replace("Û", "U")       'Accent û
                strValue = strValue.Replace("Ü", "U")       'Accent ü

                strReturn = strValue
            End If

            Return strReturn
        End Function

        ''' <summary>
        ''' Only the ordinary space character is removed; tabs and line breaks remain. Nothing or
        ''' empty input returns Nothing.
        ''' </summary>
        Public Function RemoveSpaces(ByVal strValue As String) As String
            Dim strReturn As String
            If Not (strValue = Nothing Or strValue = "") Then
                strValue = strValue.Replace(" ", "")
                strReturn = strValue
            End If

            Return strReturn
        End Function

#Region "Keep/Remove specific types of characters"
        ''' <summary>
        ''' Walks the text with 1-based Mid and appends only digits and "."; the empty Case lines
        ''' keep the character, and Case Else blanks it before the append. "$1,234.56" gives
        ''' "1234.56", "v1.2.3" gives "1.2.3" and "-5" gives "5". An empty string skips the loop and
        ''' returns Nothing.
        ''' </summary>
        Public Function KeepNum(ByVal strValue As String) As String
            Dim strReturn As String, strTest As String
            If Not strValue Is Nothing Then
                For intcount As Integer = 1 To Len(strValue)
                    strTest = Mid(strValue, intcount, 1)
                    Select Case strTest
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case "0"
                        Case "."
                        Case Else
                            strTest = ""
                    End Select
                    ' strReturn starts as Nothing; string concatenation treats it as empty text,
                    ' so the first append works.
                    strReturn += strTest
                Next
            End If

            Return strReturn
        End Function

        ''' <summary>
        ''' The test is made on the upper-cased character but the original is appended, so case is
        ''' kept: "Hello, World 42" gives "HelloWorld". Accented letters upper-case to characters
        ''' outside A–Z and are dropped.
        ''' </summary>
        Public Function KeepAlpha(ByVal strValue As String) As String
            Dim strReturn As String, strTest As String
            If Not strValue Is Nothing Then
                For intcount As Integer = 1 To Len(strValue)
                    strTest = Mid(strValue, intcount, 1)
                    Select Case strTest.ToUpper
                        Case "A"
                        Case "B"
                        Case "C"
                        Case "D"
                        Case "E"
                        Case "F"
                        Case "G"
                        Case "H"
                        Case "I"
                        Case "J"
                        Case "K"
                        Case "L"
                        Case "M"
                        Case "N"
                        Case "O"
                        Case "P"
                        Case "Q"
                        Case "R"
                        Case "S"
                        Case "T"
                        Case "U"
                        Case "V"
                        Case "W"
                        Case "X"
                        Case "Y"
                        Case "Z"

                        Case Else
                            strTest = ""
                    End Select
                    strReturn += strTest
                Next
            End If

            Return strReturn
        End Function

        ''' <summary>
        ''' Gives the same result as the one-argument KeepAlpha when boolKeepPunctuation is False.
        ''' "it's_a/b 2" gives "it's_a/b" with True and "itsab" with False.
        ''' </summary>
        Public Function KeepAlpha(ByVal strValue As String, ByVal boolKeepPunctuation As Boolean) As String
            Dim strReturn As String, strTest As String
            If Not strValue Is Nothing Then
                For intcount As Integer = 1 To Len(strValue)
                    strTest = Mid(strValue, intcount, 1)
                    Select Case strTest.ToUpper
                        Case "A"
                        Case "B"
                        Case "C"
                        Case "D"
                        Case "E"
                        Case "F"
                        Case "G"
                        Case "H"
                        Case "I"
                        Case "J"
                        Case "K"
                        Case "L"
                        Case "M"
                        Case "N"
                        Case "O"
                        Case "P"
                        Case "Q"
                        Case "R"
                        Case "S"
                        Case "T"
                        Case "U"
                        Case "V"
                        Case "W"
                        Case "X"
                        Case "Y"
                        Case "Z"

                        ' Apostrophe, slash and underscore are kept as well when boolKeepPunctuation is True.
                        Case "'", "/", "_"
                            If Not boolKeepPunctuation Then strTest = ""

                        Case Else
                            strTest = ""
                    End Select
                    strReturn += strTest
                Next
            End If

            Return strReturn
        End Function

        ''' <summary>
        ''' Removes only capital A–Z; lowercase letters stay, so "ab12CD" gives "ab12". Nothing or
        ''' empty input returns Nothing.
        ''' </summary>
        Public Function RemoveAlpha(ByVal strvalue As String) As String
            Dim strReturn As String
            If Not (strvalue = Nothing Or strvalue = "") Then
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
                strReturn = strvalue
            End If

            Return strReturn
        End Function

        ''' <summary>
        ''' Removes the ten ASCII digits and keeps everything else, including "." and "-", so "Route
        ''' 66-A" gives "Route -A". Nothing or empty input returns Nothing.
        ''' </summary>
        Public Function RemoveNumbers(ByVal strValue As String) As String
            Dim strReturn As String
            If Not (strValue = Nothing Or strValue = "") Then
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
                strReturn = strValue
            End If

            Return strReturn
        End Function

#End Region

        'takes in a phone number and returns it in the format (aaa) ppp-llll 

        Public Function FormatPhone(ByVal strValue As String) As String
            ' The length guard counts every character, not just digits, so "555-1234" (eight
            ' characters) returns unchanged at once. Otherwise non-digits are dropped from the
            ' trimmed text, and only a result of exactly ten digits is reformatted.
            Dim strReturn As String, strTest As String
            If strValue Is Nothing Or Len(strValue) < 10 Then Return strValue
            '----strip out anything that is not a number
            For intcount As Integer = 1 To Len(Trim(strValue))
                strTest = Mid(Trim(strValue), intcount, 1)
                Select Case strTest
                    Case "1"
                    Case "2"
                    Case "3"
                    Case "4"
                    Case "5"
                    Case "6"
                    Case "7"
                    Case "8"
                    Case "9"
                    Case "0"
                    Case Else
                        strTest = ""
                End Select
                strReturn += strTest
            Next

            If Len(strReturn) = 10 Then
                ' Worked example: "555.123.4567" strips to "5551234567"; adding "(" gives
                ' "(5551234567", splitting after four characters gives "(555) 1234567", and
                ' splitting after nine gives "(555) 123-4567".
                strReturn = "(" & strReturn
                strReturn = Mid(strReturn, 1, 4) & ") " & Mid(strReturn, 5)
                strReturn = Mid(strReturn, 1, 9) & "-" & Mid(strReturn, 10)
            Else
                ' Any other digit count, such as eleven with a leading 1, returns the caller's
                ' original text rather than the stripped digits.
                strReturn = strValue
            End If

            Return strReturn
        End Function

#End Region

#Region "Text Cleaning"
        ''' <summary>
        ''' Removes each run from "&lt;!" to the first "&gt;" after it, which also covers
        ''' declarations such as "&lt;!DOCTYPE html&gt;". Both sides are trimmed before joining, so
        ''' "a &lt;!-- x --&gt; b" becomes "ab". The For limit is fixed at the starting length; once
        ''' the text shrinks, positions past its end read "" from Mid and match nothing.
        ''' </summary>
        Public Function RemoveHTMLComments(ByVal strText As Object) As String
            Dim strTempText As String
            strTempText = CStr(strText)
            For int_curchar As Integer = 1 To Len(strTempText)
                If Mid(strTempText, int_curchar, 2) = "<!" Then
                    'start of an attribute
                    Dim int_charstart As Integer = int_curchar
                    While Not Mid(strTempText, int_curchar, 1) = ">" 'find the end of the attribute
                        ' An unclosed "<!" returns the text with the unclosed part left in place.
                        If int_curchar > Len(strTempText) Then Return strTempText
                        int_curchar += 1
                    End While
                    Dim strHead As String = Trim(Mid(strTempText, 1, int_charstart - 1))
                    strTempText = (strHead & Trim(Mid(strTempText, int_curchar + 1)))
                    ' Stepping back to the end of the kept text lets Next land where the text that
                    ' followed the removed part now starts.
                    int_curchar = Len(strHead)
                End If
            Next
            Return (strTempText)
        End Function

        ''' <summary>
        ''' Removes every run from "&lt;" to the first "&gt;" after it; as in RemoveHTMLComments,
        ''' positions past the shrunken end read "" and match nothing.
        ''' </summary>
        Public Function RemoveHTMLTags(ByVal strText As Object) As String
            Dim strTempText As String
            strTempText = CStr(strText)
            For int_curchar As Integer = 1 To Len(strTempText)
                If Mid(strTempText, int_curchar, 1) = "<" Then
                    'start of an attribute
                    Dim int_charstart As Integer = int_curchar
                    While Not Mid(strTempText, int_curchar, 1) = ">" 'find the end of the attribute
                        ' A "<" with no later ">", as in "a < b", returns the text with that part
                        ' left in place.
                        If int_curchar > Len(strTempText) Then Return strTempText
                        int_curchar += 1
                    End While
                    ' Both sides are joined untrimmed, so "<b>Hello</b> <i>World</i>" becomes
                    ' "Hello World".
                    strTempText = (Mid(strTempText, 1, int_charstart - 1) & Mid(strTempText, int_curchar + 1))
                    ' Setting the counter one before the cut makes Next revisit int_charstart,
                    ' which now holds the first character after the removed tag, so back-to-back
                    ' tags such as "<b><i>" are both removed.
                    int_curchar = int_charstart - 1
                End If
            Next
            Return (strTempText)
        End Function
#End Region

#Region "Email Functions"
        Public Function ValidateEmailaddress(ByVal strAddress As String, Optional ByVal boolRequireFullDNS As Boolean = True) As Boolean
            Dim boolvalid As Boolean = False
            If LCase(FixEmailAddress(strAddress, boolvalid)) = LCase(strAddress) And boolvalid Then
                ' With boolRequireFullDNS True, the default, the text after the first "@" must
                ' contain a dot: "user@localhost" gives False here but True when the flag is
                ' False.
                If boolRequireFullDNS And InStr(Mid(strAddress, InStr(strAddress, "@") + 1), ".") = 0 Then Return False
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns a cleaned copy of the address and reports through boolValid whether it looks
        ''' usable; the flag is set True once and each failed check below only clears it. A Nothing
        ''' address returns Nothing and leaves the flag as the caller passed it.
        ''' </summary>
        Public Function FixEmailAddress(ByVal strEmailAddress As String, Optional ByRef boolValid As Boolean = False) As String
            'cleans up an email address
            If strEmailAddress Is Nothing Then Exit Function

            boolValid = True
            ' Replace scans left to right without rescanning its output, so "a...b" becomes "a..b"
            ' in one call; the loop repeats until no pair remains, giving "a.b". The pairs below
            ' use the same repeat-until-gone pattern.
            Do Until InStr(1, strEmailAddress, "..", CompareMethod.Text) = 0
                strEmailAddress = strEmailAddress.Replace("..", ".")
            Loop

            ' The VB Replace with CompareMethod.Text removes "mailto:" in any letter case, and it
            ' runs before ":" is stripped below; in the other order the prefix would stay as
            ' "mailto" joined to the address.
            Do Until InStr(1, strEmailAddress, "mailto:", CompareMethod.Text) = 0
                strEmailAddress = Replace(strEmailAddress, "mailto:", "", 1, -1, CompareMethod.Text)
            Loop

            Do Until InStr(1, strEmailAddress, ".@", CompareMethod.Text) = 0
                strEmailAddress = strEmailAddress.Replace(".@", "@")
            Loop

            Do Until InStr(1, strEmailAddress, "@.", CompareMethod.Text) = 0
                strEmailAddress = strEmailAddress.Replace("@.", "@")
            Loop

            Do Until InStr(1, strEmailAddress, "@@", CompareMethod.Text) = 0
                strEmailAddress = strEmailAddress.Replace("@@", "@")
            Loop

            'removing illegal or unusual characters that are qutie common in spambot generated addresses.
            strEmailAddress = strEmailAddress.Replace("!", "")
            strEmailAddress = strEmailAddress.Replace("=", "")
            strEmailAddress = strEmailAddress.Replace(Chr(34), "")
            strEmailAddress = strEmailAddress.Replace("[", "")
            strEmailAddress = strEmailAddress.Replace("]", "")
            strEmailAddress = strEmailAddress.Replace("|", "")
            strEmailAddress = strEmailAddress.Replace("<", "")
            strEmailAddress = strEmailAddress.Replace(">", "")
            strEmailAddress = strEmailAddress.Replace(":", "")
            strEmailAddress = strEmailAddress.Replace(",", "")
            strEmailAddress = strEmailAddress.Replace(" ", "")
            strEmailAddress = strEmailAddress.Replace("*", "")
            strEmailAddress = strEmailAddress.Replace("(", "")
            strEmailAddress = strEmailAddress.Replace(")", "")
            strEmailAddress = strEmailAddress.Replace("/", "")

            'removes bad code line breaks etc.
            strEmailAddress = strEmailAddress.Replace(Chr(13), "")
            strEmailAddress = strEmailAddress.Replace(Chr(10), "")
            strEmailAddress = strEmailAddress.Replace(Chr(9), "")
            ' Chr(1) through Chr(13) are ASCII control characters, tab, line feed and carriage
            ' return among them; after these lines none of that range remains in the result.
            strEmailAddress = strEmailAddress.Replace(Chr(1), "")
            strEmailAddress = strEmailAddress.Replace(Chr(2), "")
            strEmailAddress = strEmailAddress.Replace(Chr(3), "")
            strEmailAddress = strEmailAddress.Replace(Chr(4), "")
            strEmailAddress = strEmailAddress.Replace(Chr(5), "")
            strEmailAddress = strEmailAddress.Replace(Chr(6), "")
            strEmailAddress = strEmailAddress.Replace(Chr(7), "")
            strEmailAddress = strEmailAddress.Replace(Chr(8), "")
            strEmailAddress = strEmailAddress.Replace(Chr(9), "")
            strEmailAddress = strEmailAddress.Replace(Chr(10), "")
            strEmailAddress = strEmailAddress.Replace(Chr(11), "")
            strEmailAddress = strEmailAddress.Replace(Chr(12), "")
            strEmailAddress = strEmailAddress.Replace(Chr(13), "")

            If InStrRev(strEmailAddress, "@", , CompareMethod.Text) <> InStr(strEmailAddress, "@", CompareMethod.Text) Then
                strEmailAddress = ""
                boolValid = False
            End If

            If InStr(strEmailAddress, "@", CompareMethod.Text) = 1 Then
                strEmailAddress = ""
                boolValid = False
            End If

            If InStr(strEmailAddress, ".", CompareMethod.Text) = 1 Then
                strEmailAddress = ""
                boolValid = False
            End If

            ' The empty check also catches an address cleared by any of the tests above.
            If strEmailAddress.Trim = "" Then boolValid = False
            ' An address without "@" is marked invalid.
            If InStr(strEmailAddress, "@", CompareMethod.Text) = 0 Then boolValid = False
            ' With an "@" present, Mid takes the text after it, so "user@" is marked invalid.
            ' Without "@", InStr gives 0 and Mid reads the whole string, but the line above has
            ' already cleared the flag.
            If Mid(strEmailAddress, InStr(strEmailAddress, "@", CompareMethod.Text) + 1).Trim.Length = 0 Then boolValid = False
            Return strEmailAddress
        End Function
#End Region

        ''' <summary>
        ''' Left-pads each dot-separated part shorter than two characters with "0" and rejoins them
        ''' with dots, building the result in the function's own return variable, which starts as
        ''' Nothing. "1.2.10" gives "01.02.10", "1.100" gives "01.100", and "1..2" gives "01.0.02".
        ''' With parts of at most two digits, padded strings such as "01.09" and "01.10" sort as
        ''' text in the same order as the numbers. A Nothing argument throws at Split.
        ''' </summary>
        Public Function FixVersionNumber(ByVal strVersion As String) As String
            Dim strNumbers() As String = strVersion.Split(CChar("."))
            If Not strNumbers Is Nothing Then
                For intCount As Integer = 0 To strNumbers.Length - 1
                    If strNumbers(intCount).Length < 2 Then strNumbers(intCount) = "0" & strNumbers(intCount)
                    ' Only the last part is appended without a trailing dot; every earlier part
                    ' gets one.
                    If intCount = strNumbers.Length - 1 Then
                        FixVersionNumber += strNumbers(intCount)
                    Else
                        FixVersionNumber = FixVersionNumber & strNumbers(intCount) & "."
                    End If
                Next
            End If
        End Function
    End Class
End Namespace
