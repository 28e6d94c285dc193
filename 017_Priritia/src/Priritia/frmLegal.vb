' Checks whether the activation key in use is still accepted. The caller fills the public fields
' with the key, product ID, server, port, secret key and support e-mail before showing the form.
' Next passes them to Activation.Client.Tools.ActiveKey, shows the outcome in a message box and
' closes.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Namespace Priritia
Partial Public Class frmLegal
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public strActivationKey As String
    Public strProductID As String
    Public strServer As String
    Public intPort As Integer
    Public strEmail As String
    Public strSecretKey As String

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim objAct As Activation.Client.Tools
        Dim strResult As String

        Dim intList As Integer

        Me.cmdNext.Enabled = False
        Me.cmdClose.Enabled = False

        ' Setting the bar to half and pumping DoEvents lets the form repaint before the server
        ' call, which runs on the UI thread inside this handler.
        Me.ProgressBar.Value = Me.ProgressBar.Maximum / 2

        System.Windows.Forms.Application.DoEvents()

        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()

        strResult = ""
        ' These start as empty text and -1 and are handed to ActiveKey for it to fill.
        intList = -1

        objAct = New Activation.Client.Tools()

        objAct.strPassword = "--GALROZA--"

        ' With no key, no server call is made.
        If Me.strActivationKey = "" Then
            Me.ProgressBar.Value = Me.ProgressBar.Maximum
            MsgBox("No Key provided, cannot verify legality", 48, "Active Software")
        Else
            If Not objAct.ActiveKey(Me.strActivationKey, Me.strProductID, Me.strServer, Me.intPort, Me.strSecretKey, strResult, intList) Then
                Me.ProgressBar.Value = Me.ProgressBar.Maximum
                MsgBox("The Activation key that was used to activate this product is no longer valid and has been disabled by the " & _
                "manufacturer.  If you feel that your getting this message in error please contact support at " & Me.strEmail, 64, _
                "Active Software")
            Else
                ' An accepted key with intList 0 is reported as legal. Any other value shows the
                ' text returned in strResult, and the bar is left at half.
                If intList = 0 Then
                    Me.ProgressBar.Value = Me.ProgressBar.Maximum
                    MsgBox("This is a legal copy", 64, "Active Software")
                Else
                    MsgBox(strResult, 64, "Active Software")
                End If
            End If
        End If

        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmLegal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
