' Splits a raw mail message into its header lines, files each line by field name into the Header
' structure, and can rebuild header text or pull e-mail addresses back out of it. Disassemble is
' the parsing entry point. It cuts the header block at the first blank line, rejoins wrapped
' lines, hands them to Enumerate, then scans the body for Content-Type lines through
' DisassembleMessage. Fields keep the whole line, name included, until RemoveEntryName or
' RemoveAllEntryNames strips the "Name: " prefix. Assemble writes the stored strings back
' unchanged, so it needs the names still in place. Every public method except RemoveEntryName
' first calls VerifyPassword, so strClassPassword must be set before any of them is used.
Imports System.String
Imports Priritia.Strings
Imports System.IO
Imports System.ApplicationException

Namespace Priritia.Messaging

    Public Class HeaderReader
        ''' <summary>
        ''' Used as the source of the error raised by VerifyPassword.
        ''' </summary>
        Dim strAppName As String = "Header Reader"
        ''' <summary>
        ''' Caller-set value that VerifyPassword compares against strRealPassword; until it matches,
        ''' every gated method raises error 9999 instead of doing its work.
        ''' </summary>
        Public strClassPassword As String = ""

        ''' <summary>
        ''' Fixed value the caller's strClassPassword must equal exactly; the comparison is a plain
        ''' string equality, so case and the dashes both matter.
        ''' </summary>
        Private strRealPassword As String = "--GALROZA--"


        ''' <summary>
        ''' Gate run at the top of most methods. On a mismatch the raised error ends the call, so
        ''' the gated methods only continue past their If when the value matches.
        ''' </summary>
        Private Function VerifyPassword() As Boolean
            If strClassPassword = strRealPassword Then
                Return True
            Else
                ' Raises error number 9999 with strAppName as its source, which surfaces to a .NET
                ' caller as an exception.
                Err.Raise(9999, strAppName, "Invalid License Code")
                Return False
            End If
        End Function




        Public Structure Header
            ''' <summary>
            ''' Set by Disassemble from GrabHeader, so it holds the raw text up to the first blank
            ''' line rather than the rejoined lines; Assemble never writes it back.
            ''' </summary>
            Dim strFullHeader As String  'Contains the entire message header

            Dim strFiltered As String


            ''' <summary>
            ''' Every header line whose name matched no Case in Enumerate, including lines with no
            ''' colon at all, kept in message order.
            ''' </summary>
            Dim strUnknown() As String 'Can't find this entry

            ''' <summary>
            ''' One element per "Received:" line in message order; Assemble and ReadHeaderTo walk it
            ''' in that order.
            ''' </summary>
            Dim strReceived() As String
            Dim strDate As String
            Dim strTo As String
            Dim strCc As String
            Dim strFrom As String
            Dim strReturnPath As String
            Dim strEnvelopeTo As String
            Dim strXEnvelopeTo As String
            Dim strContentType As String
            ''' <summary>
            ''' Filled only from the message body by EnumerateMessage, never from the header block,
            ''' and neither Assemble nor RemoveAllEntryNames touches it.
            ''' </summary>
            Dim strContentTypeMessage() As String
            Dim strSubject As String
            Dim strReplyTo As String
            Dim strReplyBy As String
            Dim strDeliveredTo As String
            Dim strXMimeOLE As String
            Dim strContentClass As String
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
            Dim strPriority As String
            Dim strXPriority As String
            Dim strXMessageFlag As String
            Dim strXMessageInfo As String
            Dim strXMSMailPriority As String
            Dim strXMailer As String
            Dim strXRcptTO As String
            Dim strContentTransferEncoding
            Dim strXDecludeSender As String
            Dim strXNote As String
            Dim strXDSNContext As String
            Dim strExpiryDate As String
            Dim strDispositionNotificationTo As String
            Dim strXUnsent As String
            Dim strOriginalRecipient As String
            Dim strUserAgent As String
            Dim strContentDisposition As String
            Dim strReferences As String
            Dim strInReplyTo As String
            Dim strXScannedBy As String
            Dim strXAcceptLanguage As String
            Dim strXIdentityKey As String
            Dim strXEncodingVersion As String
            Dim strXFind As String
            Dim strFCC As String
            Dim strSender As String
            Dim strDomainKeySignature As String
            Dim strXOriginator As String
            Dim strXOriginatingIP As String
            Dim strXOriginatingEmail As String
            Dim strXSender As String
            Dim strXIP As String
            Dim strXApparentlyFrom As String
            Dim strXAntivirus As String
            Dim strXAntivirusStatus As String
            Dim strXWebmailTime As String
            Dim strSensitivity As String
            Dim strErrorsTo As String
            Dim strXAuthenticationWarning As String
            Dim strXAntiAbuse As String
            Dim strListUnsubscribe As String
        End Structure

        ''' <summary>
        ''' Makes TargetHeader an independent copy of SourceHeader. The structure assignment alone
        ''' would leave both headers pointing at the same three arrays, so each array is then
        ''' rebuilt and its elements are copied. Strings need no copying because they are immutable.
        ''' </summary>
        Public Function Copy(ByVal SourceHeader As Header, ByRef TargetHeader As Header) As Boolean
            If VerifyPassword() Then
                ' Copies every scalar field at once; after this line the array fields still refer
                ' to the source's arrays, which the next blocks replace.
                TargetHeader = SourceHeader
                ' ReDim makes a fresh array of the same length, with upper bound Length - 1,
                ' before Array.Copy fills it, so later growth of either header's array cannot show
                ' up in the other.
                If Not SourceHeader.strReceived Is Nothing Then
                    ReDim TargetHeader.strReceived(SourceHeader.strReceived.Length - 1)
                    Array.Copy(SourceHeader.strReceived, TargetHeader.strReceived, SourceHeader.strReceived.Length)
                Else
                    TargetHeader.strReceived = Nothing
                End If

                If Not SourceHeader.strContentTypeMessage Is Nothing Then
                    ReDim TargetHeader.strContentTypeMessage(SourceHeader.strContentTypeMessage.Length - 1)
                    Array.Copy(SourceHeader.strContentTypeMessage, TargetHeader.strContentTypeMessage, SourceHeader.strContentTypeMessage.Length)
                Else
                    TargetHeader.strContentTypeMessage = Nothing
                End If

                If Not SourceHeader.strUnknown Is Nothing Then
                    ReDim TargetHeader.strUnknown(SourceHeader.strUnknown.Length - 1)
                    Array.Copy(SourceHeader.strUnknown, TargetHeader.strUnknown, SourceHeader.strUnknown.Length)
                Else
                    TargetHeader.strUnknown = Nothing
                End If
                Return True
            End If
        End Function

        ''' <summary>
        ''' Resets every field of the caller's Header to its default value, Nothing for strings and
        ''' arrays. Assigning Nothing to a structure in VB gives its default instance, so the New on
        ''' the line before has no lasting effect. Call this before reusing a Header with
        ''' Disassemble, which appends to the arrays instead of replacing them.
        ''' </summary>
        Public Function ClearHeader(ByRef Header As Header) As Boolean
            If VerifyPassword() Then
                Try
                    Header = New Header()
                    Header = Nothing
                    Return True
                Catch Exception As Exception
                    Return False
                End Try
            End If
        End Function


        ''' <summary>
        ''' Replaces each stored line with its value by cutting off the text up to the first ": ".
        ''' For example, "Subject: Re: hello" becomes "Re: hello". Running it a second time would
        ''' cut again and give "hello", so it must be applied only once. After it runs, Assemble
        ''' would emit lines without names.
        ''' </summary>
        Public Function RemoveAllEntryNames(ByRef Header As Header) As Boolean
            Dim x As Integer
            If VerifyPassword() Then

                ' Received and unknown lines are stripped element by element; strFullHeader and
                ' strContentTypeMessage are left untouched.
                If Not Header.strReceived Is Nothing Then
                    For x = 0 To Header.strReceived.Length - 1
                        Header.strReceived(x) = RemoveEntryName(Header.strReceived(x))
                    Next
                End If

                ' Fields that held Nothing or "" come back as Nothing, because RemoveEntryName
                ' returns no value for those inputs.
                Header.strFrom = RemoveEntryName(Header.strFrom)
                Header.strTo = RemoveEntryName(Header.strTo)
                Header.strSubject = RemoveEntryName(Header.strSubject)
                Header.strDate = RemoveEntryName(Header.strDate)
                Header.strMIMEVersion = RemoveEntryName(Header.strMIMEVersion)
                Header.strContentType = RemoveEntryName(Header.strContentType)
                Header.strPriority = RemoveEntryName(Header.strPriority)
                Header.strXPriority = RemoveEntryName(Header.strXPriority)
                Header.strXMSMailPriority = RemoveEntryName(Header.strXMSMailPriority)
                Header.strMessageID = RemoveEntryName(Header.strMessageID)
                Header.strCc = RemoveEntryName(Header.strCc)
                Header.strContentClass = RemoveEntryName(Header.strContentClass)
                Header.strContentTransferEncoding = RemoveEntryName(Header.strContentTransferEncoding)
                Header.strDeliveredTo = RemoveEntryName(Header.strDeliveredTo)
                Header.strEnvelopeTo = RemoveEntryName(Header.strEnvelopeTo)
                Header.strXEnvelopeTo = RemoveEntryName(Header.strXEnvelopeTo)
                Header.strImportance = RemoveEntryName(Header.strImportance)
                Header.strReplyTo = RemoveEntryName(Header.strReplyTo)
                Header.strReturnPath = RemoveEntryName(Header.strReturnPath)
                Header.strFiltered = RemoveEntryName(Header.strFiltered)
                Header.strStatus = RemoveEntryName(Header.strStatus)
                Header.strThreadIndex = RemoveEntryName(Header.strThreadIndex)
                Header.strThreadTopic = RemoveEntryName(Header.strThreadTopic)
                Header.strXDecludeSender = RemoveEntryName(Header.strXDecludeSender)
                Header.strXLoopDetect = RemoveEntryName(Header.strXLoopDetect)
                Header.strXMailer = RemoveEntryName(Header.strXMailer)
                Header.strXMessageFlag = RemoveEntryName(Header.strXMessageFlag)
                Header.strXMessageInfo = RemoveEntryName(Header.strXMessageInfo)
                Header.strXMimeOLE = RemoveEntryName(Header.strXMimeOLE)
                Header.strXMSHasAttach = RemoveEntryName(Header.strXMSHasAttach)
                Header.strXMSTNEFCorrelator = RemoveEntryName(Header.strXMSTNEFCorrelator)
                Header.strXNote = RemoveEntryName(Header.strXNote)
                Header.strXOrginalArrivalTime = RemoveEntryName(Header.strXOrginalArrivalTime)
                Header.strXRcptTO = RemoveEntryName(Header.strXRcptTO)
                Header.strXUidl = RemoveEntryName(Header.strXUidl)
                Header.strXDSNContext = RemoveEntryName(Header.strXDSNContext)
                Header.strReplyBy = RemoveEntryName(Header.strReplyBy)
                Header.strExpiryDate = RemoveEntryName(Header.strExpiryDate)
                Header.strDispositionNotificationTo = RemoveEntryName(Header.strDispositionNotificationTo)
                Header.strXUnsent = RemoveEntryName(Header.strXUnsent)
                Header.strOriginalRecipient = RemoveEntryName(Header.strOriginalRecipient)
                Header.strUserAgent = RemoveEntryName(Header.strUserAgent)
                Header.strContentDisposition = RemoveEntryName(Header.strContentDisposition)
                Header.strInReplyTo = RemoveEntryName(Header.strInReplyTo)
                Header.strXScannedBy = RemoveEntryName(Header.strXScannedBy)
                Header.strXAcceptLanguage = RemoveEntryName(Header.strXAcceptLanguage)
                Header.strXIdentityKey = RemoveEntryName(Header.strXIdentityKey)
                Header.strXEncodingVersion = RemoveEntryName(Header.strXEncodingVersion)
                Header.strXFind = RemoveEntryName(Header.strXFind)
                Header.strFCC = RemoveEntryName(Header.strFCC)
                Header.strSender = RemoveEntryName(Header.strSender)
                Header.strDomainKeySignature = RemoveEntryName(Header.strDomainKeySignature)
                Header.strXOriginator = RemoveEntryName(Header.strXOriginator)
                Header.strXOriginatingIP = RemoveEntryName(Header.strXOriginatingIP)
                Header.strXOriginatingEmail = RemoveEntryName(Header.strXOriginatingEmail)
                Header.strXSender = RemoveEntryName(Header.strXSender)
                Header.strXIP = RemoveEntryName(Header.strXIP)
                Header.strReferences = RemoveEntryName(Header.strReferences)
                Header.strXApparentlyFrom = RemoveEntryName(Header.strXApparentlyFrom)
                Header.strXAntivirus = RemoveEntryName(Header.strXAntivirus)
                Header.strXAntivirusStatus = RemoveEntryName(Header.strXAntivirusStatus)
                Header.strXWebmailTime = RemoveEntryName(Header.strXWebmailTime)
                Header.strSensitivity = RemoveEntryName(Header.strSensitivity)
                Header.strErrorsTo = RemoveEntryName(Header.strErrorsTo)
                Header.strXAuthenticationWarning = RemoveEntryName(Header.strXAuthenticationWarning)
                Header.strXAntiAbuse = RemoveEntryName(Header.strXAntiAbuse)
                Header.strListUnsubscribe = RemoveEntryName(Header.strListUnsubscribe)


                ' Unknown lines without ": " pass through unchanged, since RemoveEntryName returns
                ' its input when it finds no separator.
                If Not Header.strUnknown Is Nothing Then
                    For x = 0 To Header.strUnknown.Length - 1
                        Header.strUnknown(x) = RemoveEntryName(Header.strUnknown(x))
                    Next
                End If


            End If
        End Function

        Public Function RemoveEntryName(ByVal strEntry As String) As String
            ' Neither the Nothing branch nor the empty branch executes a Return, so for both
            ' inputs the function yields its default result, Nothing; assigning "" to the
            ' parameter does not change that.
            If strEntry Is Nothing Then
                strEntry = ""
            ElseIf strEntry = "" Then
            ElseIf InStr(strEntry, ": ", vbTextCompare) <= 0 Then
                Return strEntry
            Else
                ' The + 2 skips both the colon and the single space. Any further spaces before the
                ' value are kept.
                Return Mid(strEntry, InStr(strEntry, ": ", vbTextCompare) + 2)
            End If
        End Function


        ''' <summary>
        ''' Returns the header text up to and including the carriage return that starts the first
        ''' CRLF CRLF pair. For "A: 1" CRLF CRLF "body", InStr finds 5, so the result is "A: 1"
        ''' followed by one CR. With no blank line, InStr gives 0 and Mid returns an empty string.
        ''' </summary>
        Public Function GrabHeader(ByVal strMessage As String) As String
            If VerifyPassword() Then
                GrabHeader = Mid$(strMessage, 1, InStr(1, strMessage, vbCrLf & vbCrLf))
                ' vbNullString compares equal to "" in VB, so a message without a blank line is
                ' treated as all header and returned whole.
                If GrabHeader = vbNullString Then GrabHeader = strMessage
            End If
        End Function

        ''' <summary>
        ''' Returns everything after the first CRLF CRLF pair, or Nothing when the message is
        ''' Nothing or has no such pair. Using the example "A: 1" CRLF CRLF "body", the pair starts
        ''' at 5 and the body starts at 5 + 4 = 9, giving "body".
        ''' </summary>
        Public Function GrabMessageBody(ByVal strMessage As String) As String

            If VerifyPassword() Then

                If strMessage Is Nothing Then
                    Return Nothing
                End If

                ' InStr returns 0 when the separator is absent; returning here avoids a Mid from
                ' position 4 that would hand back part of the header.
                If InStr(strMessage, vbCrLf & vbCrLf, vbTextCompare) < 1 Then
                    Return Nothing
                End If

                ' Len of the two-CRLF separator is 4, so the result starts just past the blank
                ' line.
                Return Mid(strMessage, InStr(1, strMessage, vbCrLf & vbCrLf) + Len(vbCrLf & vbCrLf))
            End If
        End Function



        ''' <summary>
        ''' Appends the trimmed entry and a CRLF to the accumulated text, or returns the text
        ''' unchanged when the entry is Nothing or only whitespace, so empty fields produce no blank
        ''' lines.
        ''' </summary>
        Private Function AssembleAddEntry(ByVal strAssemble As String, ByVal strEntry As String) As String
            If VerifyPassword() Then
                ' On the first call strAssemble is Nothing; VB's & operator treats that as "", so
                ' the first line needs no special case.
                If Not strEntry Is Nothing Then
                    If strEntry.Trim <> "" Then
                        AssembleAddEntry = strAssemble & strEntry.Trim & vbCrLf
                    Else
                        AssembleAddEntry = strAssemble
                    End If
                Else
                    AssembleAddEntry = strAssemble
                End If
            End If
        End Function

        ''' <summary>
        ''' Rebuilds header text from the stored lines in a fixed order: Received lines first, then
        ''' the named fields in the order below, then unknown lines. The result ends with CRLF CRLF,
        ''' ready to have a body appended. The stored strings are written as-is, so they must still
        ''' carry their "Name: " prefixes. strFullHeader and strContentTypeMessage are not included.
        ''' </summary>
        Public Function Assemble(ByVal Header As Header) As String
            Dim x As Integer
            If VerifyPassword() Then
                ' Assemble starts as Nothing and is threaded through every AssembleAddEntry call,
                ' each returning the text so far plus at most one line.
                If Not Header.strReceived Is Nothing Then
                    For x = 0 To Header.strReceived.Length - 1
                        Assemble = AssembleAddEntry(Assemble, Header.strReceived(x))
                    Next
                End If

                ' The field order here decides the output line order and is independent of the
                ' order in the parsed message.
                Assemble = AssembleAddEntry(Assemble, Header.strFrom)
                Assemble = AssembleAddEntry(Assemble, Header.strTo)
                Assemble = AssembleAddEntry(Assemble, Header.strSubject)
                Assemble = AssembleAddEntry(Assemble, Header.strDate)
                Assemble = AssembleAddEntry(Assemble, Header.strMIMEVersion)
                Assemble = AssembleAddEntry(Assemble, Header.strContentType)
                Assemble = AssembleAddEntry(Assemble, Header.strPriority)
                Assemble = AssembleAddEntry(Assemble, Header.strXPriority)
                Assemble = AssembleAddEntry(Assemble, Header.strXMSMailPriority)
                Assemble = AssembleAddEntry(Assemble, Header.strMessageID)
                Assemble = AssembleAddEntry(Assemble, Header.strCc)
                Assemble = AssembleAddEntry(Assemble, Header.strContentClass)
                Assemble = AssembleAddEntry(Assemble, Header.strContentTransferEncoding)
                Assemble = AssembleAddEntry(Assemble, Header.strDeliveredTo)
                Assemble = AssembleAddEntry(Assemble, Header.strEnvelopeTo)
                Assemble = AssembleAddEntry(Assemble, Header.strXEnvelopeTo)
                Assemble = AssembleAddEntry(Assemble, Header.strImportance)
                Assemble = AssembleAddEntry(Assemble, Header.strReplyTo)
                Assemble = AssembleAddEntry(Assemble, Header.strReturnPath)
                Assemble = AssembleAddEntry(Assemble, Header.strFiltered)
                Assemble = AssembleAddEntry(Assemble, Header.strStatus)
                Assemble = AssembleAddEntry(Assemble, Header.strThreadIndex)
                Assemble = AssembleAddEntry(Assemble, Header.strThreadTopic)
                Assemble = AssembleAddEntry(Assemble, Header.strXDecludeSender)
                Assemble = AssembleAddEntry(Assemble, Header.strXLoopDetect)
                Assemble = AssembleAddEntry(Assemble, Header.strXMailer)
                Assemble = AssembleAddEntry(Assemble, Header.strXMessageFlag)
                Assemble = AssembleAddEntry(Assemble, Header.strXMessageInfo)
                Assemble = AssembleAddEntry(Assemble, Header.strXMimeOLE)
                Assemble = AssembleAddEntry(Assemble, Header.strXMSHasAttach)
                Assemble = AssembleAddEntry(Assemble, Header.strXMSTNEFCorrelator)
                Assemble = AssembleAddEntry(Assemble, Header.strXNote)
                Assemble = AssembleAddEntry(Assemble, Header.strXOrginalArrivalTime)
                Assemble = AssembleAddEntry(Assemble, Header.strXRcptTO)
                Assemble = AssembleAddEntry(Assemble, Header.strXUidl)
                Assemble = AssembleAddEntry(Assemble, Header.strXDSNContext)
                Assemble = AssembleAddEntry(Assemble, Header.strReplyBy)
                Assemble = AssembleAddEntry(Assemble, Header.strExpiryDate)
                Assemble = AssembleAddEntry(Assemble, Header.strDispositionNotificationTo)
                Assemble = AssembleAddEntry(Assemble, Header.strXUnsent)
                Assemble = AssembleAddEntry(Assemble, Header.strOriginalRecipient)
                Assemble = AssembleAddEntry(Assemble, Header.strUserAgent)
                Assemble = AssembleAddEntry(Assemble, Header.strContentDisposition)
                Assemble = AssembleAddEntry(Assemble, Header.strReferences)
                Assemble = AssembleAddEntry(Assemble, Header.strInReplyTo)
                Assemble = AssembleAddEntry(Assemble, Header.strXScannedBy)
                Assemble = AssembleAddEntry(Assemble, Header.strXAcceptLanguage)
                Assemble = AssembleAddEntry(Assemble, Header.strXIdentityKey)
                Assemble = AssembleAddEntry(Assemble, Header.strXEncodingVersion)
                Assemble = AssembleAddEntry(Assemble, Header.strXFind)
                Assemble = AssembleAddEntry(Assemble, Header.strFCC)
                Assemble = AssembleAddEntry(Assemble, Header.strSender)
                Assemble = AssembleAddEntry(Assemble, Header.strDomainKeySignature)
                Assemble = AssembleAddEntry(Assemble, Header.strXOriginator)
                Assemble = AssembleAddEntry(Assemble, Header.strXOriginatingIP)
                Assemble = AssembleAddEntry(Assemble, Header.strXOriginatingEmail)
                Assemble = AssembleAddEntry(Assemble, Header.strXSender)
                Assemble = AssembleAddEntry(Assemble, Header.strXIP)
                Assemble = AssembleAddEntry(Assemble, Header.strXApparentlyFrom)
                Assemble = AssembleAddEntry(Assemble, Header.strXAntivirus)
                Assemble = AssembleAddEntry(Assemble, Header.strXAntivirusStatus)
                Assemble = AssembleAddEntry(Assemble, Header.strXWebmailTime)
                Assemble = AssembleAddEntry(Assemble, Header.strSensitivity)
                Assemble = AssembleAddEntry(Assemble, Header.strErrorsTo)
                Assemble = AssembleAddEntry(Assemble, Header.strXAuthenticationWarning)
                Assemble = AssembleAddEntry(Assemble, Header.strXAntiAbuse)
                Assemble = AssembleAddEntry(Assemble, Header.strListUnsubscribe)

                ' An unknown line is kept as-is only when it has a colon before its first space,
                ' which looks like "Name: value". Otherwise it is prefixed with "Unknown: " so the
                ' output line still has a name.
                If Not Header.strUnknown Is Nothing Then
                    For x = 0 To Header.strUnknown.Length - 1
                        ' Example: "X-Foo: bar" has ":" at 6 and a space at 7, so it is kept.
                        ' "hello world" has no colon (0), so it is prefixed. "X:bar" has no space,
                        ' so InStr for " " is 0, 2 < 0 fails, and it is prefixed too.
                        If InStr(Header.strUnknown(x), ":") > 0 And InStr(Header.strUnknown(x), ":") < InStr(Header.strUnknown(x), " ") Then
                            Assemble = AssembleAddEntry(Assemble, Header.strUnknown(x))
                        Else
                            Assemble = AssembleAddEntry(Assemble, "Unknown: " & Header.strUnknown(x))
                        End If
                    Next
                End If

                ' Trim strips the trailing CRLF of the last line before exactly one blank line is
                ' added. An all-empty header leaves Assemble as Nothing and skips this line.
                If Assemble <> vbNullString Then Assemble = Assemble.Trim & vbCrLf & vbCrLf

                Return Assemble
            End If
        End Function


        ''' <summary>
        ''' Scans the message body, not the header, for Content-Type lines. It joins at most one
        ''' tab-indented line onto the line above it, then passes all body lines to
        ''' EnumerateMessage. Results go only to Header.strContentTypeMessage.
        ''' </summary>
        Private Function DisassembleMessage(ByRef Header As Header, ByVal strMessage As String)
            If VerifyPassword() Then
                ' Reuses the parameter for the body; GrabMessageBody gives Nothing when there is
                ' no blank line, and Nothing = "" is True, so nothing more happens.
                strMessage = GrabMessageBody(strMessage)
                If Not strMessage = "" Then
                    Dim strMessageLines() As String
                    Dim x As Integer
                    Dim y As Integer
                    ' Splitting on LF alone leaves a trailing CR on each line; EnumerateMessage
                    ' trims when it stores a line.
                    strMessageLines = (strMessage.Split(ControlChars.Lf))
                    If strMessageLines Is Nothing Then
                        Return Nothing
                    End If
                    ' A body that begins with a blank line, such as a second blank line after the
                    ' header, is not scanned at all.
                    If Microsoft.VisualBasic.Trim(strMessageLines(0)).Length = 0 Then
                        Return Nothing
                    End If
                    y = 0 'counts the number of words we have moved up
                    Dim intTabPos As Integer
                    For x = 0 To strMessageLines.GetLength(0) - 1
                        intTabPos = InStr(strMessageLines(x), vbTab)
                        If intTabPos > 0 And Not x = 0 And Not strMessageLines(x) = vbNullString Then
                            y = y + 1
                            ' The previous line still ends in CR, so the joined text holds CR then
                            ' the tab-indented continuation, with nothing trimmed.
                            strMessageLines(x - 1) = strMessageLines(x - 1) & strMessageLines(x)
                            strMessageLines(x) = ""
                            'we need to remove the x index and move all indexes past x up 1
                            Dim strPartA() As String
                            Dim strPartB() As String
                            ' Deletes element x by copying the x elements before it (PartA) and
                            ' the Length - x - 1 elements after it (PartB) into an array one
                            ' shorter. With 5 lines and x = 2, PartA holds indexes 0 and 1, PartB
                            ' holds 3 and 4, and the result has 4 lines.
                            ReDim strPartA(x - 1)
                            ReDim strPartB(strMessageLines.GetLength(0) - (x + 2))

                            Array.Copy(strMessageLines, 0, strPartA, 0, x)
                            Array.Copy(strMessageLines, x + 1, strPartB, 0, strMessageLines.GetLength(0) - (x + 1))
                            ' Shrinks the array by one without Preserve; PartA and PartB already
                            ' hold every element that is kept.
                            ReDim strMessageLines(strMessageLines.Length - 2)
                            Array.Copy(strPartA, strMessageLines, strPartA.Length)
                            Array.Copy(strPartB, 0, strMessageLines, strPartA.Length, strPartB.Length)
                            'we should be done now
                            Exit For
                        End If
                    Next
                    ' Receives the shortened array, so the merged line is seen as a single
                    ' Content-Type entry.
                    EnumerateMessage(strMessageLines, Header)
                End If
            End If
        End Function
        ''' <summary>
        ''' Collects body lines whose text up to the first colon is exactly "Content-Type:",
        ''' appending each trimmed line to Header.strContentTypeMessage. Unlike Enumerate, the match
        ''' is case-sensitive and untrimmed, so "content-type:" or an indented line is skipped.
        ''' </summary>
        Private Function EnumerateMessage(ByVal strHeader() As String, ByRef Header As Header) As Boolean
            Dim x As Integer
            If VerifyPassword() Then
                For x = 0 To strHeader.Length - 1
                    Dim strShortHeader As String
                    ' For a line with no colon, InStr is 0 and Mid with length 0 gives "", which
                    ' matches no Case.
                    strShortHeader = Mid(strHeader(x), 1, (InStr(strHeader(x), ":", vbTextCompare)))
                    ' Every other line, body text included, is deliberately ignored by the empty
                    ' Case Else.
                    Select Case strShortHeader
                        Case "Content-Type:"
                            If Header.strContentTypeMessage Is Nothing Then
                                ReDim Header.strContentTypeMessage(0)
                            Else
                                ' ReDim Preserve to the current Length adds exactly one slot,
                                ' which the next line fills at index Length - 1.
                                ReDim Preserve Header.strContentTypeMessage(Header.strContentTypeMessage.Length)
                            End If
                            Header.strContentTypeMessage(Header.strContentTypeMessage.Length - 1) = strHeader(x).Trim
                        Case Else

                            'Unknown header type
                    End Select
                Next
                Return True
            End If
        End Function

        ''' <summary>
        ''' Parses strMessage into Header. It stores the raw header block, takes the lines before
        ''' the first blank line, rejoins wrapped lines, files each line with Enumerate, and finally
        ''' scans the body with DisassembleMessage. The arrays in Header are appended to, so pass a
        ''' cleared Header to avoid mixing in a previous message. strMessage must not be Nothing,
        ''' because Split is called on it directly.
        ''' </summary>
        Public Function Disassemble(ByRef Header As Header, ByVal strMessage As String) As Boolean
            Dim bolContinue As Boolean
            Dim intLinesRemoved As Integer
            Dim strDisassemble() As String
            If VerifyPassword() Then
                ' Kept only for reference; the parsing below works from a fresh split of the full
                ' message, not from this text.
                Header.strFullHeader = GrabHeader(strMessage)


                'Break header up into each line item


                Dim strMessageLines() As String
                ' Splitting on LF leaves CR at the end of each line, so the blank separator line
                ' becomes a one-character string holding just CR, which the loop below looks for.
                strMessageLines = (strMessage.Split(ControlChars.Lf))
                Dim bolEnd As Boolean
                Dim i As Integer
                Dim objFunctions As Strings.Functions
                If strMessageLines Is Nothing Then
                    Return Nothing
                Else
                    bolEnd = False
                    ' Finds the first line whose first character is CR (code 13), which is the
                    ' blank line ending the header, and keeps only the lines before it.
                    For i = 0 To strMessageLines.GetLength(0) - 1
                        If strMessageLines(i).Length > 0 Then
                            ' Asc reads only the first character of the string Mid returns, so
                            ' this tests whether the line starts with CR.
                            If Asc(Mid(strMessageLines(i), 1)) = 13 Then
                                ' If the very first line is blank (i = 0), ReDim to -1 creates an
                                ' empty array and no header lines are processed.
                                ReDim strDisassemble(i - 1)
                                Array.Copy(strMessageLines, 0, strDisassemble, 0, i)
                                bolEnd = True
                                Exit For
                            End If
                        End If
                    Next
                    ' With no blank line, the whole message is treated as header lines.
                    If Not bolEnd Then
                        strDisassemble = strMessageLines
                    End If

                    If strDisassemble Is Nothing Then
                        Return Nothing
                    End If
                    intLinesRemoved = 0
                    bolContinue = True
                    ' Repeats full passes over the lines, restarting after each merge because a
                    ' merge shortens the array under the For loop. It ends when a pass makes no
                    ' merge, so n wrapped lines cost n + 1 passes.
                    While bolContinue

                        bolContinue = False
                        For i = 0 To strDisassemble.GetLength(0) - 1

                            Dim strPartA() As String
                            Dim strPartB() As String
                            Dim strLine() As String
                            strLine = Nothing
                            ' Splits the trimmed line on every colon; only strLine(0), the name,
                            ' and the count of parts are used below.
                            strLine = strDisassemble(i).Trim.Split(":")
                            objFunctions = New Strings.Functions
                            ' When a colon is followed directly by something other than a space,
                            ' and KeepNum of that character is empty, a space is inserted. This
                            ' turns "Subject:hi" into "Subject: hi" so the ": " tests here and in
                            ' RemoveEntryName find it. The KeepNum test skips cases such as times
                            ' like "10:30". The rebuilt line is also trimmed.
                            If strLine.Length > 1 And objFunctions.KeepNum(Mid(strDisassemble(i).Trim, Len(strLine(0)) + 2, 1)) = "" And Not (Mid$(strDisassemble(i).Trim, Len(strLine(0)) + 2, 1) = " ") Then
                                strDisassemble(i) = strLine(0) + ": " + Mid$(strDisassemble(i).Trim, (Len(strLine(0)) + 2))
                            End If
                            ' A trimmed line ending in ":" is never merged, so a name with an
                            ' empty value stays on its own line.
                            If Not (Microsoft.VisualBasic.Right(strDisassemble(i).Trim, 1) = ":") Then 'the last char in the line is not ":"

                                ' A line counts as a continuation of the previous one when it has
                                ' no ": " anywhere, is not the first line and is not empty. The
                                ' test is on content, not leading whitespace, so a wrapped line
                                ' that itself contains ": " stays separate and later lands in
                                ' strUnknown.
                                If InStr(strDisassemble(i), ": ") < 1 And Not i = 0 And Not strDisassemble(i) = vbNullString Then 'haven't found an entry header
                                    bolContinue = True
                                    intLinesRemoved = intLinesRemoved + 1

                                    ' Both parts are trimmed, so the CR is dropped and rejoined
                                    ' with CRLF plus one tab, keeping the wrapped form inside a
                                    ' single element.
                                    strDisassemble(i - 1) = strDisassemble(i - 1).Trim + vbCrLf + vbTab + strDisassemble(i).Trim
                                    'remove current strline
                                    strDisassemble(i) = ""
                                    'we need to remove the current line and move all lines past current up 1
                                    ReDim strPartA(i - 1)
                                    ' Same delete-one-element scheme as in DisassembleMessage: the
                                    ' first i elements go to PartA and the Length - i - 1 elements
                                    ' after i go to PartB.
                                    ReDim strPartB(strDisassemble.GetLength(0) - (i + 2))
                                    Array.Copy(strDisassemble, 0, strPartA, 0, i)
                                    Array.Copy(strDisassemble, i + 1, strPartB, 0, strDisassemble.GetLength(0) - (i + 1))
                                    ' After the array shrinks, Exit For lets the While loop start
                                    ' a new pass, so no index from the old array length is reused.
                                    ReDim strDisassemble(strDisassemble.Length - 2)
                                    Array.Copy(strPartA, strDisassemble, strPartA.Length)
                                    Array.Copy(strPartB, 0, strDisassemble, strPartA.Length, strPartB.Length)
                                    Exit For
                                End If

                            End If

                        Next
                    End While
                    ' Runs over the header lines only; after the merges each element is one
                    ' complete header entry.
                    Enumerate(strDisassemble, Header)
                    ' Passes the original full message, since DisassembleMessage extracts the body
                    ' itself.
                    DisassembleMessage(Header, strMessage)
                End If
            End If
        End Function

        ''' <summary>
        ''' Replaces every element that compares equal to vbNullString with "", so .Trim in
        ''' Enumerate cannot fail on a Nothing element. Because arrays are references, this changes
        ''' the caller's array, not a copy.
        ''' </summary>
        Private Function FixArray(ByVal strArray() As String) As String()
            Dim x As Integer
            For x = 0 To strArray.Length - 1
                ' VB treats Nothing and "" as equal here, so elements that are already "" are
                ' simply reassigned.
                If strArray(x) = vbNullString Then
                    strArray(x) = ""
                End If
            Next
            FixArray = strArray
        End Function

        ''' <summary>
        ''' Files each header line into the Header field named by its text up to the first colon,
        ''' matched without regard to case after lowercasing. Single-valued fields are overwritten,
        ''' so a repeated name keeps its last line. Received lines and unmatched lines are appended
        ''' in order.
        ''' </summary>
        Private Function Enumerate(ByVal strHeader() As String, ByRef Header As Header) As Boolean
            Dim x As Integer
            If VerifyPassword() Then
                ' Must run before the loop, because each element is trimmed and a Nothing element
                ' would raise an error.
                strHeader = FixArray(strHeader)

                For x = 0 To strHeader.Length - 1
                    Dim strShortHeader As String
                    ' For "  Message-ID: <a@b>", trimming gives a colon at position 11, Mid 1..11
                    ' gives "Message-ID:", and LCase gives "message-id:". A line with no colon
                    ' yields "" and falls to Case Else.
                    strShortHeader = LCase(Mid(strHeader(x).Trim, 1, InStr(strHeader(x).Trim, ":", vbTextCompare)))

                    Select Case strShortHeader
                        Case "received:"
                            ' First Received line creates a one-element array; each later one
                            ' grows it by one with Preserve, so the original order is kept.
                            If Header.strReceived Is Nothing Then
                                ReDim Header.strReceived(0)
                            Else
                                ReDim Preserve Header.strReceived(Header.strReceived.Length)
                            End If
                            Header.strReceived(Header.strReceived.Length - 1) = strHeader(x).Trim
                        Case "date:"
                            Header.strDate = strHeader(x).Trim
                        Case "to:"
                            Header.strTo = strHeader(x).Trim
                        Case "cc:"
                            Header.strCc = strHeader(x).Trim
                        Case "envelope-to:"
                            Header.strEnvelopeTo = strHeader(x).Trim
                        Case "x-envelope-to:"
                            Header.strXEnvelopeTo = strHeader(x).Trim
                        Case "from:"
                            Header.strFrom = strHeader(x).Trim
                        Case "return-path:"
                            Header.strReturnPath = strHeader(x).Trim
                        Case "content-type:"
                            Header.strContentType = strHeader(x).Trim
                        Case "subject:"
                            Header.strSubject = strHeader(x).Trim
                        Case "filtered:"
                            Header.strFiltered = strHeader(x).Trim
                        Case "reply-to:"
                            Header.strReplyTo = strHeader(x).Trim
                        Case "delivered-to:"
                            Header.strDeliveredTo = strHeader(x).Trim
                        Case "x-mimeole:"
                            Header.strXMimeOLE = strHeader(x).Trim
                        Case "content-class:"
                            Header.strContentClass = strHeader(x).Trim
                        Case "content-transfer-encoding:"
                            Header.strContentTransferEncoding = strHeader(x).Trim
                        Case "mime-version:"
                            Header.strMIMEVersion = strHeader(x).Trim
                        Case "message-id:"
                            Header.strMessageID = strHeader(x).Trim
                        Case "x-ms-has-attach:"
                            Header.strXMSHasAttach = strHeader(x).Trim
                        Case "x-ms-tnef-correlator:"
                            Header.strXMSTNEFCorrelator = strHeader(x).Trim
                        Case "thread-topic:"
                            Header.strThreadTopic = strHeader(x).Trim
                        Case "thread-index:"
                            Header.strThreadIndex = strHeader(x).Trim
                        Case "x-uidl:"
                            Header.strXUidl = strHeader(x).Trim
                        Case "x-originalarrivaltime:"
                            Header.strXOrginalArrivalTime = strHeader(x).Trim
                        Case "x-loop-detect:"
                            Header.strXLoopDetect = strHeader(x).Trim
                        Case "importance:"
                            Header.strImportance = strHeader(x).Trim
                        Case "priority:"
                            Header.strPriority = strHeader(x).Trim
                        Case "x-priority:"
                            Header.strXPriority = strHeader(x).Trim
                        Case "x-msmail-priority:"
                            Header.strXMSMailPriority = strHeader(x).Trim
                        Case "x-mailer:"
                            Header.strXMailer = strHeader(x).Trim
                        Case "x-rcpt-to:"
                            Header.strXRcptTO = strHeader(x).Trim
                        Case "x-declude-sender:"
                            Header.strXDecludeSender = strHeader(x).Trim
                        Case "x-note:"
                            Header.strXNote = strHeader(x).Trim
                        Case "status:"
                            Header.strStatus = strHeader(x).Trim
                        Case "x-message-flag:"
                            Header.strXMessageFlag = strHeader(x).Trim
                        Case "x-message-info:"
                            Header.strXMessageInfo = strHeader(x).Trim
                        Case "x-dsncontext:"
                            Header.strXDSNContext = strHeader(x).Trim
                        Case "reply-by:"
                            Header.strReplyBy = strHeader(x).Trim
                        Case "expiry-date:"
                            Header.strExpiryDate = strHeader(x).Trim
                        Case "disposition-notification-to:"
                            Header.strDispositionNotificationTo = strHeader(x).Trim
                        Case "user-agent:"
                            Header.strUserAgent = strHeader(x).Trim
                        Case "original-recipient:"
                            Header.strOriginalRecipient = strHeader(x).Trim
                        Case "x-unsent:"
                            Header.strXUnsent = strHeader(x).Trim
                        Case "references:"
                            Header.strReferences = strHeader(x).Trim
                        Case "content-disposition:"
                            Header.strContentDisposition = strHeader(x).Trim
                        Case "in-reply-to:"
                            Header.strInReplyTo = strHeader(x).Trim
                        Case "x-scanned-by:"
                            Header.strXScannedBy = strHeader(x).Trim
                        Case "x-accept-language:"
                            Header.strXAcceptLanguage = strHeader(x).Trim
                        Case "x-identity-key:"
                            Header.strXIdentityKey = strHeader(x).Trim
                        Case "x-encoding-version:"
                            Header.strXEncodingVersion = strHeader(x).Trim
                        Case "x-find:"
                            Header.strXFind = strHeader(x).Trim
                        Case "fcc:"
                            Header.strFCC = strHeader(x).Trim
                        Case "sender:"
                            Header.strSender = strHeader(x).Trim
                        Case "domainkey-signature:"
                            Header.strDomainKeySignature = strHeader(x).Trim
                        Case "x-originator:"
                            Header.strXOriginator = strHeader(x).Trim
                        Case "x-originating-ip:"
                            Header.strXOriginatingIP = strHeader(x).Trim
                        Case "x-originating-email:"
                            Header.strXOriginatingEmail = strHeader(x).Trim
                        Case "x-sender:"
                            Header.strXSender = strHeader(x).Trim
                        Case "x-ip:"
                            Header.strXIP = strHeader(x).Trim
                        Case "x-scanned-by:"
                            Header.strXScannedBy = strHeader(x).Trim
                        Case "x-apparently-from:"
                            Header.strXApparentlyFrom = strHeader(x).Trim
                        Case "x-antivirus:"
                            Header.strXAntivirus = strHeader(x).Trim
                        Case "x-antivirus-status:"
                            Header.strXAntivirusStatus = strHeader(x).Trim
                        Case "x-webmail-time:"
                            Header.strXWebmailTime = strHeader(x).Trim
                        Case "sensitivity:"
                            Header.strSensitivity = strHeader(x).Trim
                        Case "errors-to:"
                            Header.strErrorsTo = strHeader(x).Trim
                        Case "x-authentication-warning:"
                            Header.strXAuthenticationWarning = strHeader(x).Trim
                        Case "x-antiabuse:"
                            Header.strXAntiAbuse = strHeader(x).Trim
                        Case "list-unsubscribe:"
                            Header.strListUnsubscribe = strHeader(x).Trim

                        ' Appends the trimmed line to strUnknown; Assemble later decides whether
                        ' it needs an "Unknown: " prefix.
                        Case Else
                            If Header.strUnknown Is Nothing Then
                                ReDim Header.strUnknown(0)
                            Else
                                ReDim Preserve Header.strUnknown(Header.strUnknown.Length)
                            End If
                            Header.strUnknown(Header.strUnknown.Length - 1) = strHeader(x).Trim

                    End Select
                Next
                Return True
            End If
        End Function

        ''' <summary>
        ''' Returns in strReturnedValue the first address found in one header line. It tries
        ''' bracketed addresses first, then the whole value as a single address. On False,
        ''' strReturnedValue is left unchanged.
        ''' </summary>
        Public Function Read(ByVal strHeaderItem As String, ByRef strReturnedValue As String) As Boolean 'will read an email address out of a header detail
            If VerifyPassword() Then
                Dim strValues() As String
                ' The name is stripped here and WicketRead strips again, so a value with a second
                ' ": " also loses the text before it; an address in angle brackets after that
                ' point is still found.
                If Not WicketRead(RemoveEntryName(strHeaderItem), strValues) Then

                    'See if this read succeeded
                    'First try wicket style read
                    Dim objFunctions As New Functions
                    If objFunctions.ValidateEmailaddress(RemoveEntryName(strHeaderItem), True) Then
                        'Then see if the entry is a valid email address
                        ReDim strValues(0)
                        strValues(0) = RemoveEntryName(strHeaderItem)
                        Read = True
                    End If
                Else
                    Read = True
                End If
                ' Only element 0 is returned, the first address in the order it was collected.
                If Read And Not strValues Is Nothing Then 'Then copy it over to the user
                    strReturnedValue = (strValues(0)) 'Just read the first email address in the list

                End If
            End If
        End Function

        ''' <summary>
        ''' Finds every collected address at strRemoteDomain and rewrites it to the same user at
        ''' strLocalDomain, appending the results to the caller's strAddresses. Candidates are
        ''' gathered into one shared array from To, Cc, Envelope-To, X-Envelope-To and Delivered-To
        ''' with all three readers, and from every Received line with the bracket and domain
        ''' readers.
        ''' </summary>
        Public Function ReadHeaderTo(ByVal Header As Header, ByVal strRemoteDomain As String, ByVal strLocalDomain As String, ByRef strAddresses() As String) As Boolean
            If VerifyPassword() Then
                Dim strValues() As String

                ' Each reader appends to the same strValues, so one address may be collected by
                ' several readers; only the readers that call RemoveDuplicates pass the list
                ' through it.
                WicketRead(RemoveEntryName(Header.strTo), strValues)
                CommaRead(RemoveEntryName(Header.strTo), strValues)
                SmartRead(strRemoteDomain, RemoveEntryName(Header.strTo), strValues)

                WicketRead(RemoveEntryName(Header.strCc), strValues)
                CommaRead(RemoveEntryName(Header.strCc), strValues)
                SmartRead(strRemoteDomain, RemoveEntryName(Header.strCc), strValues)

                WicketRead(RemoveEntryName(Header.strEnvelopeTo), strValues)
                CommaRead(RemoveEntryName(Header.strEnvelopeTo), strValues)
                SmartRead(strRemoteDomain, RemoveEntryName(Header.strEnvelopeTo), strValues)

                WicketRead(RemoveEntryName(Header.strXEnvelopeTo), strValues)
                CommaRead(RemoveEntryName(Header.strXEnvelopeTo), strValues)
                SmartRead(strRemoteDomain, RemoveEntryName(Header.strXEnvelopeTo), strValues)

                WicketRead(RemoveEntryName(Header.strDeliveredTo), strValues)
                CommaRead(RemoveEntryName(Header.strDeliveredTo), strValues)
                SmartRead(strRemoteDomain, RemoveEntryName(Header.strDeliveredTo), strValues)

                Dim x As Integer
                ' Received lines are not passed to CommaRead, because they commonly hold commas
                ' that do not separate addresses.
                If Not Header.strReceived Is Nothing Then
                    For x = 0 To Header.strReceived.Length - 1
                        WicketRead(RemoveEntryName(Header.strReceived(x)), strValues)
                        SmartRead(strRemoteDomain, RemoveEntryName(Header.strReceived(x)), strValues)
                    Next
                End If

                Dim objFunctions As Functions
                ' Added to the addresses the caller passes in (the engine asks once per remote domain).
                If Not strValues Is Nothing Then

                    Dim i As Integer

                    ' The match is a case-insensitive substring search for "@" plus the domain, so
                    ' a domain that merely begins with strRemoteDomain also matches.
                    For i = 0 To strValues.Length - 1
                        If InStr(1, LCase(strValues(i)), "@" & LCase(strRemoteDomain)) > 0 Then
                            If strAddresses Is Nothing Then
                                ReDim strAddresses(0)
                            Else
                                ReDim Preserve strAddresses(strAddresses.Length)
                            End If
                            strAddresses(strAddresses.Length - 1) = Left(strValues(i), (InStr(1, LCase(strValues(i)), "@" & LCase(strRemoteDomain))))
                            ' strLocalDomain is appended as given, with no "@" added, since the
                            ' "@" was kept above.
                            strAddresses(strAddresses.Length - 1) = strAddresses(strAddresses.Length - 1) & strLocalDomain

                        End If

                    Next
                End If
                ' The single-address fallback applies only when nothing has been added in this
                ' call or earlier ones. Its result is the To value itself, not rewritten to the
                ' local domain.
                If strAddresses Is Nothing Then

                    'see if this is a single valid email address
                    objFunctions = New Functions()
                    If objFunctions.ValidateEmailaddress(RemoveEntryName(Header.strTo), True) Then
                        ReDim strAddresses(0)
                        strAddresses(0) = RemoveEntryName(Header.strTo)
                        Return True

                    End If

                End If
                ' Returns True when strAddresses holds anything, including entries the caller
                ' passed in; otherwise the result stays False.
                If Not strAddresses Is Nothing Then Return True
            End If
        End Function

        ''' <summary>
        ''' Same steps as Read, applied to Header.strFrom: the first bracketed address, or else the
        ''' whole From value if it is a valid address, goes to strFrom.
        ''' </summary>
        Public Function ReadHeaderFrom(ByVal Header As Header, ByRef strFrom As String) As Boolean
            If VerifyPassword() Then
                Dim strValues() As String
                ' As in Read, the value is stripped once here and once more inside WicketRead.
                If Not WicketRead(RemoveEntryName(Header.strFrom), strValues) Then

                    'See if this read succeeded
                    'First try wicket style read
                    Dim objFunctions As New Functions
                    If objFunctions.ValidateEmailaddress(RemoveEntryName(Header.strFrom), True) Then
                        'Then see if the entry is a valid email address
                        ReDim strValues(0)
                        strValues(0) = RemoveEntryName(Header.strFrom)
                        ReadHeaderFrom = True

                    End If
                Else
                    ReadHeaderFrom = True

                End If
                ' strFrom is only written when an address was found, so the caller's previous
                ' value survives a False result.
                If ReadHeaderFrom And Not strValues Is Nothing Then 'Then copy it over to the user
                    strFrom = (strValues(0)) 'Just read the first email address in the list

                End If
            End If
        End Function

        ''' <summary>
        ''' Looks for the last occurrence of "@" plus the lowercased domain and walks backward to
        ''' the nearest space or tab to find where the address begins. It adds at most one address
        ''' per call. It is not gated by VerifyPassword.
        ''' </summary>
        Private Function SmartRead(ByVal strRemoteDomain As String, ByVal strHeaderItem As String, ByRef strRemoteUsers() As String) As Boolean
            'The kind of thing this function is to do is take a string like this "entry@domain.com" and find "user" if the local domain is "domain.com"
            'We do this my searching for "@domain.com" then we back up until we get to a blank space. The text between this are is the "user" or addr objFunctions
            Dim bolFound As Boolean
            Dim objFunctions As New Functions
            If Not strHeaderItem Is Nothing Then
                If Not strHeaderItem = "" Then
                    ' Only the domain is lowercased; LastIndexOf below is case-sensitive, so the
                    ' header text must contain the domain in lowercase to match.
                    strRemoteDomain = "@" & strRemoteDomain.Trim.ToLower
                    ' LastIndexOf gives a 0-based index p of "@", while Mid is 1-based, so Mid(s,
                    ' i, 1) starting at i = p reads the character just before "@". When the domain
                    ' is absent (p = -1) or at the start (p = 0), the loop does not run.
                    For i As Integer = strHeaderItem.LastIndexOf(strRemoteDomain) To 1 Step -1

                        'If the current char is a blank or a tab then we have found it
                        If Mid(strHeaderItem, i, 1) = " " Or Mid(strHeaderItem, i, 1) = vbTab Then

                            Dim strAddress As String = Mid(strHeaderItem, i + 1, strHeaderItem.LastIndexOf(strRemoteDomain) - i + Len(strRemoteDomain))
                            If Not strAddress.Trim = "" Then
                                ' An invalid candidate is passed through FixEmailAddress and
                                ' lowercased, and it is kept only if the result then validates; a
                                ' valid one is kept as found.
                                If objFunctions.ValidateEmailaddress(strAddress, True) = False Then 'the address found is not a valid address

                                    strAddress = LCase(objFunctions.FixEmailAddress(strAddress, False))
                                    If objFunctions.ValidateEmailaddress(strAddress, True) Then 'then the corrected address is a valid address

                                        If strRemoteUsers Is Nothing Then
                                            ReDim strRemoteUsers(0)
                                        Else
                                            ReDim Preserve strRemoteUsers(strRemoteUsers.Length)
                                        End If
                                        strRemoteUsers(strRemoteUsers.Length - 1) = strAddress

                                    End If
                                Else
                                    If strRemoteUsers Is Nothing Then
                                        ReDim strRemoteUsers(0)
                                    Else
                                        ReDim Preserve strRemoteUsers(strRemoteUsers.Length)
                                    End If
                                    strRemoteUsers(strRemoteUsers.Length - 1) = strAddress

                                End If
                                ' Returns True once a non-blank candidate was examined, even if it
                                ' was not added because it stayed invalid.
                                bolFound = True
                                Return bolFound
                            End If
                        End If
                    Next

                    ' Reached when no space or tab precedes the domain, for example when the
                    ' address starts the value; the whole trimmed value is then tested as one
                    ' address.
                    If objFunctions.ValidateEmailaddress(strHeaderItem.Trim, True) Then
                        If Not strHeaderItem.Trim = "" Then
                            If strRemoteUsers Is Nothing Then
                                ReDim strRemoteUsers(0)
                            Else
                                ReDim Preserve strRemoteUsers(strRemoteUsers.Length)
                            End If
                            ' The untrimmed value is stored, although the trimmed value is what
                            ' was validated.
                            strRemoteUsers(strRemoteUsers.Length - 1) = strHeaderItem
                            strRemoteUsers = objFunctions.RemoveDuplicates(strRemoteUsers)
                            bolFound = True
                        End If
                    End If
                End If
            End If
            Return bolFound
        End Function

        ''' <summary>
        ''' Splits a value containing commas and appends each trimmed piece that
        ''' ValidateEmailaddress accepts. Values without a comma are left to the other readers.
        ''' </summary>
        Private Function CommaRead(ByVal strHeaderItem As String, ByRef strRemoteUsers() As String) As Boolean
            'The kind of thing this function is to do is to take a string like this "name@valid.com, unvalid, name2@valid.com"
            'and parse the name out of the comma seperated list
            If VerifyPassword() Then
                Dim objFunctions As Functions
                objFunctions = New Functions
                Dim strSplit() As String
                If Not strHeaderItem Is Nothing Then
                    ' Length is converted to Boolean, so an empty string (length 0) is skipped and
                    ' any other length continues.
                    If strHeaderItem.Length Then
                        ' A single address without a comma is not added here; WicketRead,
                        ' SmartRead or the callers' fallbacks cover that case.
                        If strHeaderItem.IndexOf(",") <> -1 Then
                            strSplit = (strHeaderItem.Split(","))
                            Dim x As Integer
                            If Not strSplit Is Nothing Then
                                For x = 0 To strSplit.Length - 1
                                    If Not strSplit(x) Is Nothing Then
                                        strSplit(x) = strSplit(x).Trim
                                        ' Pieces such as a display name or "Name <a@b>" fail
                                        ' validation and are not added; bracketed forms are
                                        ' WicketRead's job.
                                        If objFunctions.ValidateEmailaddress(strSplit(x), True) Then
                                            If strRemoteUsers Is Nothing Then
                                                ReDim strRemoteUsers(0)
                                            Else
                                                ReDim Preserve strRemoteUsers(strRemoteUsers.Length)
                                            End If
                                            strRemoteUsers(strRemoteUsers.Length - 1) = strSplit(x)
                                        End If

                                    End If
                                Next
                            End If
                            ' Runs once after all pieces, over the whole shared array, including
                            ' addresses added earlier by other readers.
                            strRemoteUsers = objFunctions.RemoveDuplicates(strRemoteUsers)
                        End If
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Collects every address written between "&lt;" and "&gt;" in the value, appending to the
        ''' caller's strAddresses, and returns True when at least one was added. If a "&lt;" has no
        ''' later "&gt;", the result is set to False and scanning stops, though addresses already
        ''' added stay in the array.
        ''' </summary>
        Public Function WicketRead(ByVal strHeaderItem As String, ByRef strAddresses() As String) As Boolean
            'This function will read a email in the format "Some Name <email@domain.com>"
            If VerifyPassword() Then
                Dim objFunctions As New Functions
                Dim intStart As Integer
                Dim intEnd As Integer
                intStart = 1
                Dim strOfficialAddress As String

                ' Strips the entry name itself, so callers that already stripped it cut the value
                ' a second time.
                strHeaderItem = RemoveEntryName(strHeaderItem)
                While intStart > 0 'the loop will continue until no more "<" symbols can be found

                    ' intStart holds the 1-based position after the previous "<" (1 on the first
                    ' pass), so each search finds the next "<". InStr returns 0 when there are no
                    ' more, which ends the loop.
                    intStart = InStr(intStart, strHeaderItem, "<")
                    If intStart = 0 Then Exit While


                    intStart = intStart + 1 'The beginning of our address is the first char after the "<"

                    'Find the first ">" after intStart this will be the end of the email address
                    intEnd = InStr(intStart, strHeaderItem, ">")

                    ' Any later "<" pairs are not examined once an unclosed bracket is met.
                    If intEnd = 0 Then 'no ending ">" symbol found!

                        WicketRead = False
                        Exit While

                    Else
                        strOfficialAddress = Microsoft.VisualBasic.Trim(Mid(strHeaderItem, intStart, intEnd - intStart))
                    End If


                    ' An invalid address is retried after FixEmailAddress, lowercased, and dropped
                    ' if still invalid; a valid address is kept in its original case.
                    If Not objFunctions.ValidateEmailaddress(strOfficialAddress, True) Then 'the address found is not a valid address

                        strOfficialAddress = LCase(objFunctions.FixEmailAddress(strOfficialAddress, False))

                        If objFunctions.ValidateEmailaddress(strOfficialAddress, True) Then 'then the corrected address is a valid address

                            If strAddresses Is Nothing Then
                                ReDim strAddresses(0)
                            Else
                                ReDim Preserve strAddresses(strAddresses.Length)
                            End If
                            strAddresses(strAddresses.Length - 1) = strOfficialAddress
                            WicketRead = True

                        End If
                    Else
                        If strAddresses Is Nothing Then
                            ReDim strAddresses(0)
                        Else

                            ReDim Preserve strAddresses(strAddresses.Length)

                        End If
                        strAddresses(strAddresses.Length - 1) = strOfficialAddress
                        WicketRead = True

                    End If


                    ' Has no effect on the next search, which starts from intStart, already one
                    ' past the last "<".
                    intEnd = intStart
                End While


                ' Runs even when nothing was found in this call, so the caller's array always
                ' passes through RemoveDuplicates.
                strAddresses = objFunctions.RemoveDuplicates(strAddresses)

            End If
        End Function

    End Class
End Namespace
