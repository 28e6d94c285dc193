' Handles the management form's toolbar, view and help actions and the right-click menu of the
' failed-queue message list. The resend and delete actions take each list item's text as a stored
' message file name and pass it to Resend or Delete, which each open their own MessageStore. After
' a batch, the list is rebuilt through modDisplay.addlist so that removed messages disappear.
' Resend reads the stored message, resets its queue status, cleans the sender and recipient
' addresses and sends the message through the routing settings in MainMod.FileMain, deleting the
' stored file only after a successful send. A startup timer that fires once checks for help and
' program updates and asks about an expired trial.
#Region " Imports "
Option Strict Off
Option Explicit On 

Imports System.Math
Imports System.ServiceProcess

Imports System.Threading

Imports Xceed.Zip

Imports Priritia.Messaging
Imports Priritia.Strings
Imports elmeZa

#End Region

Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

#Region "Menu Items"

#Region "View Menu"

    ''' <summary>
    ''' Each click moves to the next view in the cycle Details, LargeIcon, List, SmallIcon and back
    ''' to Details; any other view matches no case and stays as it is.
    ''' </summary>
    Private Sub xtoolView_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolView.Click
        Select Case localListView.View
            Case View.Details
                localListView.View = View.LargeIcon
            Case View.LargeIcon
                localListView.View = View.List
            Case View.List
                localListView.View = View.SmallIcon
            Case View.SmallIcon
                localListView.View = View.Details
        End Select
    End Sub

#Region "SubView Menu"

    ''' <summary>
    ''' Reuses the Help Contents menu handler, passing that menu item as sender, so both routes open
    ''' help the same way.
    ''' </summary>
    Private Sub xtoolHelp_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolHelp.Click
        HelpContents_Click(xmnuHelpContents, New System.EventArgs)
    End Sub

    Private Sub xtoolViewLargeIcons_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolViewLargeIcons.Click
        localListView.View = View.LargeIcon
    End Sub

    Private Sub xtoolViewSmallIcons_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolViewSmallIcons.Click
        localListView.View = View.SmallIcon
    End Sub

    Private Sub xtoolViewList_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolViewList.Click
        localListView.View = View.List
    End Sub

    Private Sub xtoolViewDetails_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolViewDetails.Click
        localListView.View = View.Details
    End Sub

#End Region

#End Region

#Region "Help Menu"

    Private Sub tmrStartupOneTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartupOneTime.Tick
        ' The timer is stopped first so the update checks and the expiry prompt run once, although
        ' a timer keeps ticking until it is stopped.
        tmrStartupOneTime.Stop()
        Dim internetUpdateCheck As New InternetUpdates
        internetUpdateCheck.CheckForHelpUpdate()
        internetUpdateCheck.CheckForUpdates(svcControlGALROZA.ServiceName, MainMod.strAppName)
        ' The prompt appears only when both conditions hold: the trimmed license key is not
        ' exactly 25 characters long, and ExpiredProduct is the string "1". And evaluates both
        ' sides even when the first is False.
        If Trim(MainMod.FileMain.Licensing.LicenseKey).Length <> 25 And MainMod.FileMain.Licensing.ExpiredProduct = "1" Then
            If MsgBox("Your trial version has expired, would you like information on purchasing this product?", MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNo, "Trial Expired") = MsgBoxResult.Yes Then
                ' Sets this form's help keyword and then sends F1, so the help provider opens at
                ' the purchasing topic rather than at the general contents.
                Me.HelpProvider.SetHelpKeyword(Me, "purchasing steps")
                SendKeys.Send("{F1}")
            End If
        End If
    End Sub

    Private Sub xmnuHelpUpdateHelp_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpUpdateHelp.Click
        Dim internetUpdateCheck As New InternetUpdates
        internetUpdateCheck.DownloadNewHelp()
    End Sub

#End Region

#End Region

#Region "PopUp Menus"

