' Loads the domain list from an elmeZa.FilterWhiteList read at MainMod.AppPath and lets the user
' add, change and remove entries, editable only while the checkbox is checked. OK writes the list
' back through the same object. Its strDomains array holds the enabled flag text in slot 0, a
' response number in slot 1, and entries from slot 20 on. Load disables the editing controls
' first, then sets the checkbox, whose CheckStateChanged handler turns them back on only when
' checked.
Partial Friend Class frmASWhiteList
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()

    End Sub

    Private Sub chkBlockedEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBlockedEnabled.CheckStateChanged
        ' A CheckState of 1 is Checked; Unchecked and Indeterminate both disable editing.
        If chkBlockedEnabled.CheckState = 1 Then
            txtNewItem.Enabled = True
            lstDomains.Enabled = True
            cmdAdd.Enabled = True
            cmdRemove.Enabled = True
            cmdChange.Enabled = True
        Else
            txtNewItem.Enabled = False
            lstDomains.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            cmdChange.Enabled = False
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim i As Short

        ' Duplicates are compared ignoring case and outer spaces, so " Example.com" matches
        ' "EXAMPLE.COM" and nothing is added.
        For i = 0 To lstDomains.Items.Count - 1
            If UCase(Trim(txtNewItem.Text)) = UCase(Trim(lstDomains.Items(i))) Then
                MsgBox(txtNewItem.Text & " already exists in the list.", MsgBoxStyle.Information, "Filtering")
                Exit Sub
            End If
        Next i

        If Len(Trim(txtNewItem.Text)) = 0 Then
            MsgBox("Please enter a valid domain", MsgBoxStyle.Information, "Filtering")
            Exit Sub
        End If
        ' The untrimmed text is stored; trimming is used only for comparison.
        lstDomains.Items.Add(txtNewItem.Text)
        txtNewItem.Text = ""

    End Sub

    Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        Dim currentIndex As Short
        ' Unlike Add, Change does no duplicate check, and it replaces only the first selected
        ' item.
        If Len(Trim(txtNewItem.Text)) = 0 Then Exit Sub

        For currentIndex = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(currentIndex) Then
                lstDomains.Items(currentIndex) = txtNewItem.Text
                Exit For
            End If
        Next

    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim currentIndex As Short

        ' Only the first selected item is removed, and Exit For stops the loop from running past
        ' the now shorter list.
        For currentIndex = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(currentIndex) Then
                lstDomains.Items.RemoveAt(currentIndex)
                Exit For
            End If
        Next

    End Sub

    Private Sub frmASWhiteList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ListObj As New elmeZa.FilterWhiteList
        Dim UB As Integer, h As Integer

        txtNewItem.Enabled = False
        lstDomains.Enabled = False
        cmdAdd.Enabled = False
        cmdRemove.Enabled = False
        cmdChange.Enabled = False
        ListObj.Read(MainMod.AppPath)

        With ListObj
            ' Boolean.Parse accepts only True or False text, so an empty flag slot is turned into
            ' "False" before parsing.
            If .variables.strDomains(0) = "" Then .variables.strDomains(0) = "False"
            .variables.boolEnabled = Boolean.Parse(.variables.strDomains(0))
            ' Val reads only leading numeric text, so a slot with no leading number gives a
            ' response of 0.
            .variables.intResponse = CInt(Val(.variables.strDomains(1)))
            UB = .variables.strDomains.GetLength(0)
            ' Entries are read from slot 20 onward, and blank slots are skipped, so gaps close up
            ' while order is kept.
            For h = 20 To UB - 1
                If Trim(.variables.strDomains(h)) <> "" Then
                    lstDomains.Items.Add((.variables.strDomains(h)))
                End If
            Next
            ' If the checkbox state does not change, its handler does not run, which is why the
            ' controls were disabled above.
            If .variables.boolEnabled = True Then
                chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With

    End Sub

    Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDomains.SelectedIndexChanged

        Try
            Dim currentIndex As Short

            ' Copying the selected item into the text box lets Change edit it in place. Any
            ' exception here is swallowed.
            For currentIndex = 0 To lstDomains.Items.Count - 1
                If lstDomains.GetSelected(currentIndex) Then
                    txtNewItem.Text = lstDomains.Items(currentIndex)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim ListObj As New elmeZa.FilterWhiteList
        Dim h As Integer, UB As Integer
        With ListObj
            .variables.boolEnabled = chkBlockedEnabled.Checked
            ' Every slot is reset to Nothing, so only the flag, the response and the current list
            ' entries are written.
            Array.Clear(ListObj.variables.strDomains, 0, ListObj.variables.strDomains.GetLength(0))
            .variables.strDomains(0) = .variables.boolEnabled.ToString()
            .variables.strDomains(1) = Trim(Str(.variables.intResponse))
            UB = lstDomains.Items.Count - 1
            For h = 0 To UB
                ' Item h goes to slot h + 20, so three items fill slots 20 to 22.
                .variables.strDomains(h + 20) = lstDomains.Items(h)
            Next
        End With
        ListObj.Write(MainMod.AppPath)
        Me.Close()

    End Sub

    Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Const vbKeyReturn As Short = 13
        Const vbKeyNull As Short = 0

        ' Pressing Enter in the text box runs the same path as the Add button.
        If KeyAscii = vbKeyReturn Then
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If

        ' A null key character is marked handled, so it never reaches the text box.
        If KeyAscii = vbKeyNull Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
