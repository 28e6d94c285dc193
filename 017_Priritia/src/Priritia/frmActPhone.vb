' Runs a phone-based activation exchange. On load it shows a challenge code built from the product
' ID and activation key. The user enters the response they are read back, and Activate checks it,
' stores the outcome in boolActivated and closes the form. Callers must set intProdID and
' strActKey before showing the form and read boolActivated after it closes.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Namespace Priritia
Partial Public Class frmActPhone
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public strActKey As String
    Public intProdID As Integer
    Public boolActivated As Boolean

    Private Sub frmActPhone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objAct As New Activation.Client.Tools

        objAct.strPassword = "--GALROZA--"

        Me.lblCode.Text = objAct.GenerateChallengeActCode(Me.intProdID, Me.strActKey)
    End Sub

    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        Me.cmdActivate.Enabled = False
        Me.cmdCancel.Enabled = False

        Dim objAct As New Activation.Client.Tools

        objAct.strPassword = "--GALROZA--"

        ' The typed response is upper-cased in the box and again in the call, so lower-case entry
        ' is checked the same as upper-case.
        Me.txtResponse.Text = UCase(Me.txtResponse.Text)

        If objAct.VerifyResponseActCode(Me.intProdID, UCase(Me.txtResponse.Text), Me.strActKey) = True Then
            Me.boolActivated = True
        Else
            Me.boolActivated = False
        End If

        Me.cmdActivate.Enabled = True
        Me.cmdCancel.Enabled = True

        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.boolActivated = False
        Me.Close()
    End Sub
End Class
End Namespace
