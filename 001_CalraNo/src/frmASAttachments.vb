''' <summary>
''' A settings dialog that edits the attachment filter list kept by FilterAttachments, along with
''' its enabled flag, auto-update flag and response option. It uses two parallel lists.
''' chklstAttachments holds each entry's name and checked state, and chklstAttachments2 holds the
''' filter text at the same index. Load reads the stored rows from index 20 onward into both lists.
''' OK clears the keyword table, rebuilds it from the lists and writes it back. Download merges a
''' remote list into the entries currently on screen.
''' </summary>
Friend Class frmASAttachments
	Inherits System.Windows.Forms.Form
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	Private Sub chkKeywordEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeywordEnabled.CheckStateChanged
		' A CheckState of 1 means Checked; any other state disables the controls. chkAutoUpdate
		' stays editable either way.
		If chkKeywordEnabled.CheckState = 1 Then
			chklstAttachments.Enabled = True
			OptionFail0.Enabled = True
			OptionFail1.Enabled = True
			OptionFail2.Enabled = True
			OptionFail3.Enabled = True
			OptionFail4.Enabled = True
			cmdSelectNone.Enabled = True
			cmdSelectAll.Enabled = True
		Else
			chklstAttachments.Enabled = False
			OptionFail0.Enabled = False
			OptionFail1.Enabled = False
			OptionFail2.Enabled = False
			OptionFail3.Enabled = False
			OptionFail4.Enabled = False
			cmdSelectNone.Enabled = False
			cmdSelectAll.Enabled = False
		End If
	End Sub
	
	Private Sub frmASKeywords_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim I As Integer
		Dim num As Integer
		
		' The controls start disabled; setting chkKeywordEnabled below raises CheckStateChanged,
		' which enables them when the stored flag is on.
		chklstAttachments.Enabled = False
		OptionFail0.Enabled = False
		OptionFail1.Enabled = False
		OptionFail2.Enabled = False
		OptionFail3.Enabled = False
		OptionFail4.Enabled = False
		cmdSelectNone.Enabled = False
		cmdSelectAll.Enabled = False
		
		Dim ASKeywords As New elmeZa.FilterAttachments
		ASKeywords.Read(MainMod.AppPath)
		' Entries begin at row 20; reading stops at the first row whose name is blank after
		' trimming. For example, names in rows 20 and 21 with row 22 blank give two items.
		For I = 20 To ASKeywords.variables.strKeywords.GetLength(0) - 1
			If Trim(ASKeywords.variables.strKeywords(I, 0)) = "" Then Exit For
			' The index returned by Add is used to set that item's check, and the filter in column
			' 2 goes to the same position in the second list.
			num = chklstAttachments.Items.Add(ASKeywords.variables.strKeywords(I, 0))
			chklstAttachments2.Items.Add(ASKeywords.variables.strKeywords(I, 2))
			
			If ASKeywords.variables.strKeywords(I, 1) = "1" Then
				chklstAttachments.SetItemChecked(num, True)
			Else
				chklstAttachments.SetItemChecked(num, False)
			End If
		Next 
		If ASKeywords.variables.boolEnabled = True Then
			chkKeywordEnabled.CheckState = 1
		Else
			chkKeywordEnabled.CheckState = 0
		End If
		
		If ASKeywords.variables.boolAutoUpdate = True Then
			chkAutoUpdate.CheckState = 1
		Else
			chkAutoUpdate.CheckState = 0
		End If
		
		' Any stored value outside 0 to 4 falls back to the first option.
		Select Case ASKeywords.variables.intResponse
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
		
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim I As Integer
		Dim ASKeywords As New elmeZa.FilterAttachments
		' The file is read first so settings this form does not edit keep their stored values.
		ASKeywords.Read(MainMod.AppPath)
		ASKeywords.variables.boolEnabled = chkKeywordEnabled.Checked
		ASKeywords.variables.boolAutoUpdate = chkAutoUpdate.Checked
		' If no option is checked, the stored response read above is kept.
		If OptionFail0.Checked = True Then ASKeywords.variables.intResponse = 0
		If OptionFail1.Checked = True Then ASKeywords.variables.intResponse = 1
		If OptionFail2.Checked = True Then ASKeywords.variables.intResponse = 2
		If OptionFail3.Checked = True Then ASKeywords.variables.intResponse = 3
		If OptionFail4.Checked = True Then ASKeywords.variables.intResponse = 4
		' This empties every row of the table, including those below 20, so only the rows rebuilt
		' below are written.
		Array.Clear(ASKeywords.variables.strKeywords, 0, ASKeywords.variables.strKeywords.Length)
		
		For I = 0 To chklstAttachments.Items.Count - 1
			ASKeywords.variables.strKeywords(I + 20, 0) = chklstAttachments.Items.Item(I)
			' Every flag is first set to "0"; the next loop marks only the checked indices with
			' "1".
			ASKeywords.variables.strKeywords(I + 20, 1) = "0"
			ASKeywords.variables.strKeywords(I + 20, 2) = chklstAttachments2.Items.Item(I)
		Next 
		
		For I = 0 To chklstAttachments.CheckedIndices.Count - 1
			ASKeywords.variables.strKeywords(chklstAttachments.CheckedIndices(I) + 20, 1) = "1"
		Next 
		
		ASKeywords.Write(MainMod.AppPath)
		
		Me.Close()
	End Sub
	
	
	Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdDownload.Click
		Dim I As Integer
		Dim num As Integer
		Dim ex As Exception
		
		' The on-screen list, including unsaved edits, is copied into a table so the download
		' merges into what the user sees. Nothing is written to disk here; the result is saved
		' only when OK is pressed.
		Dim myASKeywords As New elmeZa.FilterAttachments
		myASKeywords.Read(MainMod.AppPath)
		Array.Clear(myASKeywords.variables.strKeywords, 0, myASKeywords.variables.strKeywords.Length)
		
		For I = 0 To chklstAttachments.Items.Count - 1
			myASKeywords.variables.strKeywords(I + 20, 0) = chklstAttachments.Items.Item(I)
			myASKeywords.variables.strKeywords(I + 20, 1) = If(chklstAttachments.GetItemChecked(I), "1", "0")
			myASKeywords.variables.strKeywords(I + 20, 2) = chklstAttachments2.Items.Item(I)
		Next I
		
		Dim ASKeywords As New elmeZa.FilterAttachments
		' Download receives the app path, a local file name and the source address, and returns
		' whether it succeeded.
		If ASKeywords.Download(MainMod.AppPath, "attachDownload.dat", "http://updates.example/_private/us/software/galrozaConnector/attachments.dat") Then
			If myASKeywords.Merge(ASKeywords) = True Then
				chklstAttachments.Items.Clear()
				chklstAttachments2.Items.Clear()
				' The lists are refilled from the merged table with the same blank-row stop rule
				' as Load.
				For I = 20 To myASKeywords.variables.strKeywords.GetLength(0) - 1
					If Trim(myASKeywords.variables.strKeywords(I, 0)) = "" Then Exit For
					num = chklstAttachments.Items.Add(myASKeywords.variables.strKeywords(I, 0))
					chklstAttachments2.Items.Add(myASKeywords.variables.strKeywords(I, 2))
					If myASKeywords.variables.strKeywords(I, 1) = "1" Then
						chklstAttachments.SetItemChecked(num, True)
					Else
						chklstAttachments.SetItemChecked(num, False)
					End If
				Next I
				Try
					' The downloaded file is deleted; any error from the delete is ignored.
					Kill(MainMod.AppPath & "attachDownload.dat")
				Catch ex
				End Try
				
				' Disabling the button allows one successful download per opening of the dialog.
				cmdDownload.Enabled = False
			Else
				MsgBox("Failed to merge downloaded data", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Update")
				Exit Sub
			End If
		Else
			MsgBox("Failed to downloaded data, port 80 must be open to the Internet", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Update")
			Exit Sub
		End If
		MsgBox("The list was downloaded and merged successfully!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Update")
	End Sub
	
	Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdSelectAll.Click
		Dim I As Integer
		For I = 0 To chklstAttachments.Items.Count - 1
			chklstAttachments.SetItemChecked(I, True)
		Next I
	End Sub
	
	Private Sub cmdSelectNone_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdSelectNone.Click
		Dim I As Integer
		For I = 0 To chklstAttachments.Items.Count - 1
			chklstAttachments.SetItemChecked(I, False)
		Next I
	End Sub
	
	Private Sub imgImage_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles imgImage.DoubleClick
		' Double-clicking the image toggles the context menu that offers adding and removing
		' entries.
		If chklstAttachments.ContextMenu Is cMnuHidden Then
			chklstAttachments.ContextMenu = Nothing
		Else
			chklstAttachments.ContextMenu = cMnuHidden
		End If
	End Sub
	
	Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuAdd.Click
		' Both prompts must return non-blank text, or nothing is added. New entries start
		' unchecked.
		Dim strName As String = InputBox("Add Entry Name:", "Add")
		If Trim(strName) = "" Then Exit Sub
		Dim strFilter As String = InputBox("Add Entry Filter:", "Add")
		If Trim(strFilter) = "" Then Exit Sub
		chklstAttachments.Items.Add(strName)
		chklstAttachments2.Items.Add(strFilter)
	End Sub
	
	Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuRemove.Click
		Try
			' The filter list is trimmed first because both removals use the name list's
			' SelectedIndex. With no selection the index is -1, RemoveAt throws, and the exception
			' is swallowed.
			chklstAttachments2.Items.RemoveAt(chklstAttachments.SelectedIndex)
			chklstAttachments.Items.RemoveAt(chklstAttachments.SelectedIndex)
		Catch ex As Exception
		End Try
	End Sub
	
	Private Sub cmdResetList_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdResetList.Click
		' Only a Yes answer clears the lists. The cleared state is saved only when OK is pressed.
		If MsgBox("Are you sure you want to reset and erase all settings within this list?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
			chklstAttachments.Items.Clear()
			chklstAttachments2.Items.Clear()
		End If
	End Sub
End Class
