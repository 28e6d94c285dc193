' Lets the user edit the "before" and "after" triggers stored on FileMain, each made of a path, a
' wait flag and an enabled flag. Load copies FileMain's values into the controls. Each enabled
' checkbox greys out its own path box, browse button and wait box. OK writes all six values back
' and sets boolChangesMade, while Cancel only closes.
Option Strict Off
Option Explicit On

Public Class frmRunAfterQuery
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub cmdBrowseBefore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseBefore.Click

        ' The one OpenFile dialog serves both browse buttons, and the path is replaced only when
        ' the user confirms.
        If OpenFile.ShowDialog() = DialogResult.OK Then
            txtBeforeTrigger.Text = OpenFile.FileName
        End If

    End Sub

    Private Sub cmdBrowseAfter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseAfter.Click

        If OpenFile.ShowDialog() = DialogResult.OK Then
            txtAfterTrigger.Text = OpenFile.FileName
        End If

    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Values are read even from disabled controls, so a disabled trigger keeps its path and
        ' wait setting.
        FileMain.TriggerBefore.strTrigger = txtBeforeTrigger.Text
        FileMain.TriggerBefore.boolWait = chkWaitBefore.Checked
        FileMain.TriggerBefore.boolEnabled = chkBeforeEnabled.Checked

        FileMain.TriggerAfter.strTrigger = txtAfterTrigger.Text
        FileMain.TriggerAfter.boolWait = chkWaitAfter.Checked
        FileMain.TriggerAfter.boolEnabled = chkAfterEnabled.Checked
        ' This flag is set on every OK, even when nothing was edited.
        boolChangesMade = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing here leaves FileMain and boolChangesMade untouched.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmRunAfterQuery_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        txtBeforeTrigger.Enabled = chkBeforeEnabled.Checked
        cmdBrowseBefore.Enabled = chkBeforeEnabled.Checked
        chkWaitBefore.Enabled = chkBeforeEnabled.Checked

        txtBeforeTrigger.Text = FileMain.TriggerBefore.strTrigger
        chkWaitBefore.Checked = FileMain.TriggerBefore.boolWait
        chkBeforeEnabled.Checked = FileMain.TriggerBefore.boolEnabled

        txtAfterTrigger.Enabled = chkAfterEnabled.Checked
        cmdBrowseAfter.Enabled = chkAfterEnabled.Checked
        chkWaitAfter.Enabled = chkAfterEnabled.Checked

        ' The same order and reasoning as the before trigger applies here.
        chkAfterEnabled.Checked = FileMain.TriggerAfter.boolEnabled
        txtAfterTrigger.Text = FileMain.TriggerAfter.strTrigger
        chkWaitAfter.Checked = FileMain.TriggerAfter.boolWait


    End Sub

    Private Sub chkBeforeEnabled_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBeforeEnabled.CheckedChanged
        txtBeforeTrigger.Enabled = chkBeforeEnabled.Checked
        cmdBrowseBefore.Enabled = chkBeforeEnabled.Checked
        chkWaitBefore.Enabled = chkBeforeEnabled.Checked
    End Sub

    Private Sub chkAfterEnabled_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAfterEnabled.CheckedChanged
        txtAfterTrigger.Enabled = chkAfterEnabled.Checked
        cmdBrowseAfter.Enabled = chkAfterEnabled.Checked
        chkWaitAfter.Enabled = chkAfterEnabled.Checked
    End Sub

End Class
