' A form that shows whatever text a caller puts in strMail, with a button that closes it.
#Region " Imports " 

Option Strict On
Option Explicit On 

Imports Priritia.Messaging
Imports Priritia.Strings


#End Region

Partial Public Class frmMailStoreDisplay

    Public strMail As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmMailStoreDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' strMail is copied only when the form loads, so changing it afterwards does not update
        ' the text box.
        txtMail.Text = strMail
    End Sub
End Class