#Region "ListView Menu"
    Private Sub mnuListViewResend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewResend.Click
        ' With an empty selection only a hint is shown; nothing is resent and the list is not
        ' rebuilt.
        If localListView.SelectedItems.Count = 0 Then
            MsgBox("Please select a one or messages to resend", MsgBoxStyle.Information, Me.Text)
        Else
            ' The list and tree stay disabled for the whole batch and are enabled again
            ' afterwards, whatever each Resend returns.
            localListView.Enabled = False
            localTreeView.Enabled = False
            Dim boolSuccess As Boolean = True
            ' A single failure clears boolSuccess, but the loop still tries every remaining item,
            ' and the final box does not say which messages failed.
            For intListBox As Integer = 0 To localListView.SelectedItems.Count - 1
                If Resend(localListView.SelectedItems(intListBox).Text) = False Then
                    boolSuccess = False
                End If
            Next intListBox
            localListView.Enabled = True
            localTreeView.Enabled = True
            If boolSuccess = False Then
                MsgBox("Message failed to be resent", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("Message was successfully resent", MsgBoxStyle.Information, Me.Text)
            End If
            ' Rebuilding the list drops the messages that Resend deleted after sending them
            ' successfully.
            modDisplay.addlist(localListView, "K")
        End If
    End Sub

    Private Sub mnuListViewResendAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewResendAll.Click
        ' Only Yes starts the batch; No and Cancel skip it, but the list is still rebuilt below.
        If MsgBox("Are you sure you want to attempt to resend all messages in the failed queue?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Me.Text) = MsgBoxResult.Yes Then
            localListView.Enabled = False
            localTreeView.Enabled = False
            Dim boolSuccess As Boolean = True
            ' Walks every item, selected or not; the items stay in the list during the loop
            ' because the deletions reach only the store until addlist runs.
            For intListBox As Integer = 0 To localListView.Items.Count - 1
                If Resend(localListView.Items(intListBox).Text) = False Then
                    boolSuccess = False
                End If
            Next intListBox
            localListView.Enabled = True
            localTreeView.Enabled = True
            If boolSuccess = False Then
                MsgBox("One or more messages failed to be resent", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("All messages were sent successfully!", MsgBoxStyle.Information, Me.Text)
            End If
        End If
        modDisplay.addlist(localListView, "K")
    End Sub

    ''' <summary>
    ''' Returns True only when SendEmail succeeds; every other path, including a failed read, leaves
    ''' the default False.
    ''' </summary>
    Private Function Resend(ByVal strFilename As String) As Boolean
        Dim strFileContent As String
        Dim MailStorage As New Priritia.Messaging.MessageStore
        MailStorage.strClassPassword = "--GALROZA--"
        ' When the read succeeds, strFileContent holds the stored message, and MailStorage.AMI has
        ' its attempt count reset to 0 and its status set to "In Queue" before any send is tried.
        If MailStorage.ReadMSG(strFileContent, strFilename, "") Then
            MailStorage.AMI.intDeliveryAttempts = 0
            MailStorage.AMI.strStatus = "In Queue"
            MailStorage.UpdateMsgStatus(strFilename, "")
        Else
            ' A failed read still calls UpdateMsgStatus and then exits, returning False without
            ' trying to send.
            MailStorage.UpdateMsgStatus(strFilename, "")
            Exit Function
        End If
        Dim Validate As New Functions

        ' An empty or invalid sender becomes "<>", the empty SMTP reverse path. Or evaluates both
        ' sides, so ValidateEmailaddress also runs on an empty address.
        If (MailStorage.AMI.strFromAddress.Trim = "" Or Not (Validate.ValidateEmailaddress(MailStorage.AMI.strFromAddress, True))) Then
            MailStorage.AMI.strFromAddress = "<>"
        End If

        Dim intCount As Integer
        ' GetLength(0) covers the whole array, including Nothing slots, and those slots are
        ' skipped rather than passed to FixEmailAddress.
        For intCount = 0 To MailStorage.AMI.strToAddresses.GetLength(0) - 1
            If MailStorage.AMI.strToAddresses(intCount) IsNot Nothing Then MailStorage.AMI.strToAddresses(intCount) = Validate.FixEmailAddress(MailStorage.AMI.strToAddresses(intCount), False)
        Next

        MailStorage.AMI.strToAddresses = Validate.FixArray(MailStorage.AMI.strToAddresses)

        Dim RouteMessage As New Priritia.Messaging.SMTPMail
        RouteMessage.strClassPassword = "--GALROZA--"
        With MainMod.FileMain
            Dim strError As String
            ' Uses the server, port, authentication and credentials from SMTPRouting, and the
            ' postmaster and timeout from Variables. CInt throws if strSMTPTimeOut is not numeric.
            If RouteMessage.SendEmail(.SMTPRouting.strServername, .SMTPRouting.strPort, True, MailStorage.AMI.strFromAddress, MailStorage.AMI.strToAddresses, MainMod.FileMain.Variables.PostMaster, strFileContent, CInt(MainMod.FileMain.Variables.strSMTPTimeOut), Net.IPAddress.Any.ToString(), Nothing, .SMTPRouting.boolAuthentication, .SMTPRouting.strUsername, .SMTPRouting.strPassword, 3, strError) Then
                Resend = True
                ' The stored copy is deleted only after a successful send, so a message that fails
                ' to send stays in the store for another attempt.
                MailStorage.DeleteMSG(strFilename)
            End If
        End With
    End Function
    Private Function Delete(ByVal strFilename As String) As Boolean
        Dim MailStorage As New Priritia.Messaging.MessageStore
        MailStorage.strClassPassword = "--GALROZA--"
        ' Returns the DeleteMSG result unchanged, using its own MessageStore that has the same
        ' class password as Resend.
        Delete = MailStorage.DeleteMSG(strFilename)
    End Function
    Private Sub mnuListViewDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewDelete.Click
        ' With nothing selected only a hint appears; otherwise the list is rebuilt after the
        ' prompt, whatever the answer.
        If localListView.SelectedItems.Count = 0 Then
            MsgBox("Please select a one or messages to delete", MsgBoxStyle.Information, Me.Text)
        Else
            If MsgBox("Are you sure you want to delete this message in the failed queue?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Me.Text) = MsgBoxResult.Yes Then
                localListView.Enabled = False
                localTreeView.Enabled = False
                Dim boolSuccess As Boolean = True
                For intListBox As Integer = 0 To localListView.SelectedItems.Count - 1
                    If Delete(localListView.SelectedItems(intListBox).Text) = False Then
                        boolSuccess = False
                    End If
                Next intListBox
                localListView.Enabled = True
                localTreeView.Enabled = True
                ' Only a failure is reported; a fully successful delete shows no message and just
                ' rebuilds the list.
                If boolSuccess = False Then
                    MsgBox("Message could not be deleted", MsgBoxStyle.Exclamation, Me.Text)
                End If
            End If
            modDisplay.addlist(localListView, "K")
        End If
    End Sub

    Private Sub mnuListViewDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewDeleteAll.Click
        If MsgBox("Are you sure you want to delete all messages in the failed queue?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Me.Text) = MsgBoxResult.Yes Then
            localListView.Enabled = False
            localTreeView.Enabled = False
            Dim boolSuccess As Boolean = True
            For intListBox As Integer = 0 To localListView.Items.Count - 1
                If Delete(localListView.Items(intListBox).Text) = False Then
                    boolSuccess = False
                End If
            Next intListBox
            localListView.Enabled = True
            localTreeView.Enabled = True
            If boolSuccess = False Then
                MsgBox("One or more messages could not be deleted", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If
        ' Runs even when the confirmation is declined, so the list is always rebuilt from the
        ' store.
        modDisplay.addlist(localListView, "K")
    End Sub

#End Region

#End Region

#Region "Windows Form Designer generated code"
#End Region

End Class
