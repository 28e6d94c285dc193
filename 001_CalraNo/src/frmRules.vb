''' <summary>
''' Lets the user edit a pair of strings. The caller sets strFrom and strTo before showing the form,
''' and Load copies them into the text boxes. OK writes the edited text back into the fields, and
''' Cancel leaves them unchanged, so the caller reads the fields after the form closes.
''' </summary>
Friend Class frmRules
    Inherits System.Windows.Forms.Form

    Public strFrom As String = String.Empty
    Public strTo As String = String.Empty

    Private Sub frmRules_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFrom.Text = strFrom
        txtTo.Text = strTo
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        strFrom = txtFrom.Text
        strTo = txtTo.Text
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
