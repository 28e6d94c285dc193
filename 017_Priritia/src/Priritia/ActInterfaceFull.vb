' Hosts an activation control, FrmActInterface: on load it passes the product ID, secret key,
' server and port into that control, hides its close button, centres its activate button and
' starts a timer. Each timer tick polls the control's activated and busy flags to enable Continue
' and switch Cancel. Callers read boolClosed and boolActivated once the user leaves.
Namespace Priritia
Friend Class ActInterfaceFull
    ''' <summary>
    ''' Set these fields before the form loads, because Load copies them into the embedded control.
    ''' </summary>
    Public strProductID As String
    Public strServer As String
    Public intPort As Integer
    Public strSecretKey As String
    Public boolClosed As Boolean
    Public boolActivated As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ActInterfaceFull_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FrmActInterface.strProductID = Me.strProductID
        Me.FrmActInterface.strSecretKey = Me.strSecretKey
        Me.FrmActInterface.strServer = Me.strServer
        Me.FrmActInterface.intPort = intPort
        Me.FrmActInterface.cmdClose.Visible = False
        ' For example, a 300-wide control with a 100-wide button gives Left = 100.
        Me.FrmActInterface.cmdActivate.Left = CInt((Me.FrmActInterface.Width - Me.FrmActInterface.cmdActivate.Width) / 2)

        Me.tmrActWait.Start()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel only raises the flag and leaves boolActivated unchanged.
        Me.boolClosed = True
    End Sub


    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Me.boolActivated = True
        Me.boolClosed = True
        ' Both flags are set before Dispose so a caller polling boolClosed sees the activation
        ' result.
        Me.Dispose()
    End Sub

    Private Sub tmrActWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrActWait.Tick
        Try
            If Me.FrmActInterface.boolActivated Then
                Me.cmdContinue.Enabled = True
                Me.cmdCancel.Visible = False
            End If

            ' Cancel is disabled while the control is busy.
            If Me.FrmActInterface.boolBusy Then
                Me.cmdCancel.Enabled = False
            Else
                Me.cmdCancel.Enabled = True
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
