' Parses raw email header text into a Header structure and extracts sender and recipient addresses
' from it. getHeader fills each field through getHeaderEntry, which uses FindNextEntry to find
' where a value ends; it reads repeated Received lines by carrying a search position forward in
' intFirst and intLast. ReadHeaderFrom reads the sender from a filled Header. ReadHeaderTo
' collects recipients in a remote domain, rewritten to a local domain, by running WicketRead,
' CommaRead and SmartRead over one shared array and running count, with findDuplicates compacting
' it after each store. Each public method first calls VerifyPassword, so strClassPassword must be
' set before anything else.
Namespace welleDor
Public Class welleDorReader
    ''' <summary>
    ''' Must be set by the caller to the stored code before any public call; VerifyPassword compares
    ''' it on every call.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strAppName As String = "Header Reader"
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' Holds one string per recognised header field plus every Received line; intFirst and intLast
    ''' record the lowest start and highest end position that getHeaderEntry has reached in the
    ''' message.
    ''' </summary>
    Structure Header
        Dim intFirst As Integer
        Dim intLast As Integer
        ''' <summary>
        ''' Grown one slot per Received line in the order found; the last slot holds the empty
        ''' result that ended the scan.
        ''' </summary>
        Dim strReceived() As String
        Dim strDate As String
        Dim strTo As String
        Dim strCc As String
        Dim strFrom As String
        Dim strReturnPath As String
        Dim strEnvelopeTo As String
        Dim strContentType As String
        Dim strSubject As String
        Dim strReplyTo As String
        Dim strDeliveredTo As String
        Dim strXMimeOLE As String
        Dim strContentclass As String
        Dim strMIMEVersion As String
        Dim strMessageID As String
        Dim strXMSHasAttach As String
        Dim strXMSTNEFCorrelator As String
        Dim strThreadTopic As String
        Dim strThreadIndex As String
        Dim strXUidl As String
        Dim strXOrginalArrivalTime As String
        Dim strXLoopDetect As String
        Dim strStatus As String
        Dim strImportance As String
        Dim strXPriority As String
        Dim strXMSMailPriority As String
        Dim strXMailer As String
        Dim strXRcptTO As String
        Dim strContentTransferEncoding
        Dim strXDecludeSender As String
        Dim strXNote As String
    End Structure

    ''' <summary>
    ''' A mismatch raises error 9999 with strAppName as the source, so a wrong or unset
    ''' strClassPassword makes every public method fail with that error.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

    Public Function ClearHeader(ByRef Header As Header) As Boolean
        If VerifyPassword() = True Then
            Try
                ' For a structure, assigning Nothing resets every field to its default, so the
                ' caller's Header comes back with all strings and strReceived set to Nothing.
                Header = New Header
                Header = Nothing
                Return True
            Catch e As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Public Function StripHeader(ByVal strMessage As String) As String
        Dim intEnd As Integer
        If VerifyPassword() = True Then
            ' Finds the first blank line. For "A: b" & vbCrLf & vbCrLf & "body" the match is at 5,
            ' and Mid keeps "A: b" plus the first CR. If there is no blank line, InStr gives 0 and
            ' the result is an empty string.
            intEnd = InStr(1, strMessage, vbCrLf & vbCrLf)
            Return Mid(strMessage, 1, intEnd)
        End If
    End Function

    Public Function getHeader(ByRef Header As Header, ByVal strMessage As String) As Boolean
        Dim strStrip As String
        If VerifyPassword() = True Then
            ' intFirst starts high so any found position lowers it; intLast is where the first
            ' Received search begins.
            Header.intFirst = 99999999
            Header.intLast = 1
            strStrip = "nothing"
            Dim i As Integer = 0
            ' strStrip starts non-empty only so that the loop runs at least once; it stops when
            ' getHeaderEntry finds no further Received line.
            While strStrip <> ""
                ReDim Preserve Header.strReceived(i)
                ' Without the start-from-beginning flag the search begins at intLast, which
                ' getHeaderEntry moves to the end of the entry just read, so each call returns the
                ' next Received line.
                Header.strReceived(i) = getHeaderEntry("Received:", strMessage, Header.intFirst, Header.intLast)
                strStrip = Header.strReceived(i)
                i += 1
            End While

            ' These calls pass True, so every search starts at position 1 and each field gets its
            ' first occurrence, whatever order the fields appear in.
            Header.strDate = getHeaderEntry("Date:", strMessage, Header.intFirst, Header.intLast, True)
            ' The leading CRLF stops the case-insensitive search from matching the tail of
            ' Reply-To:, Delivered-To: or X-RCPT-TO:; it also means a To: on the very first line
            ' is not found.
            Header.strTo = getHeaderEntry(vbCrLf & "To:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strCc = getHeaderEntry("Cc:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strEnvelopeTo = getHeaderEntry("Envelope-to:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strFrom = getHeaderEntry("From:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strReturnPath = getHeaderEntry("Return-Path:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strContentType = getHeaderEntry("Content-type:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strSubject = getHeaderEntry("Subject:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strReplyTo = getHeaderEntry("Reply-To:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strDeliveredTo = getHeaderEntry("Delivered-To:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMimeOLE = getHeaderEntry("X-MimeOLE:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strContentclass = getHeaderEntry("Content-class:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strMIMEVersion = getHeaderEntry("MIME-Version:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMimeOLE = getHeaderEntry("X-MimeOLE:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strMessageID = getHeaderEntry("Message-ID:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMSHasAttach = getHeaderEntry("X-MS-Has-Attach:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMSTNEFCorrelator = getHeaderEntry("X-MS-TNEF-Correlator:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strThreadTopic = getHeaderEntry("Thread-Topic:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strThreadIndex = getHeaderEntry("Thread-Index:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXUidl = getHeaderEntry("X-UIDL:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXOrginalArrivalTime = getHeaderEntry("X-OriginalArrivalTime:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXLoopDetect = getHeaderEntry("X-Loop-Detect:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strImportance = getHeaderEntry("Importance:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXPriority = getHeaderEntry("X-Priority:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMSMailPriority = getHeaderEntry("X-MSMail-Priority:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXMailer = getHeaderEntry("X-Mailer:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXRcptTO = getHeaderEntry("X-RCPT-TO:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strContentTransferEncoding = getHeaderEntry("Content-Transfer-Encoding:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXDecludeSender = getHeaderEntry("X-Declude-Sender:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strXNote = getHeaderEntry("X-Note:", strMessage, Header.intFirst, Header.intLast, True)
            Header.strStatus = getHeaderEntry("Status:", strMessage, Header.intFirst, Header.intLast, True)
        End If
    End Function


    ''' <summary>
    ''' Returns the trimmed value that follows the label strEntry, searching from intEnd or from
    ''' position 1. It returns "" if the label is absent, and Nothing if FindNextEntry finds no line
    ''' end. After a read, intEnd is raised to the message position of the value's last character,
    ''' which lets getHeader step through repeated labels.
    ''' </summary>
    Private Function getHeaderEntry(ByVal strEntry As String, ByVal strMessage As String, Optional ByRef intStart As Integer = 99999999, Optional ByRef intEnd As Integer = 1, Optional ByVal boolStartFromBeginning As Boolean = False) As String
        Dim intLocE As Integer
        Dim intLocS(30) As Integer
        Dim intTester As Integer
        Dim strHold As String

        ' The label is matched case-insensitively anywhere in the message; if it is absent,
        ' nothing else is done.
        If InStr(strMessage, strEntry, vbTextCompare) < 1 Then Return ""

        'Next occurance

        intLocE = InStr(intEnd, strMessage, strEntry, vbTextCompare) + intEnd

        If boolStartFromBeginning = True Then
            intLocS(0) = InStr(1, strMessage, strEntry, vbTextCompare)
        Else
            intLocS(0) = InStr(intEnd, strMessage, strEntry, vbTextCompare)
        End If
        If intLocS(0) = 0 Then Return ""

        ' Moves past the label. For "Date: x" & vbCrLf the label is at 1, so the value text starts
        ' at 6, and the later update sets intEnd to 8, the CR.
        intLocS(0) += Len(strEntry)

        strHold = Mid(strMessage, intLocS(0))

        ' FindNextEntry returns the offset of the CR that ends the value within strHold, so the
        ' value is everything before it; the VB Trim strips spaces and String.Trim strips the
        ' remaining whitespace.
        intTester = FindNextEntry(strHold)
        If intTester >= 1 Then
            strEntry = Trim(Mid(strHold, 1, intTester - 1))
            strEntry = strEntry.Trim
            getHeaderEntry = strEntry
        End If
        'Update start location
        If intLocE < intStart + intEnd Then intStart = intLocE
        'Update end location
        If intTester > 0 AndAlso intLocS(0) + intTester - 1 > intEnd Then intEnd = intLocS(0) + intTester - 1
    End Function


    ''' <summary>
    ''' Returns the offset of the CR that ends a header value, following folded lines whose
    ''' continuation starts with a tab. It returns 0 when no such CR is found, for example when the
    ''' value is the last text and has no CR after it.
    ''' </summary>
    Private Function FindNextEntry(ByVal strAreaToSearch As String) As Integer
        Dim intTest(1) As Integer
        Dim i As Integer


        Dim boolNewEntry As Boolean = False
        Dim boolDone As Boolean = False
        Dim intStart As Integer = 0


        ' Both slots start at 0, so the loop runs once. It repeats only while the CR position
        ' equals the tab position minus 2, that is, while a CR, LF, tab sequence begins a folded
        ' line.
        While intTest(0) = intTest(1)

            intTest(0) = InStr(intStart + 1, strAreaToSearch, vbCr)

            ' Example: for " a" CR LF tab "b" CR LF, the first CR is at 3 and the tab at 5, so
            ' 5-2=3 and the loop continues; the next CR is at 7, no tab follows, and 7 is
            ' returned, giving the value "a" CR LF tab "b".
            intTest(1) = InStr(intStart + 3, strAreaToSearch, Chr(9)) - 2
            If intTest(1) = -2 Then
                ' Used only when no tab follows: a run of six spaces, searched from 11 characters
                ' on, takes the tab's place in the comparison.
                intTest(1) = InStr(intStart + 11, strAreaToSearch, "      ") - 2
            End If

            ' Leaving here returns 0, which makes getHeaderEntry return Nothing.
            If InStr(Mid(strAreaToSearch, 1, intTest(0)), vbCr & " ", vbTextCompare) <> 0 Then
                Exit Function
            Else
                intStart = intTest(0)
            End If

        End While
        Return intStart
    End Function

    ''' <summary>
    ''' Returns the text between one character after the first occurrence of strEntry and the next
    ''' CR, lowers intStart to the label's position, and raises intEnd to the CR's offset within the
    ''' remainder, not within the message.
    ''' </summary>
    Private Function getHeaderEntryRecieved(ByVal strEntry As String, ByVal strMessage As String, Optional ByRef intStart As Integer = 99999999, Optional ByRef intEnd As Integer = 0) As String
        Dim intRecLoc As Integer
        Dim intStrip As Integer
        Dim strHold As String

        If InStr(strMessage, strEntry, vbTextCompare) < 1 Then Return ""

        intRecLoc = InStr(strMessage, strEntry, vbTextCompare)
        intStrip = InStr(strMessage, strEntry, vbTextCompare) + Len(strEntry)

        strHold = Mid(strMessage, intStrip + 1)
        intStrip = InStr(strHold, vbCr, vbTextCompare)

        strEntry = Trim(Mid(strHold, 1, intStrip))
        getHeaderEntryRecieved = strEntry

        'Update start location
        If intRecLoc < intStart Then
            intStart = intRecLoc
        End If


        'Update end location
        If intStrip > intEnd Then
            intEnd = intStrip
        End If

    End Function

    ''' <summary>
    ''' Extracts the sender address from Header.strFrom. It returns True with an empty strFrom when
    ''' the field is missing, empty, or has "&lt;" after "&gt;". Otherwise it returns True only if
    ''' ValidateEmailaddress accepts the result.
    ''' </summary>
    Public Function ReadHeaderFrom(ByVal Header As Header, ByRef strFrom As String) As Boolean
        Dim intS As String
        Dim intE As String
        Dim strhold As strfmt.strings

        If VerifyPassword() = True Then
            intS = 0
            intE = 0
            strhold = New strfmt.strings
            If Header.strFrom Is Nothing Then
                'Error
                strFrom = ""
                Return True
            End If

            If Header.strFrom = "" Then
                'Error
                strFrom = ""
                Return True
            End If

            ' This test also catches a "<" with no ">", since InStr then returns 0 for ">".
            If InStr(Header.strFrom, "<") > InStr(Header.strFrom, ">") Then
                'Error
                strFrom = ""
                Return True
            End If

            If InStr(Header.strFrom, "<") = 0 Or InStr(Header.strFrom, ">") = 0 Then
                strFrom = strhold.FixEmailAddress(Header.strFrom)
            Else
                intS = InStr(Header.strFrom, "<") + 1
                intE = InStr(Header.strFrom, ">")
                strFrom = strhold.FixEmailAddress( _
                 Trim(Mid(Header.strFrom, intS, intE - intS)).ToLower)
            End If

            If strhold.ValidateEmailaddress(strFrom, True) = True Then
                Return True
            Else
                ' Falls back to the whole trimmed field when the extracted form is not accepted.
                strFrom = Header.strFrom.Trim
                If strhold.ValidateEmailaddress(strFrom, True) = True Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Takes one address in strRemoteDomain from strHeaderItem, rewrites it to strLocalDomain,
    ''' stores it at index intNumRead and then increments the count. It returns False when there is
    ''' no match or no free slot. The domain search with LastIndexOf is case-sensitive, so the
    ''' header text must contain the domain in lowercase.
    ''' </summary>
    Private Function SmartRead(ByVal strRemoteDomain As String, ByVal strLocalDomain As String, ByVal strHeaderItem As String, ByRef strRemoteUsers() As String, Optional ByRef intNumRead As Integer = 0) As Boolean
        Dim intA As Integer
        Dim strTemp As String
        Dim strHold As New strfmt.strings
        strRemoteDomain = "@" + strRemoteDomain.Trim.ToLower
        intA = strHeaderItem.LastIndexOf(strRemoteDomain)


        While intA >= 1
            If Mid(strHeaderItem, intA, 1) = " " Then
                strTemp = Mid(strHeaderItem, intA + 1, strHeaderItem.LastIndexOf(strRemoteDomain) - intA + Len(strRemoteDomain))
                strTemp = Left(strTemp, InStr(1, LCase(strTemp), strRemoteDomain))

                If strTemp.Trim = "" Then GoTo 4
                ' No free slot, so the method gives up rather than write past the array.
                If intNumRead > UBound(strRemoteUsers) Then Return False
                strTemp += strLocalDomain
                If strHold.ValidateEmailaddress(strTemp, True) = False Then
                    strRemoteUsers(intNumRead) = LCase(strHold.FixEmailAddress(strTemp))
                    If strHold.ValidateEmailaddress(strRemoteUsers(intNumRead), True) = False Then
                        strRemoteUsers(intNumRead) = ""
                    End If
                Else
                    strRemoteUsers(intNumRead) = strTemp
                End If

                ' Runs with the count before the new entry, so the entry just stored is not
                ' scanned; earlier copies of the address and blank slots are removed, and the new
                ' entry slides down next to the kept ones.
                findDuplicates(strRemoteUsers, strTemp, intNumRead)
                intNumRead += 1
                Return True
            End If
