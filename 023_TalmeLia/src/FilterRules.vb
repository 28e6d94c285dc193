Imports elmeZa

''' <summary>
''' FilterRules runs an incoming message through an ordered chain of spam checks, each driven by one
''' of the rule-set objects in its public fields, and it also rewrites sender and recipient
''' addresses from routing tables. isFiltered is the entry point: it keeps hit and check counts per
''' filter in XMLReports and writes the statistics files after each call. isFiltered2 performs the
''' checks and stops at the first filter that fires. Callers must set strClassPassword before
''' calling anything, because every check starts with VerifyPassword.
''' </summary>
Public Class FilterRules
    Implements IDisposable

    ''' <summary>
    ''' Turns the XMLReports counters into averages, percentages, the XML file and the report file.
    ''' It lives as long as this instance.
    ''' </summary>
    Private XMLReportEngine As New Priritia.IO.Database.XMLReporting
    ''' <summary>
    ''' These are relative file names. isFiltered prefixes them with MainMod.AppPath by plain
    ''' concatenation, so AppPath must already end with a path separator.
    ''' </summary>
    Private strXMLFile As String = "stats.xml"
    Private strReportFile As String = "stats.rsf"
    ''' <summary>
    ''' Holds twenty-one statistics slots, indices 0 to 20. Slots 2 to 8, 10 and 11 are named for
    ''' individual checks, slot 20 holds the overall total, and the rest stay unnamed. Counters
    ''' accumulate in memory across calls for the lifetime of this instance: the numerator counts
    ''' hits and the denominator counts messages checked.
    ''' </summary>
    Private XMLReports(20) As Priritia.IO.Database.XMLReporting.Report
    Private strAppName As String = "Filter Engine"
    ''' <summary>
    ''' The caller must set this before any filtering or rule call. VerifyPassword compares it with
    ''' strRealPassword.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--ARX--"

    '#######FilterRule files
    Public FileTrans As New FilterTranslational
    ''' <summary>
    ''' Each rule-set object here carries a variables structure. Its boolEnabled flag gates the
    ''' matching check, and for the filters its intResponse chooses what isFiltered2 does with the
    ''' recipients when that check fires. The list arrays inside them are read from index 20 upward,
    ''' and the first blank entry ends a list.
    ''' </summary>
    Public FileKeywords As New FilterKeywords
    Public FileAutoKeywords As New FilterAutoKeywords
    Public FileContentFiltered As New FilterAttachments
    Public FileDNS As New FilterDNS
    Public FileDNSBlack As New FilterDNSBlack
    Public FileWhiteList As New FilterWhiteList
    Public FileBlockedDomains As New FilterBlockedDomains
    Public FileRulesSend As New RoutingRules
    Public FileRulesRcpt As New RoutingRules
    Public FileScripts As New Scripting
    Public FileSubject As New FilterSubject
    Public FileProperties As New Filter
    ''' <summary>
    ''' Names of the send, recipient and domain rule data files. Dispose sets them to Nothing along
    ''' with the rule objects.
    ''' </summary>
    Public strRuleSendFile As String = "rulesend.dat"
    Public strRuleRcptFile As String = "rulercpt.dat"
    Public strRuleDomnFile As String = "ruledomn.dat"

    ''' <summary>
    ''' Gives both routing tables 20001 slots (0 to 20000), so processSenderRules and
    ''' processRcptRules can scan them before any rules are loaded. A slot whose strOrgEmail is
    ''' blank or Nothing marks the end of the used rules, because Trim turns Nothing into an empty
    ''' string.
    ''' </summary>
    Sub New()
        FileRulesSend.strRules = New RoutingRules.SendRuleStructure(20000) {}
        FileRulesRcpt.strRules = New RoutingRules.SendRuleStructure(20000) {}
    End Sub

    ''' <summary>
    ''' Guards the release block so that a second Dispose call does not repeat it.
    ''' </summary>
    Private boolDisposed As Boolean = False

#Region "IDisposable Implements"
    ' Dispose Called by various other functions
    Sub Dispose() Implements System.IDisposable.Dispose
        ' Dispose all objects created on the Heap

        If Not boolDisposed Then
            'Dispose any Objects used in this function here.
            FileTrans = Nothing
            FileKeywords = Nothing
            FileAutoKeywords = Nothing
            FileContentFiltered = Nothing
            FileDNS = Nothing
            FileDNSBlack = Nothing
            FileBlockedDomains = Nothing
            FileRulesSend = Nothing
            FileRulesRcpt = Nothing
            FileScripts = Nothing
            FileSubject = Nothing
            FileProperties = Nothing
            strRuleSendFile = Nothing
            strRuleRcptFile = Nothing
            strRuleDomnFile = Nothing

            ' Finalization is suppressed only once, inside the guard. The GC.Collect call below
            ' still runs on every Dispose call, including repeated ones.
            System.GC.SuppressFinalize(Me)
            boolDisposed = True
        End If

        System.GC.Collect() ' Garbage Collect and Clean everything
    End Sub
#End Region

#Region "Security Functions"
    ''' <summary>
    ''' Returns True when strClassPassword equals strRealPassword. Otherwise Err.Raise throws error
    ''' 9999 with strAppName as its source, so the caller receives an exception and any method that
    ''' begins with this check stops there.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid DLL License Code")
            Return False
        End If
    End Function
#End Region

