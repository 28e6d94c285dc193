' Dialog for choosing or typing a computer name. On OK it checks that the service named by
' strService can be queried on that machine. The caller reads strSelection after the form closes;
' an empty string means Cancel.
Imports System.ServiceProcess
Namespace Priritia.IO.Network
Friend Class frmNetComputers
    Friend strSelection As String = ""
    Public strService As String

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sc As New ServiceController

        sc.ServiceName = strService
        ' A listed item wins; otherwise the typed text is used, and blank text keeps the dialog
        ' open.
        If cboComputers.SelectedIndex <> -1 Then
            strSelection = cboComputers.Items(cboComputers.SelectedIndex)

        Else
            'Assume typed entry
            strSelection = cboComputers.Text
            If strSelection.Trim = "" Then
                MsgBox("Please select or enter a computer name", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Select Computer")
                sc.Dispose()
                Exit Sub
            End If
        End If
        sc.MachineName = strSelection

        Try
            Dim svcStatus As ServiceControllerStatus

            ' Reading Status forces a query of the remote service, which throws if it cannot be
            ' reached.
            svcStatus = sc.Status
            Me.Close()
        Catch ex As Exception
            ' On No, the form stays open with strSelection still holding the entered name.
            If MsgBox("The service on computer " & strSelection & " was not found, are you sure you want to add this computer?", MsgBoxStyle.YesNo, "Select Computer") = MsgBoxResult.Yes Then
                If cboComputers.SelectedIndex <> -1 Then
                    strSelection = cboComputers.Items(cboComputers.SelectedIndex)
                End If
                Me.Close()
            End If
        Finally
            sc.Dispose()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strSelection = ""
        Me.Close()
    End Sub
End Class
End Namespace
