' Edits the size-throttling settings held in FileMain: an enable flag, a size amount, one flag per
' day of the week and weekday and weekend time windows. Load copies the shared values into the
' controls. OK validates the input, writes everything back, sets boolChangesMade and closes the
' form. Cancel closes without writing anything. The checkbox handlers keep the dependent controls
' enabled or disabled to match.
Option Strict Off
Option Explicit On
Friend Class frmSizeThrottle
	Inherits System.Windows.Forms.Form

	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub

	Private Sub frmLogMode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		'Disable the following controls
		txtAmount.Enabled = False
		groupDay.Enabled = False
		groupTime.Enabled = False

		'Display the values
		Try
			' The stored count is shown divided by 1024, so "51200" appears as 50. Val gives 0 for
			' non-numeric text, and Trim removes the leading space Str adds.
			txtAmount.Text = Trim(Str(Val(FileMain.Variables.strThrottleSizeCount) / 1024))
		Catch exp As Exception
		End Try
		' The controls above start disabled. This assignment re-enables them through
		' chkEnabled_CheckedChanged only when it turns the box on.
		chkEnabled.Checked = FileMain.Variables.boolThrottleSizeEnabled

		'Load the dates.
		timeWeekdayStart.Value = Date.FromOADate(FileMain.SizeThrottleSchedule.LongStartWeekday)
		timeWeekdayEnd.Value = Date.FromOADate(FileMain.SizeThrottleSchedule.LongEndWeekday)
		timeWeekendStart.Value = Date.FromOADate(FileMain.SizeThrottleSchedule.LongStartWeekend)
		timeWeekendEnd.Value = Date.FromOADate(FileMain.SizeThrottleSchedule.LongEndWeekend)

		' The day checkboxes are the inverse of boolWeekdays, with index 0 for Sunday through 6
		' for Saturday. A ticked box means the stored flag is False.
		chkSunday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(0))
		chkMonday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(1))
		chkTuesday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(2))
		chkWednesday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(3))
		chkThursday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(4))
		chkFriday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(5))
		chkSaturday.Checked = Not (FileMain.SizeThrottleSchedule.boolWeekdays(6))
		chkTimeEnabled.Checked = FileMain.SizeThrottleSchedule.boolTimeEnabled

		'Enable the timeWeekday fields
		timeWeekdayStart.Enabled = chkTimeEnabled.Checked
		' The CheckedChanged handler runs only if the assignment above changed the value, so the
		' pickers are set here directly as well.
		timeWeekdayEnd.Enabled = chkTimeEnabled.Checked
		timeWeekendStart.Enabled = chkTimeEnabled.Checked
		timeWeekendEnd.Enabled = chkTimeEnabled.Checked

	End Sub

	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click

		' Non-numeric text gives 0 through Val, so it is rejected here along with zero and
		' negative amounts.
		If Val(txtAmount.Text) <= 0 Then
			MsgBox("Message size restriction must be higher than zero", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Size Trottling")
		Else

			' Only the fractional part of each OLE date, the time of day, is compared. Start 18:00
			' (0.75) with end 06:00 (0.25) is rejected. Equal times pass.
			If (timeWeekdayStart.Value.ToOADate - Fix(timeWeekdayStart.Value.ToOADate)) > (timeWeekdayEnd.Value.ToOADate - Fix(timeWeekdayEnd.Value.ToOADate)) Then
				MsgBox("Your current Weekday end time is earlier than the start time.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Schedule")
				Exit Sub
			ElseIf (timeWeekendStart.Value.ToOADate - Fix(timeWeekendStart.Value.ToOADate)) > (timeWeekendEnd.Value.ToOADate - Fix(timeWeekendEnd.Value.ToOADate)) Then
				MsgBox("Your current Weekend end time is earlier than the start time.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Schedule")
				Exit Sub
			End If

			FileMain.Variables.boolThrottleSizeEnabled = chkEnabled.Checked
			' This reverses the division done on load: an entry of 50 is stored as "51200".
			FileMain.Variables.strThrottleSizeCount = Trim(Str(Val(txtAmount.Text) * 1024))

			FileMain.SizeThrottleSchedule.boolWeekdays(0) = Not (chkSunday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(1) = Not (chkMonday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(2) = Not (chkTuesday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(3) = Not (chkWednesday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(4) = Not (chkThursday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(5) = Not (chkFriday.Checked)
			FileMain.SizeThrottleSchedule.boolWeekdays(6) = Not (chkSaturday.Checked)
			FileMain.SizeThrottleSchedule.boolTimeEnabled = chkTimeEnabled.Checked
			' Only the time-of-day fraction is kept. On the next load, FromOADate places that time
			' on the OLE base date.
			FileMain.SizeThrottleSchedule.LongStartWeekday = (timeWeekdayStart.Value.ToOADate - Fix(timeWeekdayStart.Value.ToOADate))
			FileMain.SizeThrottleSchedule.LongEndWeekday = (timeWeekdayEnd.Value.ToOADate - Fix(timeWeekdayEnd.Value.ToOADate))
			FileMain.SizeThrottleSchedule.LongStartWeekend = (timeWeekendStart.Value.ToOADate - Fix(timeWeekendStart.Value.ToOADate))
			FileMain.SizeThrottleSchedule.LongEndWeekend = (timeWeekendEnd.Value.ToOADate - Fix(timeWeekendEnd.Value.ToOADate))

			' This flag is set only on this successful path. Cancel and failed validation leave it
			' untouched.
			boolChangesMade = True
			Me.Close()
		End If

	End Sub

	'Display the proper controls
	Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
		txtAmount.Enabled = chkEnabled.Checked
		groupDay.Enabled = chkEnabled.Checked
		groupTime.Enabled = chkEnabled.Checked
	End Sub

	Private Sub chkCheckAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckAll.CheckedChanged
		' This sets every day box to the master box's state, so unticking it clears all seven.
		chkSunday.Checked = chkCheckAll.Checked
		chkMonday.Checked = chkCheckAll.Checked
		chkTuesday.Checked = chkCheckAll.Checked
		chkWednesday.Checked = chkCheckAll.Checked
		chkThursday.Checked = chkCheckAll.Checked
		chkFriday.Checked = chkCheckAll.Checked
		chkSaturday.Checked = chkCheckAll.Checked
	End Sub

    Private Sub chkTimeEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTimeEnabled.CheckedChanged
        timeWeekdayStart.Enabled = chkTimeEnabled.Checked
        timeWeekdayEnd.Enabled = chkTimeEnabled.Checked
        timeWeekendStart.Enabled = chkTimeEnabled.Checked
        timeWeekendEnd.Enabled = chkTimeEnabled.Checked
    End Sub

End Class