4:
            intA -= 1
        End While

        ' Used when no space precedes the address, for example when the whole item is a bare
        ' address; it is cut after the "@" of the remote domain and given the local domain.
        If strHold.ValidateEmailaddress(strHeaderItem.Trim, True) Then
            strHeaderItem = Left(strHeaderItem.Trim, InStr(1, LCase(strHeaderItem.Trim), LCase(strRemoteDomain)))
            If strHeaderItem.Trim = "" Then GoTo 3
            If intNumRead > UBound(strRemoteUsers) Then GoTo 3
            strRemoteUsers(intNumRead) = strHeaderItem + strLocalDomain
            intNumRead += 1
            Return True
        End If

3:

    End Function

    ''' <summary>
    ''' Compacts the first intNumRead slots of strRemoteUsers. Each pass removes the first entry
    ''' whose lowercase form equals strAddress, or the first blank entry, by shifting later slots
    ''' left and lowering intNumRead, then starts again; it ends after a pass that removes nothing.
    ''' Example: ["a","","a","b"] with count 4 and address "a" becomes ["b","","",""] with count 1.
    ''' </summary>
    Private Function findDuplicates(ByRef strRemoteUsers() As String, ByVal strAddress As String, ByRef intNumRead As Integer) As Boolean
        Dim i As Integer
        Dim boolReCheck As Boolean = True
        Dim boolBlankFound As Boolean = True

        While boolReCheck = True Or boolBlankFound = True
            boolReCheck = False
            boolBlankFound = False
            For i = 0 To intNumRead - 1
                If LCase(strRemoteUsers(i)) = strAddress Then
                    'delete used strRemoteUsers
                    boolReCheck = True
                    For i2 As Integer = i To intNumRead - 1
                        ' The shift runs one slot past the counted range, so the slot at index
                        ' intNumRead, where callers have just stored a new entry, is pulled down
                        ' into the freed place; the array's last slot is cleared instead of being
                        ' read beyond its bound.
                        If i2 < UBound(strRemoteUsers) Then
                            strRemoteUsers(i2) = strRemoteUsers(i2 + 1)
                        ElseIf i2 = UBound(strRemoteUsers) Then
                            strRemoteUsers(i2) = ""
                        End If
                    Next
                    intNumRead -= 1
                ElseIf strRemoteUsers(i).Trim = "" Then
                    'delete blank entries
                    boolBlankFound = True
                    For i2 As Integer = i To intNumRead - 1
                        If i2 < UBound(strRemoteUsers) Then
                            strRemoteUsers(i2) = strRemoteUsers(i2 + 1)
                        ElseIf i2 = UBound(strRemoteUsers) Then
                            strRemoteUsers(i2) = ""
                        End If
                    Next
                    intNumRead -= 1
                End If
                ' The scan restarts after every removal because the indexes and the count have
                ' just changed.
                If boolReCheck = True Or boolBlankFound = True Then Exit For
            Next
        End While
    End Function

    ''' <summary>
    ''' Fills strRemoteUsers with recipients in strRemoteDomain, rewritten to strLocalDomain. It
    ''' expects a Header filled by getHeader, since strReceived is indexed, and returns True if any
    ''' reader stored an address. Header is passed by value, so the rewriting of strTo and strCc is
    ''' not seen by the caller.
    ''' </summary>
    Public Function ReadHeaderTo(ByVal Header As Header, ByVal strHeader As String, ByVal strRemoteDomain As String, ByVal strLocalDomain As String, ByRef strRemoteUsers() As String) As Boolean
        Dim intD As Integer
        Dim intNumRead As Integer
        Dim intA As Integer
        Dim intB As Integer
        Dim strHold As strfmt.strings
        Dim intTemp As Integer 'Hold new position in string for next loc
        Dim strGrab As String 'Address to work with

        If VerifyPassword() = True Then
            intTemp = 1
            strHold = New strfmt.strings
            strGrab = strHeader.ToLower
            ' Earlier results are wiped, so the array's length, not its contents, sets how many
            ' addresses can be returned.
            Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
            If strGrab.Length = 0 Then
                Return False
            End If
            ' The quick checks use strHeader, while the extraction below reads the fields of
            ' Header.
            If InStr(1, LCase(strGrab), "@" & LCase(strRemoteDomain)) = 0 Then Return False
            ' With no "<" and no comma, To and Cc are each treated as a single address and only
            ' rewritten when FixEmailAddress output passes validation and contains "@" plus the
            ' remote domain.
            If InStr(intTemp, strGrab, "<") = 0 And InStr(intTemp, strGrab, ",") = 0 Then
                'check to couple extra users put into wrong spot
                intB = 0
                If intB <= UBound(strRemoteUsers) AndAlso strHold.ValidateEmailaddress(strHold.FixEmailAddress(Header.strTo), True) AndAlso InStr(1, LCase(Header.strTo), "@" & LCase(strRemoteDomain)) > 0 Then
                    Header.strTo = Left(Header.strTo, InStr(1, LCase(Header.strTo), "@" & LCase(strRemoteDomain)))
                    Header.strTo = Header.strTo & strLocalDomain
                    strRemoteUsers(intB) = strHold.FixEmailAddress(Header.strTo)
                    intB += 1
                    ReadHeaderTo = True
                End If
                If intB <= UBound(strRemoteUsers) AndAlso strHold.ValidateEmailaddress(strHold.FixEmailAddress(Header.strCc), True) AndAlso InStr(1, LCase(Header.strCc), "@" & LCase(strRemoteDomain)) > 0 Then
                    Header.strCc = Left(Header.strCc, InStr(1, LCase(Header.strCc), "@" & LCase(strRemoteDomain)))
                    Header.strCc = Header.strCc & strLocalDomain
                    strRemoteUsers(intB) = strHold.FixEmailAddress(Header.strCc)
                    intB += 1
                    ReadHeaderTo = True
                End If
            Else
                ' For each of To, Cc and Envelope-to the readers are tried in this order, and a
                ' later one runs only when the earlier one returns False; all of them append to
                ' the same array through intNumRead.
                If WicketRead(strRemoteDomain, strLocalDomain, Header.strTo, strRemoteUsers, intNumRead) = False Then
                    If CommaRead(strRemoteDomain, strLocalDomain, Header.strTo, strRemoteUsers, intNumRead) = False Then
                        If SmartRead(strRemoteDomain, strLocalDomain, Header.strTo, strRemoteUsers, intNumRead) = True Then ReadHeaderTo = True
                    Else
                        ReadHeaderTo = True
                    End If
                Else
                    ReadHeaderTo = True
                End If
                If WicketRead(strRemoteDomain, strLocalDomain, Header.strCc, strRemoteUsers, intNumRead) = False Then
                    If CommaRead(strRemoteDomain, strLocalDomain, Header.strCc, strRemoteUsers, intNumRead) = False Then
                        If SmartRead(strRemoteDomain, strLocalDomain, Header.strCc, strRemoteUsers, intNumRead) = True Then ReadHeaderTo = True
                    Else
                        ReadHeaderTo = True
                    End If
                Else
                    ReadHeaderTo = True
                End If
                If WicketRead(strRemoteDomain, strLocalDomain, Header.strEnvelopeTo, strRemoteUsers, intNumRead) = False Then
                    If CommaRead(strRemoteDomain, strLocalDomain, Header.strEnvelopeTo, strRemoteUsers, intNumRead) = False Then
                        If SmartRead(strRemoteDomain, strLocalDomain, Header.strEnvelopeTo, strRemoteUsers, intNumRead) = True Then ReadHeaderTo = True
                    Else
                        ReadHeaderTo = True
                    End If
                Else
                    ReadHeaderTo = True
                End If
                ' Received lines are scanned for bracketed addresses only when To, Cc and
                ' Envelope-to gave nothing.
                If intNumRead = 0 Then
                    For i As Integer = 0 To Header.strReceived.GetLength(0) - 1
                        If WicketRead(strRemoteDomain, strLocalDomain, Header.strReceived(i), strRemoteUsers, intNumRead) = True Then ReadHeaderTo = True
                    Next
                Else
                    ReadHeaderTo = True
                End If
            End If
            ' In both branches every Received line also goes through SmartRead, which can add one
            ' more address per line.
            For i As Integer = 0 To Header.strReceived.GetLength(0) - 1
                If SmartRead(strRemoteDomain, strLocalDomain, Header.strReceived(i), strRemoteUsers, intNumRead) = True Then ReadHeaderTo = True
            Next
        End If


    End Function


    Private Function CommaRead(ByRef strRemoteDomain As String, ByVal strLocalDomain As String, ByVal strHeaderItem As String, ByRef strRemoteUsers() As String, Optional ByRef intNumRead As Integer = 0) As Boolean
        Dim strHold As strfmt.strings
        Dim intLastPos As Integer
        Dim intNextPos As Integer
        Dim intPos As Integer = 1
        Dim boolDone As Boolean = False
        Dim strTemp As String
        Dim intNumRead2 As Integer = intNumRead


        If VerifyPassword() = True Then
            strHold = New strfmt.strings
            If strHeaderItem.Length = 0 Then GoTo 3
            If strHeaderItem.IndexOf(",") = -1 Then GoTo 3
            If strHeaderItem.IndexOf("<") <> -1 Then GoTo 3
            While boolDone = False And strRemoteDomain <> ""
                ' The search starts one past intPos, so each segment runs from intPos to just
                ' before the next comma; when no comma is left, the rest of the item is the final
                ' segment.
                intNextPos = InStr(intPos + 1, strHeaderItem, ",")

                If intNextPos <> 0 Then
                    strTemp = Trim(Mid(strHeaderItem, intPos, intNextPos - intPos))
                Else
                    strTemp = Trim(Mid(strHeaderItem, intPos))
                    boolDone = True
                End If

                ' Segments without the remote domain are skipped but still pass through the
                ' duplicate step below.
                If InStr(1, LCase(strTemp), "@" & LCase(strRemoteDomain)) = 0 Then GoTo 2
                If intNumRead2 > UBound(strRemoteUsers) Then Exit While

                strTemp = Left(strTemp, InStr(1, LCase(strTemp), "@" & LCase(strRemoteDomain)))
                strTemp += strLocalDomain
                If strHold.ValidateEmailaddress(strTemp, True) = False Then
                    strRemoteUsers(intNumRead2) = LCase(strHold.FixEmailAddress(strTemp))
                    If strHold.ValidateEmailaddress(strRemoteUsers(intNumRead2), True) = False Then
                        strRemoteUsers(intNumRead2) = ""
                    Else
                        intNumRead2 += 1
                        CommaRead = True
                    End If
                Else
                    strRemoteUsers(intNumRead2) = strTemp
                    intNumRead2 += 1
                    CommaRead = True
                End If
