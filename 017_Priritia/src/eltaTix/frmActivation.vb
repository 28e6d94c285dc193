Namespace eltaTix
Public Class frmActivation

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs every 500 ms and closes the dialog once the hosted control sets boolClosed.
    ''' </summary>
    Private Sub tmrAct_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAct.Tick
        If ActInterface.boolClosed Then
            Me.Close()
        End If
    End Sub
End Class
End Namespace
