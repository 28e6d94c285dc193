' Edits a from/to pair in a dialog: the caller presets the public fields, and they are updated
' from the text boxes only when OK is clicked.
Imports VB = Microsoft.VisualBasic
Friend Class frmRulesSender
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read into txtFrom on load, so the caller must set this before showing the form.
    ''' </summary>
    Public strFrom As String = ""
    Public strTo As String = ""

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
        ' Closing without copying leaves both fields as the caller set them.
        Me.Close()
    End Sub

End Class