2:
                ' Drops the count by one so the entry just stored is not scanned by findDuplicates
                ' and survives; the count is restored afterwards.
                intNumRead = intNumRead2 - 1
                findDuplicates(strRemoteUsers, strTemp, intNumRead)
                intNumRead2 = intNumRead + 1
                intPos = intNextPos + 1
            End While
            intNumRead = intNumRead2
        End If
3:
    End Function

    ''' <summary>
    ''' Reads every "&lt;...&gt;" pair in strHeaderItem, keeps the contents that contain "@" plus
    ''' the remote domain, and rewrites them to the local domain at the end of the shared array. It
    ''' returns True if at least one was stored.
    ''' </summary>
    Private Function WicketRead(ByRef strRemoteDomain As String, ByVal strLocalDomain As String, ByVal strHeaderItem As String, ByRef strRemoteUsers() As String, Optional ByRef intNumRead As Integer = 0) As Boolean
        Dim strHold As strfmt.strings
        Dim intEnd As Integer
        Dim strTemp As String
        Dim intStart As Integer = 1
        Dim intNumRead2 As Integer = intNumRead
        Dim boolFound As Boolean

        If VerifyPassword() = True Then
            strHold = New strfmt.strings

            While intStart > 0 And strRemoteDomain <> ""
                intStart = InStr(intStart, strHeaderItem, "<")
                If intStart = 0 Then GoTo 2
                intStart = intStart + 1
                intEnd = InStr(intStart, strHeaderItem, ">")
                ' An unclosed "<" ends the scan and makes the result False even if earlier pairs
                ' were stored.
                If intEnd = 0 Then
                    boolFound = False
                    GoTo 2
                End If

                strTemp = Trim(Mid(strHeaderItem, intStart, intEnd - intStart))
                ' A bracket without the remote domain is skipped, but the duplicate step still
                ' runs before moving on.
                If InStr(1, LCase(strTemp), "@" & LCase(strRemoteDomain)) = 0 Then GoTo 4
                If intNumRead2 > UBound(strRemoteUsers) Then GoTo 2
                strTemp = Left(strTemp, InStr(1, LCase(strTemp), "@" & LCase(strRemoteDomain)))
                strTemp += strLocalDomain
                If strHold.ValidateEmailaddress(strTemp, True) = False Then
                    strRemoteUsers(intNumRead2) = LCase(strHold.FixEmailAddress(strTemp))
                    If strHold.ValidateEmailaddress(strRemoteUsers(intNumRead2), True) = False Then
                        strRemoteUsers(intNumRead2) = ""
                    Else
                        boolFound = True
                        intNumRead2 += 1
                    End If
                Else
                    strRemoteUsers(intNumRead2) = strTemp
                    intNumRead2 += 1
                    boolFound = True
                End If
4:
                intNumRead = intNumRead2 - 1
                findDuplicates(strRemoteUsers, strTemp, intNumRead)
                intNumRead2 = intNumRead + 1
                ' The next search for "<" resumes from intStart, just past the previous "<", so
                ' each bracket pair is read once.
                intEnd = intStart
            End While
2:
            intNumRead = intNumRead2

        End If
        Return boolFound
    End Function
    ''' <summary>
    ''' Collects the contents of every "&lt;...&gt;" pair into strAddresses without any domain
    ''' filtering or rewriting. It accepts each one as is or after FixEmailAddress and lowercasing,
    ''' and leaves a blank slot when neither passes validation.
    ''' </summary>
    Public Function WicketRead(ByVal strHeaderItem As String, ByRef strAddresses() As String, Optional ByRef intNumRead As Integer = 0) As Boolean
        Dim strHold As strfmt.strings
        Dim intEnd As Integer
        Dim strTemp As String
        Dim intStart As Integer = 1
        Dim intNumRead2 As Integer = intNumRead
        Dim boolFound As Boolean

        If VerifyPassword() = True Then
            strHold = New strfmt.strings

            While intStart > 0
                intStart = InStr(intStart, strHeaderItem, "<")
                If intStart = 0 Then GoTo 2
                intStart = intStart + 1
                intEnd = InStr(intStart, strHeaderItem, ">")
                If intEnd = 0 Then
                    boolFound = False
                    GoTo 2
                End If

                strTemp = Trim(Mid(strHeaderItem, intStart, intEnd - intStart))

                ' The duplicate passes here cover only the first intNumRead entries, the count on
                ' entry minus any removals, and not the addresses stored during this call.
                findDuplicates(strAddresses, strTemp, intNumRead)

                If intNumRead2 > UBound(strAddresses) Then GoTo 2
                If strHold.ValidateEmailaddress(strTemp, True) = False Then
                    strAddresses(intNumRead2) = LCase(strHold.FixEmailAddress(strTemp))
                    If strHold.ValidateEmailaddress(strAddresses(intNumRead2), True) = False Then
                        strAddresses(intNumRead2) = ""
                    Else
                        boolFound = True
                        intNumRead2 += 1
                    End If
                Else
                    strAddresses(intNumRead2) = strTemp
                    intNumRead2 += 1
                    boolFound = True
                End If

                findDuplicates(strAddresses, strTemp, intNumRead)
                intEnd = intStart
            End While
2:
            ' The caller's count is replaced by the number of slots filled in this call, starting
            ' from the count on entry.
            intNumRead = intNumRead2

        End If
        Return boolFound
    End Function


End Class
End Namespace