#Region "IFilter Functions"

    ''' <summary>
    ''' Public entry point: it names the statistics slots, copies the caller's header, runs
    ''' isFiltered2 on the copy, updates the overall total in slot 20 and rewrites the statistics
    ''' files. It returns True when a filter fired; that filter may change strReason,
    ''' strRemoteUsers, boolDeleteMsg and the subject of the caller's Header. If the header copy
    ''' fails, nothing is filtered or recorded and the result is False.
    ''' </summary>
    Function isFiltered(ByVal strASAddresslocal As String, ByVal strMsg As String, ByRef strReason As String, ByRef strRemoteUsers() As String, ByRef Header As Priritia.Messaging.HeaderReader.Header, ByRef svc As System.ServiceProcess.ServiceBase, Optional ByRef boolDeleteMsg As Boolean = False) As Boolean
        ' Names are reassigned on every call so the written report always labels the slots. An
        ' empty name marks a slot that no check here uses.
        XMLReports(0).strName = ""
        XMLReports(1).strName = ""
        XMLReports(2).strName = "Content"
        XMLReports(3).strName = "DNS Blacklist"
        XMLReports(4).strName = "DNS Lookup"
        XMLReports(5).strName = "Blocked Domain"
        XMLReports(6).strName = "Keyword"
        XMLReports(7).strName = "Auto Keyword"
        XMLReports(8).strName = "Translational"
        XMLReports(9).strName = ""
        XMLReports(10).strName = "Subject"
        XMLReports(11).strName = "Spell Checker"
        XMLReports(20).strName = "Total Email Filtered"

        Dim boolReturn As Boolean

        'Need to do a copy of the Header to Do the Filtering and pass a copy back to the User
        Dim NewHeader As Priritia.Messaging.HeaderReader.Header
        ' A separate reader instance makes the copy, and it needs its own class code set before
        ' Copy is called.
        Dim newHeaderReader As New Priritia.Messaging.HeaderReader
        newHeaderReader.strClassPassword = "--GALROZA--"

        ' Statistics are updated and written only when Copy reports success.
        If newHeaderReader.Copy(Header, NewHeader) Then
            ' The argument order matters. The fresh copy goes into isFiltered2's Header parameter,
            ' which gets normalized and tested. The caller's original Header goes into HeaderNew,
            ' the only header a filter edits when it prepends [SPAM] to the subject. So the caller
            ' sees the marked subject but not the normalization.
            boolReturn = isFiltered2(strASAddresslocal, strMsg, strReason, NewHeader, Header, strRemoteUsers, svc, XMLReports, boolDeleteMsg)
            If boolReturn Then
                ' Slot 20 counts every message that reached a verdict: the numerator counts
                ' filtered messages and the denominator counts all of them. For example, after 10
                ' calls with 3 filtered messages it holds 3 and 10. Whitelisted and unfiltered
                ' messages raise only the denominator.
                XMLReports(20).longNumNumerator = XMLReports(20).longNumNumerator + 1
                XMLReports(20).longNumDenominator = XMLReports(20).longNumDenominator + 1
            Else
                XMLReports(20).longNumDenominator = XMLReports(20).longNumDenominator + 1
            End If
            Dim intLoop As Integer
            ' Every slot, named or not, gets its average and percentage recalculated before the
            ' XML is built, so the files reflect the counters just updated.
            For intLoop = 0 To XMLReports.Length - 1
                XMLReportEngine.CreateAverage(XMLReports(intLoop))
                XMLReportEngine.CreatePercent(XMLReports(intLoop))
            Next
            ' The statistics files are written after every message, filtered or not, rather than
            ' in batches.
            XMLReportEngine.CreateXML(XMLReports)
            XMLReportEngine.WriteXMLReport(MainMod.AppPath & strXMLFile)
            XMLReportEngine.SaveReports(XMLReports, MainMod.AppPath & strReportFile)
        End If

        NewHeader = Nothing
        newHeaderReader = Nothing
        Return boolReturn
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order: attachment content, DNS blacklist, DNS lookup, blocked
    ''' domain, keyword, auto keyword, translational keyword, subject, then user scripts.
    ''' Whitelisted senders skip all of them. The first check that fires applies its response and
    ''' returns True. A check that does not fire adds one to its slot's denominator and passes
    ''' control on. Header is a private copy that can be normalized freely, and XMLReports is the
    ''' caller's counter array passed by reference.
    ''' </summary>
    Private Function isFiltered2(ByVal strASAddresslocal As String, ByVal strMsg As String, ByRef strReason As String, ByVal Header As Priritia.Messaging.HeaderReader.Header, ByRef HeaderNew As Priritia.Messaging.HeaderReader.Header, ByRef strRemoteUsers() As String, ByRef svc As System.ServiceProcess.ServiceBase, ByRef XMLReports() As Priritia.IO.Database.XMLReporting.Report, Optional ByRef boolDeleteMsg As Boolean = False) As Boolean
        'This function will filter the msg passed to it by the naming conventions in it.
        isFiltered2 = False
        If Not VerifyPassword() Then Exit Function

        Dim idx As Integer
        Dim iKey As Priritia.Strings.galrozaAsciiDec
        Dim iString As New Priritia.Strings.Functions
        Dim FilterHeader As New Priritia.Messaging.HeaderReader
        FilterHeader.strClassPassword = "--GALROZA--"
        Dim iBase64 As Priritia.Strings.galrozaBase64

        'First make the message universal for each filter. This includes fixing
        'the email addresses, removing headers, msg bodies, and white space
        'Remove any Name of the Sender or recipient from the sender and recipient names
        FilterHeader.RemoveAllEntryNames(Header)
        FilterHeader.ReadHeaderFrom(Header, Header.strFrom)
        Header.strFrom = iString.FixEmailAddress(Header.strFrom, False)
        FilterHeader.Read(Header.strTo, Header.strTo)
        Header.strTo = iString.FixEmailAddress(Header.strTo, False)

        ' When the header declares base64 transfer encoding (a case-insensitive match), the body
        ' is decoded so the later text checks search readable text. The header text is kept in
        ' front of the decoded body.
        If InStr(Header.strContentTransferEncoding, "base64", CompareMethod.Text) > 0 Then
            iBase64 = New Priritia.Strings.galrozaBase64
            iBase64.strClassPassword = "--GALROZA--"
            'get the header and the body. will then have just the base64 body
            strMsg = FilterHeader.GrabHeader(strMsg) + iBase64.Decode(FilterHeader.GrabMessageBody(strMsg).Trim)
        End If

        ' Cleared here so that the caller's flag ends True only if a check applies response 2 on
        ' this call.
        boolDeleteMsg = False

        ' The only part that using white list is tested is the Keyword and filter subject sections.  This needs to be verified with
        ' keywords, remote users, message passing.

        If isWhiteListed(Header.strFrom) = True Then
            ' A whitelisted sender returns False before any check's counter moves, so such
            ' messages appear only in the total's denominator.
            Return False
        End If

        'First Thing we want to do is check if any Attachments are going to be filtered
        If isContentFiltered(Header, strReason) Then
            ' On a hit both numerator and denominator rise; on a miss only the denominator rises.
            ' Numerator over denominator is therefore this check's hit rate.
            XMLReports(2).longNumNumerator = XMLReports(2).longNumNumerator + 1
            XMLReports(2).longNumDenominator = XMLReports(2).longNumDenominator + 1
            ' Response codes shared by every check below: 0 prefixes each non-blank recipient with
            ' "~". 1 empties the recipient list, puts strASAddresslocal in slot 0 and sets
            ' strReason. 2 sets boolDeleteMsg. 3 prefixes the recipients and then overwrites slot
            ' 0 with strASAddresslocal. 4 sets strReason and prepends [SPAM] to the caller's
            ' subject. Any other value matches no case, so control falls through to the next check
            ' even though the hit was already counted.
            Select Case FileContentFiltered.variables.intResponse
                Case 0      'Place ~ in front of each Remote User
                    ' GetLength(0) is the full array length, so blank slots are skipped by the
                    ' Trim test rather than ending the loop. Trim turns a Nothing slot into an
                    ' empty string, so such slots stay untouched.
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                ' strRemoteUsers needs at least one element, since slot 0 is written after
                ' Array.Clear has set every slot to Nothing.
                Case 1      'Set All Remote Users to null and send Administrator an email
                    'Clear the array of remote users
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Put user in the array
                    strRemoteUsers(0) = strASAddresslocal
                    'send notice
                    strReason = "Content Filtered: " + strReason
                    isFiltered2 = True
                    Exit Function
                Case 2
                    'Delete msg and do not send to recipient or administrator
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                ' After the loop, slot 0 is replaced by strASAddresslocal, so the first
                ' recipient's marked entry is not kept. The other recipients keep their "~" marks.
                Case 3      '~ plus administrator notice
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Put user in the array
                    strRemoteUsers(0) = strASAddresslocal
                    'send notice
                    strReason = "Content Filtered: " + strReason
                    isFiltered2 = True
                    Exit Function
                ' The new subject is the literal "Subject: [SPAM] " followed by the
                ' RemoveEntryName result for the caller's current subject. Only HeaderNew, the
                ' caller's header, is edited; the tested copy keeps its subject.
                Case 4
                    'Send Email with [SPAM] at beginning of Subject line
                    strReason = "Content Filtered: " + strReason
                    'Append the [SPAM] to subject line
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            ' On a miss for the content check, only the denominator is counted.
            XMLReports(2).longNumDenominator = XMLReports(2).longNumDenominator + 1
        End If
        ' Set only when the probe lookup below succeeds. It gates both DNS-based checks.
        Dim boolDNSUp As Boolean = False
        Dim hostThis As System.Net.IPHostEntry

        'Verify that the DNS Lookup works before executing.
        Try
            hostThis = New System.Net.IPHostEntry
            ' Probe lookup: the fixed host name has no "@", so InStr returns 0 and Mid from
            ' position 1 yields the whole name. Any exception, including a failed resolve, leaves
            ' boolDNSUp False and is swallowed.
            hostThis = System.Net.Dns.Resolve(Mid("microsoft.com", InStr(1, "microsoft.com", "@", CompareMethod.Text) + 1))
            boolDNSUp = True
        Catch
        End Try

        'First Thing want to check for is a DNS Blacklist Lookup
        If FileDNS.variables.boolEnabled Or FileDNSBlack.variables.boolEnabled = True Then
            If boolDNSUp Then
                ' Tests the normalized sender address from the copy.
                If DNSBlackListLookup(Header.strFrom, strASAddresslocal) Then
                    XMLReports(3).longNumNumerator = XMLReports(3).longNumNumerator + 1
                    XMLReports(3).longNumDenominator = XMLReports(3).longNumDenominator + 1
                    Select Case FileDNSBlack.variables.intResponse
                        Case 0
                            For idx = 0 To strRemoteUsers.GetLength(0) - 1
                                If Not Trim(strRemoteUsers(idx)) = "" Then
                                    strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                                End If
                            Next
                            isFiltered2 = True
                            Exit Function
                        Case 1
                            'Clear out all remote rcpt
                            Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                            'Place User information into remote users
                            strRemoteUsers(0) = strASAddresslocal

                            strReason = "This Message failed a DNS Backlist Lookup on the sender email address"
                            isFiltered2 = True
                            Exit Function
                        Case 2
                            boolDeleteMsg = True
                            isFiltered2 = True
                            Exit Function
                        Case 3
                            For idx = 0 To strRemoteUsers.GetLength(0) - 1
                                If Not Trim(strRemoteUsers(idx)) = "" Then
                                    strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                                End If
                            Next
                            'Place User information into remote users
                            strRemoteUsers(0) = strASAddresslocal
                            strReason = "This Message failed a DNS Backlist Lookup on the sender email address"
                            isFiltered2 = True
                            Exit Function
                        Case 4
                            strReason = "This Message failed a DNS Backlist Lookup on the sender email address"
                            HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                            isFiltered2 = True
                            Exit Function
                    End Select
                Else
                    ' Counts a blacklist miss. This is also reached when the blacklist check is
                    ' disabled but the plain DNS check is enabled.
                    XMLReports(3).longNumDenominator = XMLReports(3).longNumDenominator + 1
                End If
                ' Runs only when the blacklist check did not exit. DNSLookup returns True when the
                ' sender's domain fails to resolve.
                If DNSLookup(Header.strFrom, strASAddresslocal) Then
                    XMLReports(4).longNumNumerator = XMLReports(4).longNumNumerator + 1
                    XMLReports(4).longNumDenominator = XMLReports(4).longNumDenominator + 1

                    Select Case FileDNS.variables.intResponse
                        Case 0
                            For idx = 0 To strRemoteUsers.GetLength(0) - 1
                                If Not Trim(strRemoteUsers(idx)) = "" Then
                                    strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                                End If
                            Next
                            isFiltered2 = True
                            Exit Function
                        Case 1
                            'Clear out all remote rcpt
                            Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                            'Place User information into remote users
                            strRemoteUsers(0) = strASAddresslocal

                            strReason = "This Message failed a DNS Lookup on the sender email address"
                            isFiltered2 = True
                            Exit Function
                        Case 2
                            boolDeleteMsg = True
                            isFiltered2 = True
                            Exit Function
                        Case 3
                            For idx = 0 To strRemoteUsers.GetLength(0) - 1
                                If Not Trim(strRemoteUsers(idx)) = "" Then
                                    strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                                End If
                            Next
                            'Place User information into remote users
                            strRemoteUsers(0) = strASAddresslocal
                            strReason = "This Message failed a DNS Lookup on the sender email address"
                            isFiltered2 = True
                            Exit Function
                        Case 4
                            strReason = "This Message failed a DNS Lookup on the sender email address"
                            HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                            isFiltered2 = True
                            Exit Function
                    End Select
                Else
                    XMLReports(4).longNumDenominator = XMLReports(4).longNumDenominator + 1
                End If
            Else
                ' Can not reach any known DNS on internet, can not filter messages.
                ' We will be very obvious about this type of problem if DNS Filters are enabled but messages are not being filtered.
                Try
                    ' When the probe failed, a warning with event id 2010 is logged and both DNS
                    ' checks are skipped without touching their counters. A failure to write the
                    ' log entry is ignored so that filtering continues.
                    svc.EventLog.WriteEntry("DNS Failed to lookup several known Hosts, please verify that DNS is functioning correctly for this machine.  DNS filters will not attempt to filter mail.", EventLogEntryType.Warning, 2010)
                Catch
                End Try
            End If
        End If

        'Second want to verify whether we have a blocked domain and if so perform the specified action on the email message
        Dim strWorkString As String
        ' The whole normalized sender address is tested, so a blocked entry matches anywhere
        ' inside it as a substring. strWorkString receives the matched entry in upper case for the
        ' reason text.
        If isBlackListed(Header.strFrom, strWorkString) Then
            XMLReports(5).longNumNumerator = XMLReports(5).longNumNumerator + 1
            XMLReports(5).longNumDenominator = XMLReports(5).longNumDenominator + 1
            Select Case FileBlockedDomains.variables.intResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a blocked domain entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a blocked domain entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "This Message was filter because of a blocked domain entry: " + strWorkString
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            XMLReports(5).longNumDenominator = XMLReports(5).longNumDenominator + 1
        End If

        'Decode the message and then move on to the next step
        iKey = New Priritia.Strings.galrozaAsciiDec
        iKey.strClassPassword = "--GALROZA--"
        ' Both decoding passes run here, so only the checks from this point on (keyword, auto
        ' keyword, translational, subject and script) see the decoded message. The content, DNS
        ' and blocked-domain checks above work from the header and sender address.
        strMsg = iKey.DecodeDec(strMsg)
        strMsg = iKey.DecodeHex(strMsg)

        'Third want to verify whether a keyword is found
        If isKeywordFound(strMsg, strWorkString) Then
            ' Same counting pattern as the other checks. strWorkString holds the keyword that was
            ' found and feeds the reason text below.
            XMLReports(6).longNumNumerator = XMLReports(6).longNumNumerator + 1
            XMLReports(6).longNumDenominator = XMLReports(6).longNumDenominator + 1
            Select Case FileKeywords.variables.intResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "This Message was filter because of a specified keyword entry: " + strWorkString
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            XMLReports(6).longNumDenominator = XMLReports(6).longNumDenominator + 1
        End If

        'Fourth want to verify whether an Auto Keyword is found
        If isAutoKeywordFound(strMsg, strWorkString) Then
            ' strWorkString now holds the matched auto keyword, replacing any earlier value.
            XMLReports(7).longNumNumerator = XMLReports(7).longNumNumerator + 1
            XMLReports(7).longNumDenominator = XMLReports(7).longNumDenominator + 1
            Select Case FileAutoKeywords.variables.intResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified auto keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified auto keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "This Message was filter because of a specified auto keyword entry: " + strWorkString
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            XMLReports(7).longNumDenominator = XMLReports(7).longNumDenominator + 1
        End If

        'Fifth want to verify whether we have a translational keyword being used
        If isTranslationalFound(strMsg, strWorkString, Header) Then
            ' Receives the normalized header so it can read the MIME boundary from strContentType.
            ' Its searches overwrite strWorkString with a reason that carries weight tags.
            XMLReports(8).longNumNumerator = XMLReports(8).longNumNumerator + 1
            XMLReports(8).longNumDenominator = XMLReports(8).longNumDenominator + 1
            Select Case FileTrans.variables.intResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified translational keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "This Message was filter because of a specified translational keyword entry: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "This Message was filter because of a specified translational keyword entry: " + strWorkString
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            XMLReports(8).longNumDenominator = XMLReports(8).longNumDenominator + 1
        End If

        'Sixth want to verify the Subject is not causing the need to filter the message
        If isSubject(Header, strReason) Then
            ' isSubject writes straight into strReason. On a hit it holds the whole subject. When
            ' the subject list is enabled and nothing matches, it holds an empty string, which
            ' replaces whatever reason text the caller passed in.
            XMLReports(10).longNumNumerator = XMLReports(10).longNumNumerator + 1
            XMLReports(10).longNumDenominator = XMLReports(10).longNumDenominator + 1
            Select Case FileSubject.variables.intResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "Subject Line: " + strReason
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "Subject Line: " + strReason
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "Subject Line: " + strReason
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        Else
            XMLReports(10).longNumDenominator = XMLReports(10).longNumDenominator + 1
        End If

        'Last let the user scripts set as a filter decide
        Dim intScriptResponse As Integer
        ' Scripts have no statistics slot. intScriptResponse carries the option chosen by the
        ' script, so the same response codes apply.
        If isUserScript(strMsg, Header, strWorkString, intScriptResponse, svc) Then
            ' If the script flagged the message but left its option at the preset -1, or any value
            ' outside 0 to 4, no case matches and isFiltered2 returns False.
            Select Case intScriptResponse
                Case 0
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    isFiltered2 = True
                    Exit Function
                Case 1
                    'Clear out all remote rcpt
                    Array.Clear(strRemoteUsers, 0, strRemoteUsers.Length)
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "User Script: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 2
                    boolDeleteMsg = True
                    isFiltered2 = True
                    Exit Function
                Case 3
                    For idx = 0 To strRemoteUsers.GetLength(0) - 1
                        If Not Trim(strRemoteUsers(idx)) = "" Then
                            strRemoteUsers(idx) = "~" + strRemoteUsers(idx)
                        End If
                    Next
                    'Place User information into remote users
                    strRemoteUsers(0) = strASAddresslocal
                    strReason = "User Script: " + strWorkString
                    isFiltered2 = True
                    Exit Function
                Case 4
                    strReason = "User Script: " + strWorkString
                    HeaderNew.strSubject = "Subject: [SPAM] " + FilterHeader.RemoveEntryName(HeaderNew.strSubject)
                    isFiltered2 = True
                    Exit Function
            End Select
        End If

        ' Reached only when no check returned, so the result is still the False set at the top.
        idx = 0
        iString = Nothing
        strWorkString = Nothing
    End Function

    ''' <summary>
    ''' Looks up the sender in the send routing table, comparing trimmed, case-insensitive
    ''' addresses. The first match clears strEmailAddress, stores the replacement address (trimmed
    ''' and lower-cased) in slot 0 and returns True. A Nothing or empty sender returns False.
    ''' </summary>
    Function processSenderRules(ByVal strFromEmailAddress As String, ByRef strEmailAddress() As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        'This function will translate the from email address.  You pass the From email address and It will translate the address
        Dim idxRoute As Integer, idxFrom As Integer
        If strFromEmailAddress Is Nothing Or strFromEmailAddress = "" Then Return False

        If Not FileRulesSend.strRules Is Nothing Then
            ' The scan returns False at the first slot whose original address is blank, so rules
            ' must be stored contiguously from slot 0. Entries after a gap are never reached.
            For idxRoute = 0 To FileRulesSend.strRules.GetLength(0) - 1
                'verify we got and end to the rules index before we leave the code we could look from the boolEnabled
                If LCase(Trim(FileRulesSend.strRules(idxRoute).strOrgEmail)) = "" Then Return False

                If LCase(Trim(FileRulesSend.strRules(idxRoute).strOrgEmail).Trim) = LCase(Trim(strFromEmailAddress).Trim) Then
                    ' Copy data into proper string data
                    Array.Clear(strEmailAddress, 0, strEmailAddress.GetLength(0))
                    strEmailAddress(0) = LCase(Trim(FileRulesSend.strRules(idxRoute).strNewEmail).Trim)
                    Return True
                End If
            Next
        End If
        processSenderRules = False
        'clear the variables
        idxRoute = 0
        idxFrom = 0
    End Function

    ''' <summary>
    ''' Rewrites recipients in place from the recipient routing table. Each recipient is compared,
    ''' trimmed and case-insensitively, with each rule's original address, and the first matching
    ''' rule replaces it with the trimmed, lower-cased new address. The result is True if at least
    ''' one recipient changed, and False for a Nothing or empty array.
    ''' </summary>
    Function processRcptRules(ByRef strEmailAddress() As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        'For using this module for translating the Recpt's Address you need to pass the strRemoteUsers() as an array of type string
        Dim idxRoute As Integer, idxRcpt As Integer
        If strEmailAddress Is Nothing OrElse strEmailAddress.GetLength(0) = 0 Then Return False
        If Not FileRulesRcpt.strRules Is Nothing Then
            For idxRcpt = 0 To strEmailAddress.GetLength(0) - 1
                For idxRoute = 0 To FileRulesRcpt.strRules.GetLength(0) - 1
                    If Trim(strEmailAddress(idxRcpt)) = "" Then Exit Function
                    'verify we got and end to the rules index before we leave the code we could look from the boolEnabled
                    If LCase(Trim(FileRulesRcpt.strRules(idxRoute).strOrgEmail)) = "" Then Exit For
                    If LCase(Trim(FileRulesRcpt.strRules(idxRoute).strOrgEmail)) = LCase(Trim(strEmailAddress(idxRcpt))) Then
                        ' Exit For then moves to the next recipient, so a rewritten address is not
                        ' matched again against later rules.
                        strEmailAddress(idxRcpt) = LCase(Trim(FileRulesRcpt.strRules(idxRoute).strNewEmail))
                        processRcptRules = True
                        Exit For
                    End If
                Next
            Next
        End If
        'clear the variables
        idxRoute = 0
        idxRcpt = 0
    End Function

    ''' <summary>
    ''' Runs the enabled user scripts in table order against a structure holding the message and the
    ''' main header fields. The first script that sets boolFilterMessage decides: its
    ''' strFilteredHeaderItem becomes the reason and its intFilterOption becomes the response code.
    ''' Returns False when scripts are disabled or no script flags the message.
    ''' </summary>
    Private Function isUserScript(ByVal strMessage As String, ByVal Header As Priritia.Messaging.HeaderReader.Header, ByRef strFilterReason As String, ByRef intDoWhat As Integer, ByRef svc As System.ServiceProcess.ServiceBase) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Not FileScripts.variables.boolEnabled Then Return False
        Dim FilterScript As New classStructures
        Dim sa As Priritia.Scripting.Access
        Dim x As Integer
        ' Each row of strScripts is one script. Column 0 is the enabled flag, compared with
        ' Boolean.TrueString. Column 1 is a language code. Column 2 is the text passed to sa.Read.
        ' Only rows whose code is "0" pass the check below, and those run as JScript.
        For x = 0 To FileScripts.variables.strScripts.GetLength(0) - 1
            If FileScripts.variables.strScripts(x, 0) = Boolean.TrueString Then
                If FileScripts.variables.strScripts(x, 1) = "0" Then
                    sa = New Priritia.Scripting.Access
                    sa.strPassword = "--ARX--"
                    Dim errString As String
                    Select Case FileScripts.variables.strScripts(x, 1)

                        Case "0"
                            sa.Language = "JScript"
                        Case "1"
                            sa.Language = "VBScript"
                    End Select
                    ' A read failure skips the row silently; only a failure to run is logged.
                    If sa.Read(FileScripts.variables.strScripts(x, 2), errString, False, False) Then
                        With FilterScript
                            .strCC = Header.strCc
                            .strDate = Header.strDate
                            .strFrom = Header.strFrom
                            .strMessage = strMessage
                            .strSubject = Header.strSubject
                            .strTO = Header.strTo
                            ' Preset to -1 so that a script which flags the message without
                            ' choosing an option yields a code isFiltered2 does not act on.
                            .intFilterOption = -1
                        End With
                        ' The same FilterScript object is handed to every script row, with the
                        ' fields above refreshed before each run.
                        sa.AddProperty("email", FilterScript)
                        ' Each script must provide an entry function named main.
                        If sa.Run("main", errString) Then
                            If FilterScript.boolFilterMessage Then
                                isUserScript = True
                                strFilterReason = FilterScript.strFilteredHeaderItem
                                intDoWhat = FilterScript.intFilterOption
                                Exit Function
                            End If
                        Else
                            ' The failure is logged as an error with event id 3500 under the
                            ' service's event source, and the loop then moves on to the next
                            ' script.
                            EventLog.WriteEntry(svc.EventLog.Source, "The following user script failed: " & FileScripts.variables.strScripts(x, 2) & " The error returned is below:" & vbLf & errString, EventLogEntryType.Error, 3500)
                        End If
                    End If
                    sa = Nothing
                End If
            End If
        Next
        FilterScript = Nothing
        x = 0
    End Function

    ''' <summary>
    ''' Returns True, meaning the message is filtered, when the sender's domain cannot be resolved.
    ''' It returns False for a disabled check, a Nothing address, an address with nothing after "@",
    ''' a domain matching an entry in the FileDNS exemption list, or a domain that resolves.
    ''' </summary>
    Private Function DNSLookup(ByVal strEmailAddress As String, ByVal strSpamAddress As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Not FileDNS.variables.boolEnabled Then Return False
        If strEmailAddress Is Nothing Then Return False
        ' Grab the IP address for the Domain and Load into Structure
        ' If Address is resolved then check domain, else report domain can not be resolved
        'Look in the DNS Dynamic Reference File
        Try
            ' InStr returns 0 when there is no "@", so Mid then starts at position 1 and the whole
            ' string is tested. A trailing "@" leaves an empty remainder and returns False.
            If Trim(Mid(strEmailAddress, InStr(1, strEmailAddress, "@", CompareMethod.Text) + 1)) = "" Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Dim fx As New Priritia.Strings.Functions
        ' The text after "@" is passed through GetDomain. That result is both checked against the
        ' exemption list and resolved.
        strEmailAddress = fx.GetDomain(Mid(strEmailAddress, InStr(1, strEmailAddress, "@", CompareMethod.Text) + 1))
        If CheckDNSList(strEmailAddress) Then
            Return False
        End If
        Dim hostem As System.Net.IPHostEntry
        Try
            hostem = New System.Net.IPHostEntry
            ' Only whether Resolve throws matters here; the returned entry is discarded.
            hostem = System.Net.Dns.Resolve(strEmailAddress)
            hostem = Nothing
        Catch ex As Exception
            Return True
        End Try
        fx = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the sender's domain is found in the DNS blacklist zone. It first resolves
    ''' a fixed name inside that zone as a probe; if the probe throws, the zone counts as
    ''' unreachable and the result is False. Domains that match the FileDNSBlack exemption list are
    ''' never flagged.
    ''' </summary>
    Private Function DNSBlackListLookup(ByVal strEmailAddress As String, ByVal strSpamAddress As String) As Boolean
        'Always use the strFrom address when doing a reverse lookup on the domain
        If Not VerifyPassword() Then Exit Function
        If Not FileDNSBlack.variables.boolEnabled Then Return False
        Try
            Dim hostem As System.Net.IPHostEntry
            hostem = New System.Net.IPHostEntry
            hostem = System.Net.Dns.Resolve("place4porn.net.in.dnsbl.org")
            hostem = Nothing
        Catch ex As Exception
            Return False
        End Try
        ' The text after "@" is used as it stands, without the GetDomain step that DNSLookup
        ' applies.
        If CheckDNSBlackList(Mid(strEmailAddress, InStr(1, strEmailAddress, "@", CompareMethod.Text) + 1)) Then
            Return False
        End If
        Try
            Dim hostem As System.Net.IPHostEntry
            hostem = New System.Net.IPHostEntry
            ' The query name is the trimmed domain followed by the zone suffix. A successful
            ' resolve means the domain is listed and returns True; any exception returns False.
            hostem = System.Net.Dns.Resolve(Trim(Mid(strEmailAddress, InStr(1, strEmailAddress, "@", CompareMethod.Text) + 1)) + ".in.dnsbl.org")
            Return True
            hostem = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Substring test against the FileDNS exemption list. It returns True when any entry occurs
    ''' inside strDomain, ignoring case and surrounding spaces; for example, the entry "example.org"
    ''' exempts "mail.example.org". Entries start at index 20, and the first blank entry ends the
    ''' list.
    ''' </summary>
    Private Function CheckDNSList(ByVal strDomain As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        Dim idxDOM As Integer
        For idxDOM = 0 To 20000
            If Trim(FileDNS.variables.strDomains(idxDOM + 20)) = "" Then
                Return False
            End If
            If InStr(1, UCase(Trim(strDomain)), UCase(Trim(FileDNS.variables.strDomains(idxDOM + 20))), CompareMethod.Text) > 0 Then
                Return True
            End If
        Next
        idxDOM = 0
    End Function

    ''' <summary>
    ''' Applies the same substring rule as CheckDNSList, but against the FileDNSBlack exemption
    ''' list.
    ''' </summary>
    Private Function CheckDNSBlackList(ByVal strDomain As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        Dim idxDOM As Integer
        For idxDOM = 0 To 20000
            If Trim(FileDNSBlack.variables.strDomains(idxDOM + 20)) = "" Then
                Return False
            End If
            If InStr(1, UCase(Trim(strDomain)), UCase(Trim(FileDNSBlack.variables.strDomains(idxDOM + 20))), CompareMethod.Text) > 0 Then
                Return True
            End If
        Next
        idxDOM = 0
    End Function

    Private Function isBlackListed(ByVal strEmailAddress As String, ByRef strReason As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Not FileBlockedDomains.variables.boolEnabled Then Return False
        ' CheckBlackList does the matching and fills strReason. This function only adds the
        ' enabled check.
        isBlackListed = CheckBlackList(strEmailAddress, strReason)
    End Function

    Private Function CheckBlackList(ByVal strDomain As String, ByRef strReason As String) As Boolean
        If Not VerifyPassword() Then Exit Function

        Dim idxDOM As Integer
        For idxDOM = 0 To 20000
            If Trim(FileBlockedDomains.variables.strDomains(idxDOM + 20)) = "" Then
                strReason = ""
                Return False
            End If

            If InStr(1, UCase(Trim(strDomain)), UCase(Trim(FileBlockedDomains.variables.strDomains(idxDOM + 20))), CompareMethod.Text) > 0 Then
                strReason = UCase(Trim(FileBlockedDomains.variables.strDomains(idxDOM + 20)))
                Return True
            End If
        Next
        idxDOM = 0
    End Function

    Private Function isSubject(ByVal Header As Priritia.Messaging.HeaderReader.Header, ByRef strReason As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Not FileSubject.variables.boolEnabled Then Return False
        Dim newHeaderReader As New Priritia.Messaging.HeaderReader
        newHeaderReader.strClassPassword = "--GALROZA--"
        ' A disabled subject list returns False and leaves strReason untouched. Only an enabled
        ' list lets CheckSubject write to it.
        isSubject = CheckSubject(Header.strSubject, strReason)
    End Function

    ''' <summary>
    ''' Looks for any subject-list entry inside the subject text, ignoring case and surrounding
    ''' spaces. The list is FileSubject.variables.strDomains from index 20 to the first blank entry.
    ''' On a hit strReason is the untrimmed subject itself, not the matched entry.
    ''' </summary>
    Private Function CheckSubject(ByVal strSubject As String, ByRef strReason As String) As Boolean
        Dim idxDOM As Integer
        If Not VerifyPassword() Then Exit Function
        For idxDOM = 0 To 20000
            If Trim(FileSubject.variables.strDomains(idxDOM + 20)) = "" Then
                strReason = ""
                Return False
            End If
            If InStr(1, UCase(Trim(strSubject)), UCase(Trim(FileSubject.variables.strDomains(idxDOM + 20))), CompareMethod.Text) > 0 Then
                strReason = strSubject
                Return True
            End If
        Next
        idxDOM = 0
    End Function

    ' Verify if white listed, else check if in blocked/filtered list
    Private Function isWhiteListed(ByVal strEmailAddress As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Not FileWhiteList.variables.boolEnabled Then Return False

        ' When the whitelist is disabled, no sender counts as whitelisted and every check runs.
        isWhiteListed = CheckWhiteList(strEmailAddress)
    End Function

    'This is a private function used here only for isWhiteListed
    Private Function CheckWhiteList(ByVal strDomain As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        Dim idxDOM As Integer
        For idxDOM = 0 To 20000
            ' Applies the same substring rule as the other list checks. For example, the entry
            ' "partner.com" whitelists every sender address that contains it.
            If Trim(FileWhiteList.variables.strDomains(idxDOM + 20)) = "" Then Return False
            If InStr(1, UCase(Trim(strDomain)), UCase(Trim(FileWhiteList.variables.strDomains(idxDOM + 20))), CompareMethod.Text) > 0 Then
                Return True
            End If
        Next
        idxDOM = 0
    End Function

    ' Scan the Message Body for any Filterable Keywords
    Private Function isKeywordFound(ByVal strMsg As String, ByRef strReason As String) As Boolean
        ' Returns True at the first keyword contained in the message, and strReason gets the
        ' keyword as stored. Both sides are upper-cased, so the binary comparison acts
        ' case-insensitively. Keywords come from FileKeywords.variables.strDomains, from index 20
        ' to the first blank entry. A Nothing message returns the default False.
        If Not VerifyPassword() Then Exit Function
        Dim iFilter As New Priritia.Strings.Functions

        If Not FileKeywords.variables.boolEnabled Then Return False

        Dim idx As Integer = 0
        If Not strMsg Is Nothing Then
            ' Find Keywords
            strMsg = strMsg.ToUpper
            ' This logic is searching the message for the keyword, so obviously this is not valid for the whole message.
            '  Therefore filters like Subject and Content Type need to be check expicitly in their respective functions.

            For idx = 0 To 20000
                If Trim(FileKeywords.variables.strDomains(idx + 20)) = "" Then Exit For
                ' The keyword is upper-cased but not trimmed, so any leading or trailing spaces in
                ' an entry must also appear in the message. For example, " free " matches only
                ' with a space on each side.
                If InStr(1, strMsg, FileKeywords.variables.strDomains(idx + 20).ToUpper, CompareMethod.Binary) > 0 Then
                    strReason = FileKeywords.variables.strDomains(idx + 20)
                    Return True
                End If
            Next

            idx = 0
            iFilter = Nothing
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks each content-type entry of the header against the attachment list. Rows of
    ''' strKeywords from index 20 hold the reason text in column 0, "1" in column 1 when active, and
    ''' the pattern in column 2; the first blank pattern ends the list. The first active pattern
    ''' found inside any content type, ignoring case, returns True with column 0 as strReason.
    ''' </summary>
    Private Function isContentFiltered(ByVal Header As Priritia.Messaging.HeaderReader.Header, ByRef strReason As String) As Boolean
        ' Scan the Message Body for any Filterable Keywords
        If Not VerifyPassword() Then Exit Function

        If Not FileContentFiltered.variables.boolEnabled Then Return False

        Dim idxItem As Integer, idxKey As Integer
        ' A header without content-type entries returns the default False.
        If Not Header.strContentTypeMessage Is Nothing Then
            For idxItem = 0 To Header.strContentTypeMessage.Length - 1
                If Not Header.strContentTypeMessage(idxItem) Is Nothing Then
                    For idxKey = 0 To 20000
                        If Trim(FileContentFiltered.variables.strKeywords(idxKey + 20, 2)) = "" Then Exit For
                        If FileContentFiltered.variables.strKeywords(idxKey + 20, 1) = "1" Then
                            If InStr(UCase(Header.strContentTypeMessage(idxItem)), UCase(FileContentFiltered.variables.strKeywords(idxKey + 20, 2)), CompareMethod.Text) > 0 Then
                                strReason = FileContentFiltered.variables.strKeywords(idxKey + 20, 0)
                                Return True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        'Clear all variables initialized
        idxItem = 0
        idxKey = 0
    End Function

    ''' <summary>
    ''' Works like isKeywordFound but over FileAutoKeywords.variables.strKeywords. Column 0 is the
    ''' keyword and column 1 must be "1" for the row to count; the first blank keyword ends the
    ''' list. The keyword is trimmed and upper-cased before the search, and strReason gets the
    ''' stored, untrimmed keyword.
    ''' </summary>
    Private Function isAutoKeywordFound(ByVal strMsg As String, ByRef strReason As String) As Boolean
        ' Scan the Message Body for any Filterable Keywords
        If Not VerifyPassword() Then Exit Function

        Dim iFilter As New Priritia.Strings.Functions
        If Not FileAutoKeywords.variables.boolEnabled Then Return False
        Dim idx As Integer = 0

        If Not strMsg Is Nothing Then
            ' Find Keywords
            strMsg = strMsg.ToUpper
            For idx = 0 To 20000
                If Trim(FileAutoKeywords.variables.strKeywords(idx + 20, 0)) = "" Then
                    Exit For
                End If
                If FileAutoKeywords.variables.strKeywords(idx + 20, 1) = "1" Then
                    If InStr(1, strMsg, Trim(FileAutoKeywords.variables.strKeywords(idx + 20, 0).ToUpper), CompareMethod.Binary) > 0 Then
                        strReason = FileAutoKeywords.variables.strKeywords(idx + 20, 0)
                        Return True
                    End If
                End If
            Next

            idx = 0
            iFilter = Nothing
            Return False
        End If
    End Function

    ' Scan the Message Body for any Filterable Translational Keywords
    Private Function isTranslationalFound(ByVal strMsg As String, ByRef strReason As String, ByVal Header As Priritia.Messaging.HeaderReader.Header) As Boolean
        ' Scan the Message Body for any Filterable Keywords
        If Not VerifyPassword() Then Exit Function
        ' Scores the message by rerunning the keyword and auto keyword searches on progressively
        ' transformed copies of its text. Stripped HTML, removed symbols, removed digits,
        ' translated non-US characters and translated symbols each form a stage, and the message
        ' counts as found once the score reaches FileTrans.variables.intThreshold. A base64 part
        ' is decoded first so its text can be searched.
        Dim decTrans As Priritia.Strings.galrozaAsciiDec

        If Not FileTrans.variables.boolEnabled Then Return False
        Dim iFilter As New Priritia.Strings.Functions
        ' Scoring starts at -1. Each list that hits adds 5 in the HTML stage, 10 for removed
        ' symbols, 4 for removed digits, 2 for translated non-US characters and 1 for translated
        ' symbols. A stage that brings the total to intThreshold marks the message found and skips
        ' the later stages. Example: with threshold 9 and both lists hitting after HTML removal,
        ' -1 + 5 + 5 = 9, so the message is found at the first stage.
        Dim idx As Integer = 0, intWeight As Integer = -1
        ' Find Keywords
        Dim strOriginal As String = strMsg
        ' The searches see the upper-case copy. strOriginal keeps the original case because base64
        ' text is case-sensitive.
        strMsg = strMsg.ToUpper

        Dim strEncStart As String = strMsg, intEncStart As Integer
        ' Set the start of the encodeing
        Dim strEncStart1 As String = "CONTENT-TRANSFER-ENCODING: BASE64"
        ' Set the end of the encoding
        Dim strEncEnd As String = vbCrLf
        ' Set the location of the beginning and ending of the encoding
        Dim intEncStart1, intEncEnd1, intBoundaryStartBase64 As Integer
        ' Set the three seperate sections of the message
        Dim strData As String, strBeginning As String
        ' Set the boundary under the content type header
        Dim strBoundary As String

        ' Only the first base64 part is handled. Trace: with the 33-character marker at position
        ' 100, strBeginning keeps characters 1 to 134 of the upper-case text, and strData starts
        ' at character 134 of the original. The boundary is the header text after "BOUNDARY=" with
        ' its first and last characters, the quotes, dropped. Any failure in this block, such as a
        ' missing marker end, a short boundary or a decode error, is swallowed and leaves strMsg
        ' as the whole upper-case message.
        Try
            ' Look for the start of the encoding of the Sender, in this case base64
            intEncStart1 = InStr(strMsg, strEncStart1, CompareMethod.Text)
            ' If the where is an Encoding then start
            If intEncStart1 <> 0 Then
                ' Find the end of the Encoding
                intEncEnd1 = InStr(intEncStart1, strMsg, strEncEnd, CompareMethod.Text)
                ' If the where is an End to the encoding then start
                If intEncEnd1 <> 0 Then
                    ' Find the start of the boundary
                    intBoundaryStartBase64 = InStr(Header.strContentType, "BOUNDARY=", CompareMethod.Text)
                    ' If the where is a boundary continue
                    If intBoundaryStartBase64 > 0 Then
                        ' Grab the entire boundary
                        strBoundary = Mid(Header.strContentType, intBoundaryStartBase64 + "BOUNDARY".Length + 1).Trim
                        ' Grab just the boundary and strip off the quotes
                        strBoundary = Mid(strBoundary, 2, strBoundary.Length - 2)
                        ' Grab the beginning to the encoding
                        strBeginning = Mid(strMsg, 1, intEncStart1 + strEncStart1.Length + 1)
                        ' Grab the data from the encoding
                        strData = Mid(strOriginal, intEncStart1 + strEncStart1.Length + 1)
                        ' Grab just the data until the end of the encoding
                        strData = Mid(strData, 1, InStr("--" & strData & "--", strBoundary, CompareMethod.Text) - 5).Trim

                        ' strData is cut where the boundary appears. Searching inside "--" &
                        ' strData & "--" shifts positions by 2, so subtracting 5 ends the text
                        ' three characters before the boundary, and Trim removes the leftover line
                        ' break. If the boundary is missing, the length becomes -5, Mid throws and
                        ' the Catch absorbs it. The cut text is decoded as base64, converted with
                        ' the system default code page, upper-cased and appended to strBeginning.
                        ' Anything after the encoded part is dropped.
                        Dim base64 As New XceedBinaryEncodingLib.XceedBinaryEncoding
                        base64.License("<XCEED-LICENSE-KEY>")
                        base64.EncodingFormat = New XceedBinaryEncodingLib.XceedBase64EncodingFormat
                        Dim values As Object
                        values = base64.FromString(strData)

                        strData = System.Text.Encoding.Default.GetString(values).ToUpper

                        ' Rebuild string back together
                        strMsg = strBeginning & strData

                        ' Release Resources
                        base64 = Nothing
                        values = Nothing
                        strBeginning = Nothing
                        strData = Nothing
                        strBoundary = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Both decoding passes are applied to the rebuilt text, so the searches below see decoded
        ' content from the base64 part as well.
        decTrans = New Priritia.Strings.galrozaAsciiDec
        decTrans.strClassPassword = "--GALROZA--"
        strMsg = decTrans.DecodeDec(strMsg)
        strMsg = decTrans.DecodeHex(strMsg)
        ' The HTML stage runs only for texts of at most 20000 characters and only when
        ' boolRemoveHtml is set. Otherwise the stages below start from the decoded text unchanged.
        If strMsg.Length <= 20000 Then
            If FileTrans.variables.boolRemoveHtml = True Then
                strMsg = iFilter.RemoveHTMLTags(strMsg)
                ' intList selects the lists searched: 0 means both, 1 keywords only, 2 auto
                ' keywords only.
                If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 2 Then
                    If isAutoKeywordFound(strMsg, strReason) Then
                        ' On each hit, the search function first replaces strReason with the
                        ' matched entry. A weight tag is then appended that shows the score before
                        ' this hit's points are added, so the final reason text describes the last
                        ' hit only.
                        strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileAutoKeywords.variables.strKeywords(idx + 20, 0) & "-After removing HTML"
                        intWeight += 5
                    End If
                End If
                If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 1 Then
                    If isKeywordFound(strMsg, strReason) Then
                        strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileKeywords.variables.strDomains(idx + 20) & "-After removing HTML"
                        intWeight += 5
                    End If
                End If
                ' The threshold is tested after each stage's searches. An intThreshold of -1 or
                ' lower is met as soon as this stage runs, even with no hits.
                If FileTrans.variables.intThreshold <= intWeight Then
                    isTranslationalFound = True
                End If
            End If
        End If

        ' Snapshot of the text after the HTML stage; the symbol-translation stage restarts from
        ' it.
        Dim strMsgBeforeSymbols As String = strMsg
        ' Each later stage runs only if no earlier stage reached the threshold, and it works on
        ' the text left by the stage before it. Removals therefore accumulate: symbols first, then
        ' digits, then the non-US translation.
        If FileTrans.variables.boolRemoveSymbols = True And Not isTranslationalFound Then
            strMsg = iFilter.RemoveSymbols(strMsg)
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 2 Then
                If isAutoKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileAutoKeywords.variables.strKeywords(idx + 20, 0) & "-After removing HTML & Symbols"
                    intWeight += 10
                End If
            End If
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 1 Then
                If isKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileKeywords.variables.strDomains(idx + 20) & "-After removing HTML & Symbols"
                    intWeight += 10
                End If
            End If
            If FileTrans.variables.intThreshold <= intWeight Then
                isTranslationalFound = True
            End If
        End If

        ' Digits are removed from the text that has already lost its symbols.
        If FileTrans.variables.boolRemoveNumbers = True And Not isTranslationalFound Then
            strMsg = iFilter.RemoveNumbers(strMsg)
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 2 Then
                If isAutoKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileAutoKeywords.variables.strKeywords(idx + 20, 0) & "-After removing Digits"
                    intWeight += 4
                End If
            End If
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 1 Then
                If isKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileKeywords.variables.strDomains(idx + 20) & "-After removing Digits"
                    intWeight += 4
                End If
            End If
            If FileTrans.variables.intThreshold <= intWeight Then
                isTranslationalFound = True
            End If
        End If

        ' Non-US characters are translated in the text that has already lost its symbols and
        ' digits.
        If FileTrans.variables.boolTransNonUS = True And Not isTranslationalFound Then
            strMsg = iFilter.TranslateForeignChar(strMsg)
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 2 Then
                If isAutoKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileAutoKeywords.variables.strKeywords(idx + 20, 0) & "-After translating non-US"
                    intWeight += 2
                End If
            End If
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 1 Then
                If isKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileKeywords.variables.strDomains(idx + 20) & "-After translating non-US"
                    intWeight += 2
                End If
            End If
            If FileTrans.variables.intThreshold <= intWeight Then
                isTranslationalFound = True
            End If
        End If
        ' Restores the post-HTML text so that symbol translation works on text that still contains
        ' its symbols and digits. After the removal stages there would be no symbols left to
        ' translate.
        strMsg = strMsgBeforeSymbols
        If FileTrans.variables.boolTransSymbols = True And Not isTranslationalFound Then
            strMsg = iFilter.TranslateSymbols(strMsg)
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 2 Then
                If isAutoKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileAutoKeywords.variables.strKeywords(idx + 20, 0) & "-After Translating Symbols"
                    intWeight += 1
                End If
            End If
            If FileTrans.variables.intList = 0 Or FileTrans.variables.intList = 1 Then
                If isKeywordFound(strMsg, strReason) Then
                    strReason &= " **@Weight=" & Trim(Str(intWeight)) & " " & FileKeywords.variables.strDomains(idx + 20) & "-After Translating Symbols"
                    intWeight += 1
                End If
            End If
            If FileTrans.variables.intThreshold <= intWeight Then
                isTranslationalFound = True
            End If
        End If
        'clear all variables initialized
        idx = 0
        iFilter = Nothing
        decTrans = Nothing
        intWeight = 0
        strMsgBeforeSymbols = Nothing
        intEncStart = 0
        strEncStart1 = Nothing
        strEncEnd = Nothing
        intEncStart1 = Nothing
        intEncEnd1 = Nothing
    End Function
#End Region

End Class
