' Dialog for editing the shared schedule record FileMain.Schedule. Load copies the record into the
' controls, and OK validates the interval and both time windows. Only when every check passes does
' OK write the record back, set boolChangesMade and close. Cancel closes without touching the
' record. The minute interval is shown twice, as a scroll bar and as a text box, and OK reads only
' the text box.
Option Strict Off
Option Explicit On
Friend Class frmSchedule
    Inherits System.Windows.Forms.Form

    Private Sub CancelBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBut.Click
        Close()
    End Sub
    Private Sub frmSchedule_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' boolWeekdays holds the inverse of the check boxes, so a True entry means that day's box
        ' is cleared. Index 0 is Sunday through 6 for Saturday, and OK writes the values back with
        ' the same negation.
        chkSunday.Checked = Not FileMain.Schedule.boolWeekdays(0)
        chkMonday.Checked = Not FileMain.Schedule.boolWeekdays(1)
        chkTuesday.Checked = Not FileMain.Schedule.boolWeekdays(2)
        chkWednesday.Checked = Not FileMain.Schedule.boolWeekdays(3)
        chkThursday.Checked = Not FileMain.Schedule.boolWeekdays(4)
        chkFriday.Checked = Not FileMain.Schedule.boolWeekdays(5)
        chkSaturday.Checked = Not FileMain.Schedule.boolWeekdays(6)

        ' A stored interval outside the scroll bar's range would make assigning Value throw, so it
        ' falls back to 15 instead.
        If FileMain.Schedule.ChkInterval < vscrollMin.Minimum Or FileMain.Schedule.ChkInterval > vscrollMin.Maximum Then
            vscrollMin.Value = 15
        Else
            vscrollMin.Value = FileMain.Schedule.ChkInterval

        End If
        chkTimeEnabled.Checked = FileMain.Schedule.boolTimeEnabled
        ' Saved times are only the fractional part of an OLE date, so a stored 0.5 appears as
        ' noon. The day part shown is irrelevant.
        timeWeekdayStart.Value = Date.FromOADate(FileMain.Schedule.LongStartWeekday)
        timeWeekdayEnd.Value = Date.FromOADate(FileMain.Schedule.LongEndWeekday)
        timeWeekendStart.Value = Date.FromOADate(FileMain.Schedule.LongStartWeekend)
        timeWeekendEnd.Value = Date.FromOADate(FileMain.Schedule.LongEndWeekend)
        ' The text box starts equal to the scroll value, but OK validates only the text.
        TimeTxt.Text = Trim(Str(vscrollMin.Value))
        ' The time pickers are editable only while the time window is enabled; the same rule is
        ' applied whenever the box changes.
        timeWeekdayStart.Enabled = chkTimeEnabled.Checked
        timeWeekdayEnd.Enabled = chkTimeEnabled.Checked
        timeWeekendStart.Enabled = chkTimeEnabled.Checked
        timeWeekendEnd.Enabled = chkTimeEnabled.Checked
    End Sub
    Private Sub OKBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBut.Click
        ' Val reads the leading number and Int truncates, so "15.9 min" gives 15, and text without
        ' digits gives 0 and is rejected as below the minimum. ChkInterval is written only when
        ' the dialog saves.
        Dim dblInterval As Double = Int(Val(TimeTxt.Text))
        ' Out-of-range input resets the text to the violated limit and leaves the schedule
        ' unchanged, so the user can simply press OK again.
        If dblInterval < vscrollMin.Minimum Then
            MsgBox("You cannot specify a value less than " & Trim(Str(vscrollMin.Minimum)) & " minute.", 48, "Schedule")
            TimeTxt.Text = Trim(Str(vscrollMin.Minimum))
            Exit Sub
        ElseIf dblInterval > vscrollMin.Maximum Then
            MsgBox("You cannot specify a value greater than " & Trim(Str(vscrollMin.Maximum)) & " minutes.", 48, "Schedule")
            TimeTxt.Text = Trim(Str(vscrollMin.Maximum))
            Exit Sub
        Else
            ' Only time of day is compared, because subtracting Fix leaves the fraction: 08:00
            ' gives 0.3333 and 17:00 gives 0.7083. A start later than the end aborts, while equal
            ' times pass.
            If (timeWeekdayStart.Value.ToOADate - Fix(timeWeekdayStart.Value.ToOADate)) > (timeWeekdayEnd.Value.ToOADate - Fix(timeWeekdayEnd.Value.ToOADate)) Then
                MsgBox("Your current Weekday end time is earlier than the start time.", 48, "Schedule")
                Exit Sub
            ElseIf (timeWeekendStart.Value.ToOADate - Fix(timeWeekendStart.Value.ToOADate)) > (timeWeekendEnd.Value.ToOADate - Fix(timeWeekendEnd.Value.ToOADate)) Then
                MsgBox("Your current Weekend end time is earlier than the start time.", 48, "Schedule")
                Exit Sub
            Else
                ' These writes happen only after every check above has passed, so a rejected
                ' attempt never leaves the record half updated.
                FileMain.Schedule.boolWeekdays(0) = Not chkSunday.Checked
                FileMain.Schedule.boolWeekdays(1) = Not chkMonday.Checked
                FileMain.Schedule.boolWeekdays(2) = Not chkTuesday.Checked
                FileMain.Schedule.boolWeekdays(3) = Not chkWednesday.Checked
                FileMain.Schedule.boolWeekdays(4) = Not chkThursday.Checked
                FileMain.Schedule.boolWeekdays(5) = Not chkFriday.Checked
                FileMain.Schedule.boolWeekdays(6) = Not chkSaturday.Checked

                FileMain.Schedule.ChkInterval = dblInterval
                FileMain.Schedule.boolTimeEnabled = chkTimeEnabled.Checked
                ' Storing just the fraction removes whatever date the picker carried, which
                ' matches how Load rebuilds the value.
                FileMain.Schedule.LongStartWeekday = timeWeekdayStart.Value.ToOADate - Fix(timeWeekdayStart.Value.ToOADate)
                FileMain.Schedule.LongEndWeekday = timeWeekdayEnd.Value.ToOADate - Fix(timeWeekdayEnd.Value.ToOADate)
                FileMain.Schedule.LongStartWeekend = timeWeekendStart.Value.ToOADate - Fix(timeWeekendStart.Value.ToOADate)
                FileMain.Schedule.LongEndWeekend = timeWeekendEnd.Value.ToOADate - Fix(timeWeekendEnd.Value.ToOADate)
                ' This is the only place the flag is set, so closing through Cancel reports no
                ' change.
                boolChangesMade = True
                Close()
            End If
        End If
    End Sub

    Private Sub TimeTxt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimeTxt.Enter
        ' Selecting the whole text on focus lets typing replace the old value instead of appending
        ' to it.
        TimeTxt.SelectionStart = 0
        TimeTxt.SelectionLength = Len(TimeTxt.Text)
    End Sub

    Private Sub chkCheckAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheckAll.CheckedChanged
        ' Toggling the master box overwrites every day's individual choice in both directions.
        chkSunday.Checked = chkCheckAll.Checked
        chkMonday.Checked = chkCheckAll.Checked
        chkTuesday.Checked = chkCheckAll.Checked
        chkWednesday.Checked = chkCheckAll.Checked
        chkThursday.Checked = chkCheckAll.Checked
        chkFriday.Checked = chkCheckAll.Checked
        chkSaturday.Checked = chkCheckAll.Checked

    End Sub

    Private Sub vscrollMin_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscrollMin.Scroll
        ' Scrolling overwrites whatever was typed, keeping the text box in step with the bar.
        TimeTxt.Text = Trim(Str(vscrollMin.Value))
    End Sub


    Private Sub chkTimeEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimeEnabled.CheckedChanged
        ' This repeats the enabling rule from Load so the pickers follow the box live.
        timeWeekdayStart.Enabled = chkTimeEnabled.Checked
        timeWeekdayEnd.Enabled = chkTimeEnabled.Checked
        timeWeekendStart.Enabled = chkTimeEnabled.Checked
        timeWeekendEnd.Enabled = chkTimeEnabled.Checked

    End Sub
End Class
