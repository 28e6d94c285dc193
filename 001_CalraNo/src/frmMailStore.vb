''' <summary>
''' Shows one queued message from the message store and lets the user inspect, delete, report or
''' resend it. The caller sets strFileName before the form loads. The load handler reads that item
''' through the shared MsgStore, keeping the raw text in strMail and the parsed delivery details in
''' MsgStore.AMI, which fill the list view and status labels. The display and report buttons reuse
''' strMail. The AMI report, resend and redirect handlers read the item again so MsgStore.AMI is
''' current before they use it. Resending edits the record, writes it back with UpdateMsgStatus,
''' sends it using the SMTP routing settings in FileMain, and removes the item from the store only
''' after a successful send.
''' </summary>
Public Class frmMailStore
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Names the store item that every handler reads, updates or deletes, so it must be set before
    ''' the form is shown.
    ''' </summary>
    Public strFileName As String
    ''' <summary>
    ''' Holds the full message text; within this form it is only passed to ReadMSG on load, and the
    ''' display and report buttons use it afterwards.
    ''' </summary>
    Private strMail As String
    Public boolRoutable As Boolean
    ''' <summary>
    ''' One store instance per form, so the AMI record loaded by the last ReadMSG call is what each
    ''' handler edits and writes back.
    ''' </summary>
    Dim MsgStore As New Priritia.Messaging.MessageStore

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        MsgStore.strClassPassword = "--GALROZA--"
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub

    Private Sub cmdDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay.Click
        Dim frmMailStoreDisp As New frmMailStoreDisplay
        frmMailStoreDisp.strMail = Me.strMail
        frmMailStoreDisp.ShowDialog()

    End Sub

    ''' <summary>
    ''' A failed delete only shows a warning; the form closes either way.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If Not MsgStore.DeleteMSG(strFileName) Then
            MsgBox("Failed to completely remove Item in message store", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Delete")
        End If
        Me.Close()
    End Sub

    Private Sub frmMailStore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MsgStore.strClassPassword = "--GALROZA--"

        ' Column widths follow the list width; for example, a width of 510 gives 170 for Item and
        ' 300 for Details.
        Me.lstEML.Columns.Add("Item", CInt(Me.lstEML.Width / 3), HorizontalAlignment.Left)
        Me.lstEML.Columns.Add("Details", CInt(Me.lstEML.Width / 1.7), HorizontalAlignment.Left)
        ' On success the message text lands in strMail and the parsed record in MsgStore.AMI; on
        ' failure only the status label is set.
        If MsgStore.ReadMSG(strMail, strFileName, "") Then

            Dim objItem As System.Windows.Forms.ListViewItem
            objItem = New System.Windows.Forms.ListViewItem

            objItem = Me.lstEML.Items.Add("Source")
            objItem.SubItems.Add(MsgStore.AMI.strFromAddress)

            objItem = Me.lstEML.Items.Add("Delivery Attempts")
            objItem.SubItems.Add(CStr(MsgStore.AMI.intDeliveryAttempts))

            objItem = Me.lstEML.Items.Add("Days In Queue")
            objItem.SubItems.Add(CStr(MsgStore.AMI.intDaysInQueue))
            Dim i As Integer
            ' The comparison with "" also treats Nothing as empty in VB, so unset recipient slots
            ' get no row.
            For i = 0 To MsgStore.AMI.strToAddresses.GetLength(0) - 1
                If MsgStore.AMI.strToAddresses(i) <> "" Then
                    objItem = Me.lstEML.Items.Add("Recipient")
                    objItem.SubItems.Add(MsgStore.AMI.strToAddresses(i))
                End If
            Next i

            lblStatus.Text = MsgStore.AMI.strStatus

            ' Only the exact text "Failed" turns the label red; any other status, including an
            ' empty one, shows green.
            If lblStatus.Text = "Failed" Then
                lblStatus.ForeColor = Color.Red
            Else
                lblStatus.ForeColor = Color.Green
            End If
            Me.lblError.Text = "Errors: " & MsgStore.AMI.strError
        Else
            lblStatus.Text = "Unable to read AMI file"

        End If

    End Sub

    Private Sub cmdSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendMessage.Click
        Dim objWeb As New Priritia.Web.Tools
        ' The body keeps at most the first 65519 characters of the message before escaping, and
        ' shorter text passes through whole; the default mail client is opened with this mailto
        ' link.
        Dim ssURL As String = "mailto: support@mailhelp.example?subject=ANALYZE MESSAGE: ARXPOP-" & Application.ProductVersion & "&body=Below is the message that you would like to be submitted for review:: " & Uri.EscapeDataString(Strings.Left(strMail, 65519))
        objWeb.Browse(ssURL)
    End Sub

    Private Sub cmdSendHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendHeader.Click
        Dim ssHeader As String
        Dim objWeb As New Priritia.Web.Tools
        Dim objHeader As New Priritia.Messaging.HeaderReader
        objHeader.strClassPassword = "--GALROZA--"
        ' Only the header section pulled from the stored message is reported, capped the same way
        ' as the full message.
        ssHeader = objHeader.GrabHeader(strMail)

        Dim ssURL As String = "mailto: support@mailhelp.example?subject=ANALYZE HEADER: ARXPOP-" & Application.ProductVersion & "&body=Below is the message that you would like to be submitted for review:: " & Uri.EscapeDataString(Strings.Left(ssHeader, 65519))
        objWeb.Browse(ssURL)

    End Sub

    Private Sub cmdSendAMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendAMI.Click
        Dim strEML As String
        Dim objWeb As New Priritia.Web.Tools
        ' The message is read again only to refresh MsgStore.AMI; strAmiInfo is what gets sent.
        If MsgStore.ReadMSG(strEML, strFileName, "") Then
            Dim ssURL As String = "mailto: support@mailhelp.example?subject=ANALYZE AMI: ARXPOP-" & Application.ProductVersion & "&body=Below is the message that you would like to be submitted for review:: " & Uri.EscapeDataString(Strings.Left(MsgStore.AMI.strAmiInfo, 65519))
            objWeb.Browse(ssURL)
        Else
            MsgBox("Unable to read the EML, cannot send", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Send AMI")
        End If

    End Sub

    Private Sub cmdResend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResend.Click
        Dim objFunc As New Priritia.Strings.Functions
        Dim strEML As String
        Dim strError As String

        If MsgStore.ReadMSG(strEML, strFileName, "") Then
            ' Resetting attempts and status, then writing them back, requeues the item before the
            ' direct send is tried.
            MsgStore.AMI.intDeliveryAttempts = 0
            MsgStore.AMI.strStatus = "In Queue"
            MsgStore.UpdateMsgStatus(strFileName, "")
            ' Closing the form does not end this method, so the send below still runs.
            Me.Close()
        Else
            ' The status write is still attempted when the read fails; the user is then told to
            ' use the redirect path instead.
            MsgStore.UpdateMsgStatus(strFileName, "")
            MsgBox("Unable to update message store, try using the Resend To button", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Mail Store")
            Me.Close()
            Exit Sub
        End If

        ' An empty or invalid sender is replaced by "<>", the SMTP empty reverse path.
        If MsgStore.AMI.strFromAddress.Trim = "" Or objFunc.ValidateEmailaddress(MsgStore.AMI.strFromAddress, True) = False Then
            MsgStore.AMI.strFromAddress = "<>"
        End If
        Dim i As Integer
        ' Nothing entries are left as they are; each other entry is normalized before duplicates
        ' are removed.
        For i = 0 To MsgStore.AMI.strToAddresses.GetLength(0) - 1
            If Not MsgStore.AMI.strToAddresses(i) Is Nothing Then
                MsgStore.AMI.strToAddresses(i) = objFunc.FixEmailAddress(MsgStore.AMI.strToAddresses(i), False)
            End If
        Next
        MsgStore.AMI.strToAddresses = objFunc.RemoveDuplicates(MsgStore.AMI.strToAddresses)

        Dim mySMTPSend As New Priritia.Messaging.SMTPMail
        mySMTPSend.strClassPassword = "--GALROZA--"
        With FileMain
            ' Server, port, credentials and postmaster come from FileMain; a timeout setting that
            ' is not numeric makes CInt throw.
            If mySMTPSend.SendEmail(.SMTPRouting.strServername, .SMTPRouting.strPort, True, MsgStore.AMI.strFromAddress, MsgStore.AMI.strToAddresses, FileMain.Variables.PostMaster, strEML, _
                                     CInt(FileMain.Variables.strSMTPTimeOut), System.Net.IPAddress.Any.ToString, Nothing, .SMTPRouting.boolAuthentication, .SMTPRouting.strUsername, .SMTPRouting.strPassword, 3, strError) = True Then
                ' The item leaves the store only after a successful send; on failure it stays
                ' requeued with zero attempts.
                MsgStore.DeleteMSG(strFileName)
                MsgBox("Message was successfully resent", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
            Else
                MsgBox("Message failed to be sent" & vbLf & strError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, Me.Text)
            End If
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' Redirects the message to one address typed by the user, replacing all the original
    ''' recipients.
    ''' </summary>
    Private Sub cmdResendTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResendTo.Click
        Dim strEML As String = ""
        Dim strTo As String = ""
        Dim strError As String
        Dim objCheckEmail As New Priritia.Strings.Functions

        If MsgStore.ReadMSG(strEML, strFileName, "") Then
            MsgStore.AMI.intDeliveryAttempts = 0
            MsgStore.AMI.strStatus = "In Queue"
            MsgStore.UpdateMsgStatus(strFileName, "")
            Me.Close()
            ' strTo is still empty here, so the check after After jumps back to Start and prompts
            ' for an address.
            GoTo After
        Else
            MsgStore.UpdateMsgStatus(strFileName, "")
            MsgBox("Unable to update message store, try using the Resend To button", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Mail Store")
            Me.Close()
            Exit Sub
        End If


Start:
        strTo = InputBox("Please enter a new destination address", "Destination Address", "")
        If strTo = "" Then
            ' Cancelling the prompt or entering nothing ends the redirect, and the requeued record
            ' is left in place.
            Exit Sub
        End If
        ' A failed validation only shows a notice; the flow still continues to the confirmation
        ' with that address.
        If Not objCheckEmail.ValidateEmailaddress(strTo, True) Then MsgBox("Invalid email address specified", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
After:
        If strTo.Trim = "" Then GoTo Start
        If MsgBox("Are you sure you want to redirect this message to: " & strTo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.No Then
            Exit Sub
        End If
        If MsgStore.AMI.strFromAddress.Trim = "" Or objCheckEmail.ValidateEmailaddress(MsgStore.AMI.strFromAddress, True) = False Then
            MsgStore.AMI.strFromAddress = "<>"
        End If
        MsgStore.AMI.intDeliveryAttempts = 0
        ' A new one-element array replaces every previous recipient with strTo.
        MsgStore.AMI.strToAddresses = New String(0) {}
        MsgStore.AMI.strToAddresses(0) = strTo
        MsgStore.AMI.strStatus = "In Queue"
        Dim boolUpdate As Boolean = MsgStore.UpdateMsgStatus(strFileName, "")
        ' When the write fails the form closes, but execution continues into the send below.
        If Not boolUpdate Then
            MsgBox("Unable to update message store", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Me.Text)
            Me.Close()
        End If
        Dim mySMTPSend As New Priritia.Messaging.SMTPMail
        mySMTPSend.strClassPassword = "--GALROZA--"
        With FileMain
            If mySMTPSend.SendEmail(.SMTPRouting.strServername, .SMTPRouting.strPort, True, MsgStore.AMI.strFromAddress, MsgStore.AMI.strToAddresses, FileMain.Variables.PostMaster, strEML, CInt(FileMain.Variables.strSMTPTimeOut), Net.IPAddress.Any.ToString, Nothing, .SMTPRouting.boolAuthentication, .SMTPRouting.strUsername, .SMTPRouting.strPassword, 3, strError) = True Then
                ' As with plain resend, the stored item is deleted only when the send succeeds.
                MsgStore.DeleteMSG(strFileName)
                MsgBox("Message was successfully resent", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
            Else
                MsgBox("Message failed to be sent" & vbLf & strError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, Me.Text)
            End If
        End With
        Me.Close()
    End Sub
End Class
