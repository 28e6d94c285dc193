Public Class frmScrollingBar

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Height = 23
        Me.Width = 100
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmScrollingBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.panelMove.Top = 0
        Me.panelBack.Dock = DockStyle.Fill
        Me.panelMove.Height = Me.panelBack.Height
        ' A 100-pixel bar gives a 10-pixel block.
        Me.panelMove.Width = CInt(Me.panelBack.Width / 10)
        Me.panelMove.Left = -panelMove.Width
    End Sub

    Private Sub frmScrollingBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.panelMove.Height = Me.panelBack.Height
        Me.panelMove.Width = CInt(Me.panelBack.Width / 10)

    End Sub

    Function StartBar()
        tmrMove.Start()

    End Function

    Function StopBar()

        tmrMove.Stop()
    End Function

    ''' <summary>
    ''' The timer is synchronized to this control, so the panels are moved on the UI thread.
    ''' </summary>
    Private Sub tmrMove_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrMove.Elapsed
        ' Once the block reaches or passes this width, it restarts just off the
        ' left edge.
        If panelMove.Left >= panelBack.Width Then
            panelMove.Left = -panelMove.Width
        End If
        panelMove.Left += 1
        Me.Refresh()
        Application.DoEvents()

    End Sub

End Class
