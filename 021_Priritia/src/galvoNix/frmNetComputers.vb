' Dialog for choosing a computer that should host the service named by strService. OK accepts a
' listed or typed name only after probing that service, and the chosen name is left in
' strSelection when the form closes.
Option Strict On
Option Explicit On
Imports System.ServiceProcess
Namespace galvoNix
Friend Class frmNetComputers
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend strSelection As String = ""
    Public strService As String

    ''' <summary>
    ''' strService must be set before OK is pressed, because the controller is built with that
    ''' service name.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objSvr As ServiceController
        objSvr = New ServiceController()
        objSvr.ServiceName = strService
        If cboComputers.SelectedIndex <> -1 Then
            strSelection = CStr(cboComputers.Items.Item(cboComputers.SelectedIndex))
        Else
            strSelection = cboComputers.Text
            If strSelection.Trim = "" Then
                MsgBox("Please select or enter a computer name", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Select Computer")
                ' Disposed here because Exit Sub leaves before the Try block whose Finally would
                ' do it.
                objSvr.Dispose()
                Exit Sub
            End If
        End If
        objSvr.MachineName = strSelection
        Try
            ' Reading Status contacts the service on the named machine and throws when it cannot
            ' be reached, which sends control to the prompt below.
            Dim iStupid As Integer = CInt(objSvr.Status)
            Debug.WriteLine(iStupid)
            Me.Close()
        Catch ex As Exception 'not found
            ' Answering No keeps the form open, with strSelection still holding the name.
            If MsgBox("The service on computer " & strSelection & " was not found, are you sure you want to add this computer?", MsgBoxStyle.YesNo, "Select Computer") = MsgBoxResult.Yes Then
                If cboComputers.SelectedIndex <> -1 Then
                    strSelection = CStr(cboComputers.Items.Item(cboComputers.SelectedIndex))
                End If
                Me.Close()
            End If
        Finally
            objSvr.Dispose()
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strSelection = "" 'set to blank so no result is returned
        Me.Close()
    End Sub

End Class
End Namespace
