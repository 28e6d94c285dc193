' Hosts an activation control and closes when that control finishes. A timer started on load polls
' ActInterfaceFull.boolClosed, and once it is set the control is disposed and the form closes.
Imports System.Windows.Forms
Namespace Priritia
Partial Public Class frmActivate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmActivate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrWait.Start()
    End Sub

    Private Sub tmrWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWait.Tick
        If Me.ActInterfaceFull.boolClosed Then
            Me.ActInterfaceFull.Dispose()
            Me.Close()
        End If
    End Sub

End Class
End Namespace
