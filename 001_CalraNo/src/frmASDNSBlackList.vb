' A settings form that edits a domain list, an enabled flag and a response choice from 0 to 4, all
' stored in the string array of elmeZa.FilterDNSBlack. Slot 0 of that array holds the flag text,
' slot 1 the response number, and slots from 20 onward the domains. Load reads the array into the
' controls and OK rebuilds and writes it. Cancel closes without writing. The check box switches
' every editing control on or off.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmASDNSBlackList
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Closes without calling Write, so edits made in this session are not saved.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
    
    ''' <summary>
    ''' Load disables the same controls, so they turn on only when the box actually changes to
    ''' Checked.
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
        Dim i As Short

        For i = 0 To lstDomains.Items.Count - 1
            ' Both sides are trimmed and upper-cased, so " Example.com" matches "EXAMPLE.COM" and
            ' is rejected as a duplicate.
            If UCase(Trim(txtNewItem.Text)) = UCase(Trim(lstDomains.Items(i))) Then
                MsgBox(txtNewItem.Text & " already exists in the list.", MsgBoxStyle.Information, "Filtering")
                Exit Sub
            End If
        Next i

        If Len(Trim(txtNewItem.Text)) = 0 Then
            MsgBox("Please enter a valid domain", MsgBoxStyle.Information, "Filtering")
            Exit Sub
        End If

        ' The raw text is stored untrimmed, so surrounding spaces are kept in the list and saved
        ' as typed.
        lstDomains.Items.Add(txtNewItem.Text)
        txtNewItem.Text = ""
    End Sub
    Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        Dim i As Short
        ' Overwrites only the first selected item and, unlike Add, does not look for duplicates.
        If Len(Trim(txtNewItem.Text)) = 0 Then Exit Sub

        For i = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(i) Then
                lstDomains.Items.Item(i) = txtNewItem.Text
                Exit For
            End If
        Next i
    End Sub
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim i As Short

        ' The loop bound is fixed at the start, so Exit For is needed after RemoveAt shifts later
        ' items down and shortens the list.
        For i = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(i) Then
                lstDomains.Items.RemoveAt(i)
                Exit For
            End If
        Next i
    End Sub
    Private Sub frmASDNSBlack_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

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

        With New elmeZa.FilterDNSBlack
            .Read(AppPath)

            ' A blank slot 0 becomes "False" so that Boolean.Parse gets a parseable value.
            If .variables.strDomains(0) = "" Then .variables.strDomains(0) = "False"
            .variables.boolEnabled = Boolean.Parse(.variables.strDomains(0))
            .variables.intResponse = CInt(.variables.strDomains(1))

            ' Slots 2 to 19 are not read here, and blank domain slots are skipped.
            For i = 20 To .variables.strDomains.GetLength(0) - 1
                If Trim(.variables.strDomains(i)) <> "" Then
                    lstDomains.Items.Add(.variables.strDomains(i))
                End If
            Next

            If .variables.boolEnabled Then
                chkPingEnabled.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkPingEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            ' Any value outside 0 to 4 selects the first option.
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
    Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDomains.SelectedIndexChanged
        Dim i As Short

        Try
            For i = 0 To lstDomains.Items.Count - 1
                If lstDomains.GetSelected(i) Then
                    ' Copies the selection into the text box so that Change edits that text in
                    ' place.
                    txtNewItem.Text = lstDomains.Items.Item(i)
                    Exit For
                End If
            Next i
        Catch ex As Exception
            'do nothing
        End Try

    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim i As Integer

        With New elmeZa.FilterDNSBlack
            ' With Option Strict Off the CheckState converts implicitly: Unchecked (0) gives
            ' False, and Checked (1) or Indeterminate (2) gives True.
            .variables.boolEnabled = chkPingEnabled.CheckState

            ' If no option is checked, intResponse keeps the value it had on the new object.
            If OptionFail0.Checked Then .variables.intResponse = 0
            If OptionFail1.Checked Then .variables.intResponse = 1
            If OptionFail2.Checked Then .variables.intResponse = 2
            If OptionFail3.Checked Then .variables.intResponse = 3
            If OptionFail4.Checked Then .variables.intResponse = 4

            ' Clearing the whole array means domains removed from the list leave empty slots
            ' instead of stale entries.
            Array.Clear(.variables.strDomains, 0, .variables.strDomains.GetLength(0))

            .variables.strDomains(0) = .variables.boolEnabled.ToString
            ' Str adds a leading space for positive numbers, so Str(3) gives " 3" and Trim reduces
            ' it to "3".
            .variables.strDomains(1) = Trim(Str(.variables.intResponse))

            ' List item i goes to slot i + 20, which matches the start index that Load reads from.
            For i = 0 To lstDomains.Items.Count - 1
                .variables.strDomains(i + 20) = lstDomains.Items(i)
            Next i

            .Write(AppPath)
        End With

        Me.Close()
    End Sub
    Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) runs the same checks as the Add button.
        If KeyAscii = 13 Then
            Call cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
