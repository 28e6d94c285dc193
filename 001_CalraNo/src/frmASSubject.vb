' Edits a stored list of subject keywords plus an on/off flag and a response choice, all kept in
' the string array `variables.strDomains` of `elmeZa.FilterSubject`. Load reads that array from
' `AppPath`: slot 0 is the enabled flag, slot 1 the response number, and keywords start at slot
' 20. Add, Change and Remove edit only the list box in memory. OK builds a new `FilterSubject`
' from the controls and writes it to `AppPath`, while Cancel closes without writing, so unsaved
' edits are lost.
Option Strict Off
Option Explicit On

Friend Class frmASSubject
	Inherits System.Windows.Forms.Form
	Public Sub New()
		InitializeComponent()
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' These are the same ten controls that Load disables, so a new editing control must be added
	''' to both places.
	''' </summary>
	Private Sub chkBlockedEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBlockedEnabled.CheckStateChanged
		If chkBlockedEnabled.CheckState = CheckState.Checked Then
			txtNewItem.Enabled = True
			lstKeywords.Enabled = True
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
			lstKeywords.Enabled = False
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
		' The duplicate test trims and upper-cases both sides, so " Foo" matches "foo", but the
		' text is added untrimmed.
		For i = 0 To lstKeywords.Items.Count - 1
			If UCase(Trim(txtNewItem.Text)) = UCase(Trim(CStr(lstKeywords.Items.Item(i)))) Then
				MsgBox(txtNewItem.Text & " already exists in the list.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
				Exit Sub
			End If
		Next 
		If Len(Trim(txtNewItem.Text)) = 0 Then
			MsgBox("Please enter a valid domain", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
			Exit Sub
		End If
		lstKeywords.Items.Add(txtNewItem.Text)
		txtNewItem.Text = ""
	End Sub
	
	Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
		Dim i As Short
		' Blank input leaves the selected entry unchanged, and unlike Add there is no duplicate
		' check here.
		If Len(Trim(txtNewItem.Text)) = 0 Then Exit Sub
		For i = 0 To lstKeywords.Items.Count - 1
			If lstKeywords.GetSelected(i) Then
				lstKeywords.Items.Item(i) = txtNewItem.Text
				Exit For
			End If
		Next 
	End Sub
	
	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		Dim i As Short
		' Only the first selected entry is removed, and leaving the loop right away matters
		' because `RemoveAt` shifts the later indexes.
		For i = 0 To lstKeywords.Items.Count - 1
			If lstKeywords.GetSelected(i) Then
				lstKeywords.Items.RemoveAt(i)
				Exit For
			End If
		Next 
	End Sub
	
	Private Sub frmASBlockedDomains_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim FilterList As elmeZa.FilterSubject
		Dim i, position As Integer
        FilterList = New elmeZa.FilterSubject

		txtNewItem.Enabled = False
		lstKeywords.Enabled = False
		cmdAdd.Enabled = False
		cmdRemove.Enabled = False
		cmdChange.Enabled = False
		OptionFail0.Enabled = False
		OptionFail1.Enabled = False
		OptionFail2.Enabled = False
		OptionFail3.Enabled = False
		OptionFail4.Enabled = False
		
        FilterList.Read(AppPath)
        With FilterList
            ' A blank slot 0 becomes "False" so `Boolean.Parse` does not throw on empty text,
            ' though any other text that is not a boolean still throws.
            If .variables.strDomains(0) = "" Then .variables.strDomains(0) = "False"
            .variables.boolEnabled = System.Boolean.Parse(.variables.strDomains(0))
            ' `Val` turns non-numeric text into 0.
            .variables.intResponse = Val(.variables.strDomains(1))

            ' Keywords live from slot 20 on, the same offset OK writes to.
            position = 20

            For i = position To .variables.strDomains.GetLength(0) - 1
                ' Reading stops at the first blank slot, so an entry after a gap is not loaded.
                If Trim(.variables.strDomains(i)) = "" Then Exit For
                lstKeywords.Items.Add(.variables.strDomains(i))
            Next i
		
			' Setting `CheckState` to Checked raises `CheckStateChanged`, which re-enables the
			' controls disabled above.
			If .variables.boolEnabled Then
				chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		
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
				' A value outside 0 to 4 shows as option 0, and OK would then save 0.
				Case Else
					OptionFail0.Checked = True
			End Select
        End With
	End Sub
	
	Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstKeywords.SelectedIndexChanged
		Dim i As Short
		Try
			For i = 0 To lstKeywords.Items.Count - 1
				If lstKeywords.GetSelected(i) Then
					' Copying the selection into the text box is what lets Change edit the chosen
					' entry.
					txtNewItem.Text = CStr(lstKeywords.Items.Item(i))
					Exit Sub
				End If
			Next 
		Catch eSender As System.Exception
		End Try
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim FilterList As elmeZa.FilterSubject
        Dim i As Integer
        ' The object is not read before writing, and this handler sets slots 0, 1 and 20 onward
        ' from the controls.
        FilterList = New elmeZa.FilterSubject

        With FilterList
            .variables.boolEnabled = chkBlockedEnabled.Checked
            If OptionFail0.Checked Then .variables.intResponse = 0
            If OptionFail1.Checked Then .variables.intResponse = 1
            If OptionFail2.Checked Then .variables.intResponse = 2
            If OptionFail3.Checked Then FilterList.variables.intResponse = 3
            If OptionFail4.Checked Then FilterList.variables.intResponse = 4

            .variables.strDomains(0) = .variables.boolEnabled.ToString
            ' `Str` puts a leading space before a non-negative number, for example `Str(3)` gives
            ' " 3", and `Trim` makes it "3".
            .variables.strDomains(1) = Trim(Str(.variables.intResponse))

            For i = 0 To lstKeywords.Items.Count - 1
                ' List entry i goes to slot i + 20, so the third entry (i = 2) lands in slot 22.
                .variables.strDomains(i + 20) = lstKeywords.Items.Item(i)
            Next i
        End With

        FilterList.Write(AppPath)
		Me.Close()
	End Sub
	
	Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Pressing Enter in the text box runs the same logic as the Add button.
		If KeyAscii = 13 Then cmdAdd_Click(cmdAdd, New System.EventArgs())
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
