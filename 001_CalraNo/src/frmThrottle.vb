' Lets the user edit the throttle on/off flag and count held in FileMain.Variables. The text box
' and slider mirror each other: scrolling writes the text, and in-range typing moves the slider.
' OK checks the text, then saves the slider value and sets boolChangesMade. Cancel closes without
' saving.
Option Strict Off
Option Explicit On
Friend Class frmThrottle
	Inherits System.Windows.Forms.Form
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	Private Sub frmLogMode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtAmount.Enabled = False
		TrackBar.Enabled = False
		
		' A stored count outside 1 to 100000, or none yet, falls back to the slider maximum.
		If Val(FileMain.Variables.strThrottleCount) < TrackBar.Minimum Or Val(FileMain.Variables.strThrottleCount) > TrackBar.Maximum Then
			
			TrackBar.Value = TrackBar.Maximum
			
			' Str puts a leading space before non-negative numbers, which Trim strips.
			txtAmount.Text = Trim(Str(TrackBar.Value))
		Else
			TrackBar.Value = Fix(Val(FileMain.Variables.strThrottleCount))
			txtAmount.Text = Trim(Str(TrackBar.Value))
		End If
		
		' Only a change to True raises CheckedChanged and enables both controls; False leaves them
		' disabled from above.
		chkEnabled.Checked = FileMain.Variables.boolThrottleEnabled
		
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		If Val(txtAmount.Text) < TrackBar.Minimum Or Val(txtAmount.Text) > TrackBar.Maximum Then
			
			MsgBox("You must be with the minimum and maximum values", MsgBoxStyle.Information, "Trottling")
			
			Exit Sub
		End If
		
		
		FileMain.Variables.boolThrottleEnabled = chkEnabled.Checked
		FileMain.Variables.strThrottleCount = Trim(Str(TrackBar.Value))
		boolChangesMade = True
		
		Me.Close()
	End Sub
	
	Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar.Scroll
		txtAmount.Text = Trim(Str(TrackBar.Value))
	End Sub
	
	Private Sub chkEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
		txtAmount.Enabled = chkEnabled.Checked
		TrackBar.Enabled = chkEnabled.Checked
	End Sub
	
	Private Sub txtAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.TextChanged
		If Val(txtAmount.Text) <= TrackBar.Maximum And Val(txtAmount.Text) >= TrackBar.Minimum Then
			
			TrackBar.Value = Fix(Val(txtAmount.Text))
		End If
	End Sub
End Class
