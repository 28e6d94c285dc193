''' <summary>
''' Pulses the form's opacity between 0.5 and 1 in 0.05 steps on each fade tick, with both timers
''' pumping pending window messages.
''' </summary>
Public Class PleaseWait
    ''' <summary>
    ''' True while fading in; starts false, so the first tick dims the form.
    ''' </summary>
    Dim boolAdd As Boolean = False
    Private Sub tmrUpd_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpd.Tick
        On Error Resume Next
        Application.DoEvents()
    End Sub

    Private Sub tmrFade_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrFade.Tick
        On Error Resume Next
        Application.DoEvents()
        If Opacity = 1 Then
            boolAdd = False
        End If
        If Opacity <= 0.5 Then
            boolAdd = True
        End If
        If boolAdd Then
            Opacity += 0.05
        Else
            Opacity -= 0.05
        End If
    End Sub
End Class
