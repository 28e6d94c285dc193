' Drives a product activation dialog that shows the license held in FileMain.Licensing and lays
' out its controls by strPurchaseMode ("P", "A" or "I"). Activating joins the five key boxes into
' one upper-case key and stops the service behind svcControlARX. It then tries Tools.Activate
' against strActServer on each port in intActPort until one succeeds. Success goes through
' ActivateSoftware, which stores the license fields, writes and then re-reads the data files at
' AppPath, and locks the form. Purchasing accepts only the "Standard" type and hands off to the
' purchase component, and a hidden menu item can override the server and the first port.
Option Strict Off
Option Explicit On

Imports Priritia.Licensing
Imports Priritia.Activation.Client

Partial Friend Class frmActivation
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Disables the form while the purchase component runs, so a second click cannot start another
	''' purchase, and re-enables it once PurchaseSoftware returns, whatever its result.
	''' </summary>
	Private Sub cmdPurchase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurchase.Click
		Dim creTest As New Priritia.Licensing.ChkBitKey
        Dim blnResult As Boolean
        Dim eSoft As Priritia.Components.Esellerate
        Dim intI As Integer
        Dim strPIDinput
        Dim intCounter As Integer
        creTest.strPassword = "--ARX--"
        intCounter = 0

        strPIDinput = "Standard Activated Version"

        Dim strReturn As String
        Dim strActivationKey As String = ""

        ' Only the "Standard" type can be bought; any other selection stops here, before the form
        ' is disabled.
        If Me.LicTypeCbo.Text <> "Standard" Then
            MsgBox("This Activation Type is not available for purchase, " & _
                            "please select another Activation Type", 64, "Activation")
            Return
        End If

        blnResult = False

        Dim strTmp As String
        Dim lngErr As Integer
        strTmp = ""
        strReturn = ""
        lngErr = 0

        Me.Enabled = False

        ' Instantiate eSellerate
        eSoft = New Priritia.Components.Esellerate
        ' A True return only triggers the confirmation message; no key is stored here, because the
        ' key arrives later and is entered through cmdActivate.
        If eSoft.PurchaseSoftware(strTmp, "YOUR_PUBLISHER_ID", "YOUR_SKU_ID", "http://www.vendor.example", _
                                    "", "") Then

            MsgBox("Purchase complete, you will recieve your activation key within 24 hours or less to the email provided.", 64, "Activation")

        End If

        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the service unless it already reports Stopped; a failure is shown to the user but not
    ''' rethrown, so cmdActivate goes on with activation anyway.
    ''' </summary>
    Private Function ShutdownSvc()
        'Shutdown the active pop3 connector service
        Try
            If svcControlARX.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                svcControlARX.Stop()
            End If
        Catch exp As Exception
            MsgBox("Unable to stop the ARX POP Connector Service to " & _
                                "start the activation process. The error is below:" & vbCrLf & vbCrLf & exp.Message, MsgBoxStyle.Critical, "Activation")
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of ShutdownSvc: starts the service only when it is Stopped and reports a failure
    ''' in a message box without rethrowing.
    ''' </summary>
    Private Function Startsvc()
        'Start the activated pop3 connector service
        Try
            If svcControlARX.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                svcControlARX.Start()
            End If
        Catch exp As Exception
            MsgBox("Unable to Start the ARX POP Connector Service to " & _
                                "start the activation process. The error is below:" & vbCrLf & vbCrLf & exp.Message, MsgBoxStyle.Critical, "Activation")
        End Try
    End Function

    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        Dim creTest As New ChkBitKey
        Dim blnResult As Boolean
        Dim intI As Integer
        Dim strPIDinput
        Dim ARXActivate As New Tools
        creTest.strPassword = "--ARX--"
        ARXActivate.strPassword = "--GALROZA--"

        strPIDinput = "Standard Activated Version"

        Dim strReturn As String
        Dim strActivationKey As String = ""

        ' With five characters per box, which the TextChanged handlers enforce, this gives the
        ' 25-character key that frmActivation_Load treats as installed.
        strActivationKey = UCase(Me.txtLic1.Text & Me.txtLic2.Text & Me.txtLic3.Text & Me.txtLic4.Text & Me.txtLic5.Text)

        Dim lngErr As Integer

        ' Disabling and refreshing before the slow port loop makes the disabled state visible at
        ' once, since the loop runs on the UI thread.
        Me.Enabled = False
        Me.Refresh()

        'Shutdown the active pop3 connector service
        ShutdownSvc()

        blnResult = False

        ' Style 65 is OK/Cancel with an information icon, and a return of 2 means Cancel; by then
        ' ShutdownSvc has already run.
        If MsgBox("This process can take up to 5 minutes if port must be found " & _
            "to activate on other than TCP port 4000", 65, Me.Text) = 2 Then
            Me.Enabled = True
            Exit Sub
        End If

        ' Ports are tried in array order, and lngErr and strReturn are read back after each call.
        ' Codes 11 and 12 move on to the next port, any other non-zero code aborts with its
        ' message, and zero sets blnResult and leaves the loop. Example: if the first port returns
        ' 11 and the second returns 0, activation succeeds on the second port.
        For intI = 0 To UBound(intActPort)
            ARXActivate.Activate(strActivationKey, strProductID, strActServer, intActPort(intI), strActID, strReturn, lngErr, False)
            If lngErr Then
                If lngErr <> 11 And lngErr <> 12 Then
                    MsgBox("Error number " & Trim(Str(lngErr)) & ": " & strReturn, 48, Me.Text)
                    Me.Enabled = True
                    Exit Sub
                End If
            Else
                blnResult = True
                Exit For
            End If
        Next

        ' Reached only when every port returned 11 or 12, so the message shows the last port's
        ' code and text.
        If blnResult = False Then
            MsgBox("Error number " & Trim(Str(lngErr)) & ": " & strReturn, 48, Me.Text)
            Me.Enabled = True
            Exit Sub
        End If

        ' The stored ProgramID becomes the fixed text in strPIDinput, not strProductID.
        ActivateSoftware(strPIDinput, strActivationKey)

        MsgBox("This product has activated successfully!", 64, Me.Text)
        Me.Enabled = True

    End Sub

    Private Sub frmActivation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim intAB As Short

        'Check current module type
        LicTypeCbo.Items.Add("Standard")

        For intAB = 0 To LicTypeCbo.Items.Count - 1
            ' Selects the combo entry that matches the saved LicenseType, if there is one.
            If LicTypeCbo.Items(intAB) = FileMain.Licensing.LicenseType Then
                LicTypeCbo.Text = LicTypeCbo.Items(intAB)
            End If
        Next intAB

        ProgID.Text = "Product ID: " & FileMain.Licensing.ProgramID

        'Check if activation key has been installed on computer
        If Len(FileMain.Licensing.LicenseKey) = 25 Then
            ' A stored key of exactly 25 characters counts as installed: the buttons are locked,
            ' and SameHardwareFile decides between "Activated" and "Reactivation Required".
            LicTypeCbo.Enabled = False
            Me.cmdPurchase.Enabled = False
            Me.cmdActivate.Enabled = False
            VerLbl1.Text = "Activated"

            Dim ARXActivate As New Tools
            ARXActivate.strPassword = "--GALROZA--"
            Dim strPaused As String = ""
            If Not ARXActivate.SameHardwareFile(strProductID, strPaused) Then
                VerLbl1.Text = "Reactivation Required"
            End If

        End If


        'Show default content of page depending on input type
        Select Case strPurchaseMode
            ' This Select runs after the installed-key check, so mode "P" re-enables cmdPurchase
            ' here. LicTypeCbo is disabled and then enabled again, so it ends up enabled, and key
            ' entry is hidden.
            Case "P"
                picIcon.Image = imgIcons.Images(1)
                LicTypeCbo.Text = LicTypeCbo.Items(0)
                LicTypeCbo.Enabled = False
                cmdPurchase.Enabled = True
                cmdActivate.Visible = False
                LicTypeCbo.Enabled = True
                lblActKey.Visible = False
                txtLic1.Visible = False
                txtLic2.Visible = False
                txtLic3.Visible = False
                txtLic4.Visible = False
                txtLic5.Visible = False
                txtLic1.Visible = False
                txtLic2.Visible = False
                txtLic3.Visible = False
                txtLic4.Visible = False
                txtLic5.Visible = False
            ' Moves cmdActivate into the purchase button's spot and enables it, even when a key is
            ' already installed.
            Case "A"
                LicTypeCbo.Text = LicTypeCbo.Items(0)
                picIcon.Image = imgIcons.Images(2)
                cmdActivate.Top = cmdPurchase.Top
                cmdPurchase.Visible = False
                LicTypeCbo.Enabled = True
                cmdActivate.Enabled = True
            ' Information-only mode: both buttons and all key entry are hidden, and the combo is
            ' locked.
            Case "I"
                LicTypeCbo.Text = LicTypeCbo.Items(0)
                picIcon.Image = imgIcons.Images(0)
                cmdPurchase.Visible = False
                cmdActivate.Visible = False

                LicTypeCbo.Enabled = False
                cmdPurchase.Enabled = False
                cmdActivate.Enabled = False
                LicTypeCbo.Enabled = False
                lblActKey.Visible = False
                txtLic1.Visible = False
                txtLic2.Visible = False
                txtLic3.Visible = False
                txtLic4.Visible = False
                txtLic5.Visible = False
                txtLic1.Visible = False
                txtLic2.Visible = False
                txtLic3.Visible = False
                txtLic4.Visible = False
                txtLic5.Visible = False

        End Select

    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LicTypeCbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicTypeCbo.SelectedIndexChanged
        ' Outside purchase mode the five key boxes end up visible whichever type is selected.
        If strPurchaseMode <> "P" Then
            If Me.LicTypeCbo.Text = "Standard" Then
                txtLic1.Visible = False
                txtLic2.Visible = False
                txtLic3.Visible = False
                txtLic4.Visible = False
                txtLic5.Visible = False
                txtLic1.Visible = True
                txtLic2.Visible = True
                txtLic3.Visible = True
                txtLic4.Visible = True
                txtLic5.Visible = True
            Else
                txtLic1.Visible = True
                txtLic2.Visible = True
                txtLic3.Visible = True
                txtLic4.Visible = True
                txtLic5.Visible = True
            End If
        End If
    End Sub

    Private Sub txtLic1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLic1.TextChanged
        ' Reaching five characters moves focus to the next box. Longer input is cut to its first
        ' five characters and upper-cased. Example: pasting "abcdef" sets "ABCDE", which raises
        ' TextChanged again and takes the five-character branch.
        If Len(sender.text) = 5 Then
            txtLic2.Focus()
            sender.text = UCase(sender.text)
        End If
        If Len(sender.text) > 5 Then
            sender.text = UCase(Mid(sender.text, 1, 5))
        End If
    End Sub

    Private Sub txtLic2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLic2.TextChanged
        ' Same rule as txtLic1, moving on to txtLic3.
        If Len(sender.text) = 5 Then
            txtLic3.Focus()
            sender.text = UCase(sender.text)
        End If
        If Len(sender.text) > 5 Then
            sender.text = UCase(Mid(sender.text, 1, 5))
        End If
    End Sub

    Private Sub txtLic3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLic3.TextChanged
        ' Same rule as txtLic1, moving on to txtLic4.
        If Len(sender.text) = 5 Then
            txtLic4.Focus()
            sender.text = UCase(sender.text)
        End If
        If Len(sender.text) > 5 Then
            sender.text = UCase(Mid(sender.text, 1, 5))
        End If
    End Sub

    Private Sub txtLic4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLic4.TextChanged
        ' Same rule as txtLic1, moving on to txtLic5.
        If Len(sender.text) = 5 Then
            txtLic5.Focus()
            sender.text = UCase(sender.text)
        End If
        If Len(sender.text) > 5 Then
            sender.text = UCase(Mid(sender.text, 1, 5))
        End If
    End Sub

    Private Sub txtLic5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLic5.TextChanged
        ' Same five-character rule; on the last box, focus moves to cmdPurchase.
        If Len(sender.text) = 5 Then
            cmdPurchase.Focus()
            sender.text = UCase(sender.text)
        End If
        If Len(sender.text) > 5 Then
            sender.text = UCase(Mid(sender.text, 1, 5))
        End If
    End Sub

    ''' <summary>
    ''' strAsciiKey becomes ProgramID and strLicenseKey becomes LicenseKey; the license type comes
    ''' from the combo's current text.
    ''' </summary>
    Private Function ActivateSoftware(ByVal strAsciiKey As String, ByVal strLicenseKey As String)
        'Do not allow any more changes to this form

        FileMain.Licensing.LicenseType = LicTypeCbo.Text
        FileMain.Licensing.ProgramID = strAsciiKey
        FileMain.Licensing.LicenseKey = strLicenseKey
        ' Mirrors the new state in the third item of frmManage's status bar.
        frmManage.xstatusbarLocal.Items(2).Text = "Activated"
        VerLbl1.Text = "Activated"
        LicTypeCbo.Enabled = False
        Me.cmdPurchase.Enabled = False
        Me.txtLic1.Enabled = False
        Me.txtLic2.Enabled = False
        Me.txtLic3.Enabled = False
        Me.txtLic4.Enabled = False
        Me.txtLic5.Enabled = False
        Me.cmdActivate.Enabled = False

        boolChangesMade = True

        Dim strError As String = ""
        ' The data is written and then read straight back, so FileMain holds what was persisted.
        ' Either failure shows the error and End terminates the whole application.
        If FileMain.Write(AppPath, strError, -1) = False Then
            MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & strError, 16, "File Access")
            End
        End If

        If FileMain.Read(AppPath, strError, -1, False) = False Then
            MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & strError, 16, "File Access")
            End
        End If

        ' This is the form's own Activate, which brings the window forward, not Tools.Activate.
        Me.Activate()

    End Function

    Private Sub mnuHiddenChangeServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHiddenChangeServer.Click
        Dim strServer As String
        Dim lngPort As Integer

        ' A blank server entry keeps the current strActServer.
        strServer = InputBox("Server:", "Activation")

        If strServer <> "" Then
            strActServer = strServer
        End If

        ' Val turns blank or non-numeric input into 0, which leaves the port unchanged. Any other
        ' number replaces only intActPort(0), so it becomes the first port cmdActivate tries; for
        ' example, "4100" is tried before the rest.
        lngPort = Val(InputBox("Port:", "Activation"))

        If lngPort Then
            intActPort(0) = lngPort
        End If

    End Sub

End Class
