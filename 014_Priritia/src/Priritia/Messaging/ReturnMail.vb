' Builds a failure Delivery Status Notification and sends it back to the sender of a message that
' could not be delivered. Both public send methods first check the caller-set license field
' through VerifyPassword. They then skip senders that look like delivery reports, build the report
' text with ConstructReturnMessage, and hand it to an SMTPMail instance with an empty sender.
' SendDNS uses SMTPMail's DNS route, while Send passes an explicit server, port, optional
' credentials and a ServiceBase.
Imports System.ServiceProcess
Imports System.Windows.Forms

Namespace Priritia.Messaging
Public Class ReturnMail
    Private strAppName As String = "SMTP Return Message"
    ''' <summary>
    ''' Callers must set this before calling Send or SendDNS, or VerifyPassword raises error 9999.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    ''' <summary>
    ''' On a mismatch Err.Raise throws, so callers get an exception instead of a False result.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' strError is ByRef and is passed straight to SendviaDNS, so any failure text it sets reaches
    ''' the caller.
    ''' </summary>
    Public Function SendDNS(ByVal strFrom As String, ByVal strTo As String, ByVal strLocalServername As String, ByVal strLocalDomain As String, ByVal strEmailMessage As String, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            Dim objRM As New SMTPMail
            ' The SMTPMail instance keeps its own license field, which must be set before any of
            ' its send calls.
            objRM.strClassPassword = "--GALROZA--"

            ' The report built here declares report-type=delivery-status, so skipping such senders
            ' keeps two servers from bouncing reports back and forth. The skip is reported as
            ' success.
            If (InStr(strFrom.ToLower, "report-type=delivery-status", CompareMethod.Text) > 0) Then
                'Dont send a message back to deliver-status
                SendDNS = True
                Exit Function
            End If

            Dim strMsg As String = ConstructReturnMessage(strFrom, strTo, strLocalServername, strLocalDomain, strEmailMessage)

            ' "<>" is the SMTP null reverse path, which marks the report as a bounce so receivers
            ' do not bounce it again.
            SendDNS = objRM.SendviaDNS("<>", strFrom, strMsg, Nothing, strError)
        End If
    End Function

    Public Function Send(ByVal strSmtpServer As String, ByVal strSmtpPort As String, ByVal strSourceEmail As String, ByVal strDestEmail As String, ByVal strLocalServername As String, ByVal strLocalDomain As String, ByVal strEmailMessage As String, ByVal svc As ServiceBase, Optional ByVal boolAuthenticate As Boolean = False, Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "", Optional ByRef strMessage As String = "") As Boolean
        If VerifyPassword() Then
            Dim objRM As New SMTPMail
            objRM.strClassPassword = "--GALROZA--"

            If (InStr(strSourceEmail.ToLower, "report-type=delivery-status", CompareMethod.Text) > 0) Then
                'Dont send a message back to deliver-status
                Send = True
                Exit Function
            End If

            ' The report goes back to the original sender, passed as a one-element recipient
            ' array.
            Dim strTo(0) As String
            strTo(0) = strSourceEmail
            Dim strMsg As String = ConstructReturnMessage(strSourceEmail, strDestEmail, strLocalServername, strLocalDomain, strEmailMessage)
            ' strMessage is ByRef and carries SendEmail's status text back to the caller.
            Send = objRM.SendEmail(strSmtpServer, strSmtpPort, False, "<>", strTo, "<>", strMsg, 60, strLocalServername, svc, boolAuthenticate, strUsername, strPassword, 3, strMessage)
        End If
    End Function

    ''' <summary>
    ''' strSource is the original sender, who receives the report. strDest is the recipient whose
    ''' delivery failed.
    ''' </summary>
    Private Function ConstructReturnMessage(ByVal strSource As String, ByVal strDest As String, ByVal strLocalServername As String, ByVal strLocalDomain As String, ByVal strMessage As String) As String
        Dim strReturnMsg As String = ""
        Dim intMsgIdx As Integer
        ' The boundary ends with the local domain, so it varies by host.
        Dim strBoundary As String = "GALROZA--Return--Email" & strLocalDomain
        Dim strBoundaryStart As String = "--" & strBoundary
        Dim strBoundaryEnd As String = "--" & strBoundary & "--"
        Dim strMailerDaemon As String = "Mailer-Daemon@" & strLocalDomain
        Dim strExHost As String = strLocalServername & "." & strLocalDomain

        Dim strDateNow As String
        Dim strTz As String

        ' The offset already includes daylight saving time.
        Dim tsOffset As TimeSpan = System.TimeZone.CurrentTimeZone.GetUtcOffset(Now)
        ' The sign comes from the whole offset, not from Hours, because Hours is 0 for an offset
        ' of -0:30. A -5:30 offset has Hours -5 and Minutes -30, which gives "-05" then "30", so
        ' "-0530".
        If tsOffset < TimeSpan.Zero Then
            strTz = "-" & Format(Math.Abs(tsOffset.Hours), "00")
        Else
            strTz = "+" & Format(tsOffset.Hours, "00")
        End If
        ' An offset of -5 hours gives "-0500", and 2 hours gives "+0200".
        strTz = strTz & Format(Math.Abs(tsOffset.Minutes), "00")
        strDateNow = Mid$(Format(Now, "dddd"), 1, 3) & Format(Now, ", dd MMM yyyy HH:mm:ss ") & strTz

        strReturnMsg = "Return-Path: <>" & vbCrLf
        strReturnMsg = strReturnMsg & "Received: from " & Mid$(strDest, InStr(strDest, "@", CompareMethod.Text) + 1) & " by " & strExHost & ";" & strDateNow & " with Priritia and Associates GALROZA POP3 Connector(" & Application.ProductVersion & ")" & vbCrLf

        strReturnMsg = strReturnMsg & "From: " & strMailerDaemon & vbCrLf
        strReturnMsg = strReturnMsg & "To: " & strSource & vbCrLf
        strReturnMsg = strReturnMsg & "Date: " & strDateNow & vbCrLf
        strReturnMsg = strReturnMsg & "MIME-Version: 1.0" & vbCrLf
        ' This header is what the delivery-status checks in Send and SendDNS look for.
        strReturnMsg = strReturnMsg & "Content-Type: multipart/report; report-type=delivery-status;" & vbCrLf & vbTab & "boundary =" & Chr(34) & strBoundary & Chr(34) & vbCrLf
        strReturnMsg = strReturnMsg & "Subject: Delivery Status Notification (Failure)" & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & "This is a MIME-formatted message." & vbCrLf
        strReturnMsg = strReturnMsg & "Portions of this message may be unreadable without a MIME-capable mail program." & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & strBoundaryStart & vbCrLf
        strReturnMsg = strReturnMsg & "Content-Type: text/plain; charset=unicode-1-1-utf-7" & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & "This is an automatically generated Delivery Status Notification." & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & "Delivery to the following recipients failed." & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & strDest & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & strBoundaryStart & vbCrLf
        strReturnMsg = strReturnMsg & "Content-Type: message/delivery-status" & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        ' Reporting-MTA and Final-Recipient use the "type;value" form of delivery-status fields.
        strReturnMsg = strReturnMsg & "Reporting-MTA: dns;" & strExHost & vbCrLf
        strReturnMsg = strReturnMsg & "Arrival-Date: " & strDateNow
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & "Final-Recipient: rfc822;" & strDest & vbCrLf
        strReturnMsg = strReturnMsg & "Action: failed" & vbCrLf
        ' 5.1.1 is the permanent-failure code for a bad destination mailbox.
        strReturnMsg = strReturnMsg & "Status: 5.1.1" & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        strReturnMsg = strReturnMsg & strBoundaryStart & vbCrLf
        strReturnMsg = strReturnMsg & "Content-Type: message/rfc822" & vbCrLf
        strReturnMsg = strReturnMsg & vbCrLf
        ' The original text may end with the SMTP data terminator CRLF "." CRLF. Cutting it off
        ' keeps the embedded copy from ending the transmission early.
        intMsgIdx = InStr(strMessage, vbCrLf & "." & vbCrLf, CompareMethod.Text)
        If intMsgIdx > 0 Then
            strMessage = Mid$(strMessage, 1, intMsgIdx - 1)
        End If
        strReturnMsg = strReturnMsg & strMessage & vbCrLf
        strReturnMsg = strReturnMsg & strBoundaryEnd & vbCrLf
        ' The message closes with a lone "." line, the SMTP end-of-data marker.
        strReturnMsg = strReturnMsg & vbCrLf & vbCrLf & "." & vbCrLf

        ConstructReturnMessage = strReturnMsg

    End Function


End Class
End Namespace
