''' <summary>
''' Form for editing a domain list and a failure-response choice that are stored through
''' elmeZa.FilterDNS at AppPath. Load reads a string array from AppPath: slot 0 holds the enabled
''' flag as text, slot 1 the response number, and slots from 20 onward the domains up to the first
''' blank entry. The check box turns the editing controls on and off, and Add, Change and Remove
''' edit only the list box. OK clears the array, rebuilds it in the same layout and writes it back,
''' while Cancel closes without writing anything.
''' </summary>
Friend Class frmASForLookup
    Inherits System.Windows.Forms.Form

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Load disables these controls and then sets CheckState, so this handler turns them back on
    ''' when the stored flag is True and the state actually changes.
    ''' </summary>
    Private Sub chkPingEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPingEnabled.CheckStateChanged
        If chkPingEnabled.CheckState = System.Windows.Forms.CheckState.Checked Then
            txtNewItem.Enabled = True
            lstDomains.Enabled = True
            cmdAdd.Enabled = True
            cmdRemove.Enabled = True
            cmdChange.Enabled = True
            OptionFail0.Enabled = True
            OptionFail1.Enabled = True
            OptionFail2.Enabled = True
            OptionFail3.Enabled = True
            OptionFail4.Enabled = True
        Else
            txtNewItem.Enabled = False
            lstDomains.Enabled = False
            cmdAdd.Enabled = False
            cmdRemove.Enabled = False
            cmdChange.Enabled = False
            OptionFail0.Enabled = False
            OptionFail1.Enabled = False
            OptionFail2.Enabled = False
            OptionFail3.Enabled = False
            OptionFail4.Enabled = False
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim shtCounter As Short

        ' The duplicate test ignores case and surrounding spaces, so " Example.com" matches
        ' "EXAMPLE.COM". The text that gets added is stored untrimmed.
        For shtCounter = 0 To lstDomains.Items.Count - 1
            If UCase(Trim(txtNewItem.Text)) = UCase(Trim(lstDomains.Items(shtCounter))) Then
                MsgBox(txtNewItem.Text & " already exists in the list.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
                Exit Sub
            End If
        Next shtCounter

        ' This runs after the duplicate test, so text made only of spaces is turned down here.
        If Len(Trim(txtNewItem.Text)) = 0 Then
            MsgBox("Please enter a valid domain", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
            Exit Sub
        End If
        lstDomains.Items.Add(txtNewItem.Text)
        txtNewItem.Text = ""

    End Sub

    Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        Dim shtCounter As Short

        ' Only the first selected entry is replaced. With nothing selected the loop ends and the
        ' list stays as it was.
        For shtCounter = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(shtCounter) Then
                If Len(Trim(txtNewItem.Text)) = 0 Then
                    MsgBox("Please enter a valid domain", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
                    Exit Sub
                End If
                lstDomains.Items(shtCounter) = txtNewItem.Text
                Exit Sub
            End If
        Next shtCounter

    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim shtCounter As Short

        ' Exiting right after RemoveAt stops the loop before it can index past the shortened list.
        For shtCounter = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(shtCounter) Then
                lstDomains.Items.RemoveAt(shtCounter)
                Exit Sub
            End If
        Next shtCounter

    End Sub

    Private Sub frmASForLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        txtNewItem.Enabled = False
        lstDomains.Enabled = False
        cmdAdd.Enabled = False
        cmdRemove.Enabled = False
        cmdChange.Enabled = False
        OptionFail0.Enabled = False
        OptionFail1.Enabled = False
        OptionFail2.Enabled = False
        OptionFail3.Enabled = False
        OptionFail4.Enabled = False

        Dim FD As New elmeZa.FilterDNS

        FD.Read(AppPath)

        Dim intCounter, intStartCounter As Integer

        With FD
            ' Only a blank slot 0 is given a default, because Boolean.Parse throws on an empty
            ' string.
            If .variables.strDomains(0) = "" Then .variables.strDomains(0) = "False"
            .variables.boolEnabled = Boolean.Parse(.variables.strDomains(0))
            .variables.intResponse = CInt(.variables.strDomains(1))

            ' Domains start at slot 20, the same offset that OKButton_Click writes to. Slots 2 to
            ' 19 are not read here.
            intStartCounter = 20

            For intCounter = intStartCounter To .variables.strDomains.GetLength(0) - 1
                ' A blank slot marks the end of the list, so a blank in the middle hides every
                ' domain after it.
                If Trim(.variables.strDomains(intCounter)) = "" Then Exit For

                lstDomains.Items.Add(.variables.strDomains(intCounter))
            Next

            If .variables.boolEnabled = True Then
                chkPingEnabled.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkPingEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            ' Any stored value outside 0 to 4 falls back to the first option.
            Select Case .variables.intResponse
                Case 0
                    OptionFail0.Checked = True
                Case 1
                    OptionFail1.Checked = True
                Case 2
                    OptionFail2.Checked = True
                Case 3
                    OptionFail3.Checked = True
                Case 4
                    OptionFail4.Checked = True
                Case Else
                    OptionFail0.Checked = True

            End Select

        End With
    End Sub

    ''' <summary>
    ''' Copies the selected entry into the text box so that Change starts from its current text.
    ''' </summary>
    Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDomains.SelectedIndexChanged
        Dim shtCounter As Short

        Try
            For shtCounter = 0 To lstDomains.Items.Count - 1
                If lstDomains.GetSelected(shtCounter) Then
                    txtNewItem.Text = lstDomains.Items(shtCounter)
                    Exit Sub
                End If
            Next shtCounter
        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click

        Dim FD As New elmeZa.FilterDNS
        Dim intCounter As Integer

        With FD
            ' CBool of CheckState gives False for Unchecked (0) and True for Checked (1) or
            ' Indeterminate (2).
            .variables.boolEnabled = CBool(chkPingEnabled.CheckState)

            ' Option n maps to response n, which mirrors the Select Case in Load.
            If OptionFail0.Checked = True Then .variables.intResponse = 0
            If OptionFail1.Checked = True Then .variables.intResponse = 1
            If OptionFail2.Checked = True Then .variables.intResponse = 2
            If OptionFail3.Checked = True Then FD.variables.intResponse = 3
            If OptionFail4.Checked = True Then FD.variables.intResponse = 4

            ' Clearing the whole array keeps removed domains from lingering in later slots.
            ' Cleared slots Trim to "", which Load treats as the end of the list.
            Array.Clear(FD.variables.strDomains, 0, FD.variables.strDomains.GetLength(0))

            .variables.strDomains(0) = .variables.boolEnabled.ToString
            ' Str puts a leading space before positive numbers, so Str(3) gives " 3". Trim turns
            ' that into "3" before it is stored.
            .variables.strDomains(1) = Trim(Str(.variables.intResponse))

            For intCounter = 0 To lstDomains.Items.Count - 1
                ' List item n goes to slot n+20. With three items the domains fill slots 20 to 22,
                ' and the cleared slot 23 stops Load's read.
                .variables.strDomains(intCounter + 20) = lstDomains.Items(intCounter)
            Next intCounter

            FD.Write(AppPath)
        End With

        Me.Close()
    End Sub

    Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Pressing Enter (code 13) in the text box runs the same path as the Add button.
        If KeyAscii = 13 Then
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
