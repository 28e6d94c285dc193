Imports welleDor
Imports ixvaZo
Imports System.IO
Imports elmeZa

Partial Friend Class frmASAutoKeywords
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closing here discards every change made on the form, because only OKButton_Click writes the
    ''' settings back.
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Close()
    End Sub

    ''' <summary>
    ''' Keeps the keyword list, the five OptionFail buttons and the select buttons usable only while
    ''' the enable box is checked; chkAutoUpdate and the download and reset buttons are not
    ''' affected.
    ''' </summary>
    Private Sub chkKeywordEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeywordEnabled.CheckStateChanged
        If chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked Then
            chklstKeywords.Enabled = True
            OptionFail0.Enabled = True
            OptionFail1.Enabled = True
            OptionFail2.Enabled = True
            OptionFail3.Enabled = True
            OptionFail4.Enabled = True
            cmdSelectNone.Enabled = True
            cmdSelectAll.Enabled = True
        Else
            chklstKeywords.Enabled = False
            OptionFail0.Enabled = False
            OptionFail1.Enabled = False
            OptionFail2.Enabled = False
            OptionFail3.Enabled = False
            OptionFail4.Enabled = False
            cmdSelectNone.Enabled = False
            cmdSelectAll.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' All dependent controls start disabled because the CheckStateChanged handler fires only on a
    ''' real change. If the stored setting is off, the box stays unchecked, no event fires, and only
    ''' these lines keep the controls disabled.
    ''' </summary>
    Private Sub frmASKeywords_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        chklstKeywords.Enabled = False
        OptionFail0.Enabled = False
        OptionFail1.Enabled = False
        OptionFail2.Enabled = False
        OptionFail3.Enabled = False
        OptionFail4.Enabled = False
        cmdSelectNone.Enabled = False
        cmdSelectAll.Enabled = False

        Dim objAutoKeywords As FilterAutoKeywords
        objAutoKeywords = New FilterAutoKeywords
        ' Settings are loaded from AppPath into a fresh object each time; the form keeps no
        ' FilterAutoKeywords instance between handlers.
        objAutoKeywords.Read(AppPath)

        Dim i As Int32 'general counter
        Dim l As Int32 'list control item
        'get items in file
        For i = 20 To objAutoKeywords.variables.strKeywords.GetLength(0) - 1
            ' Loading stops at the first blank name. For example, with rows 20 and 21 filled and
            ' row 22 blank, only two items are listed, even if later rows hold text.
            If Trim(objAutoKeywords.variables.strKeywords(i, 0)) = "" Then Exit For
            l = chklstKeywords.Items.Add(objAutoKeywords.variables.strKeywords(i, 0))
            If objAutoKeywords.variables.strKeywords(i, 1) = "1" Then
                chklstKeywords.SetItemChecked(l, True)
            Else
                chklstKeywords.SetItemChecked(l, False)
            End If
        Next

        ' Setting Checked here raises CheckStateChanged, which re-enables the controls disabled
        ' above.
        If objAutoKeywords.variables.boolEnabled = True Then
            chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If objAutoKeywords.variables.boolAutoUpdate = True Then
            chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        Select Case objAutoKeywords.variables.intResponse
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
            ' Any stored value outside 0 to 4 is shown as the first option.
            Case Else
                OptionFail0.Checked = True
        End Select

        lblCount.Text = "Keyword Count: " & chklstKeywords.Items.Count

    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim objAutoKeywords As FilterAutoKeywords
        objAutoKeywords = New FilterAutoKeywords
        ' The file is read again so that every field this form does not edit is written back
        ' unchanged by Write.
        objAutoKeywords.Read(AppPath)

        objAutoKeywords.variables.boolEnabled = chkKeywordEnabled.Checked
        objAutoKeywords.variables.boolAutoUpdate = chkAutoUpdate.Checked

        ' If no OptionFail button is checked, intResponse keeps the value just read from the file.
        If OptionFail0.Checked Then objAutoKeywords.variables.intResponse = 0
        If OptionFail1.Checked Then objAutoKeywords.variables.intResponse = 1
        If OptionFail2.Checked Then objAutoKeywords.variables.intResponse = 2
        If OptionFail3.Checked Then objAutoKeywords.variables.intResponse = 3
        If OptionFail4.Checked Then objAutoKeywords.variables.intResponse = 4

        ' Every cell is blanked first, so keywords removed from the list leave no stale rows
        ' behind the new last entry.
        Array.Clear(objAutoKeywords.variables.strKeywords, 0, objAutoKeywords.variables.strKeywords.Length)

        Dim i As Int32
        ' Every listed keyword is first stored with flag "0", then the checked ones are raised to
        ' "1". For example, three items with only the second checked give flags "0", "1", "0" in
        ' rows 20 to 22.
        For i = 0 To chklstKeywords.Items.Count - 1
            objAutoKeywords.variables.strKeywords(i + 20, 0) = chklstKeywords.Items(i)
            objAutoKeywords.variables.strKeywords(i + 20, 1) = "0"
        Next
        For i = 0 To chklstKeywords.CheckedIndices.Count - 1
            objAutoKeywords.variables.strKeywords(chklstKeywords.CheckedIndices(i) + 20, 1) = "1"
        Next

        objAutoKeywords.Write(AppPath)

        Me.Close()
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        'download and merge with existing files, if any
        'load existing
        Dim objAutoKeywords As FilterAutoKeywords
        objAutoKeywords = New FilterAutoKeywords
        ' The current list, including unsaved additions, removals and check states, becomes the
        ' base that the download is merged into.
        objAutoKeywords.Read(AppPath)

        Array.Clear(objAutoKeywords.variables.strKeywords, 0, objAutoKeywords.variables.strKeywords.Length)

        Dim i As Int32
        For i = 0 To chklstKeywords.Items.Count - 1
            objAutoKeywords.variables.strKeywords(i + 20, 0) = chklstKeywords.Items(i)
            objAutoKeywords.variables.strKeywords(i + 20, 1) = If(chklstKeywords.GetItemChecked(i), "1", "0")
        Next

        'download new
        Dim objDownloaded As FilterAutoKeywords
        objDownloaded = New FilterAutoKeywords
        ' The downloaded data goes into a separate object and a file named autoDownload.dat under
        ' AppPath, which is deleted after a successful merge.
        If objDownloaded.Download(AppPath, "autoDownload.dat", "http://updates.vendor.example/software/connector/autoKeywords.dat") Then
            'merge into existing, new overwrites existing
            If objAutoKeywords.Merge(objDownloaded) Then
                ' The merged result only refills the list control here; nothing is written to disk
                ' until OK is pressed.
                chklstKeywords.Items.Clear()

                Dim l As Int32 'list control item
                'get items in file
                For i = 20 To objAutoKeywords.variables.strKeywords.GetLength(0) - 1
                    If Trim(objAutoKeywords.variables.strKeywords(i, 0)) = "" Then Exit For
                    l = chklstKeywords.Items.Add(objAutoKeywords.variables.strKeywords(i, 0))
                    If objAutoKeywords.variables.strKeywords(i, 1) = "1" Then
                        chklstKeywords.SetItemChecked(l, True)
                    Else
                        chklstKeywords.SetItemChecked(l, False)
                    End If
                Next

                ' A failure to delete the temporary file is ignored, because the merged list is
                ' already shown.
                Try
                    Kill(AppPath & "autoDownload.dat")
                Catch ex As Exception
                End Try

                ' The button stays disabled for the rest of this form's life, so a download can be
                ' merged at most once per opening.
                cmdDownload.Enabled = False
            Else
                MsgBox("Failed to merge downloaded data", MsgBoxStyle.Exclamation, "Update")
                ' On a failed merge or download the list and the count label are left as they
                ' were.
                Return
            End If
        Else
            MsgBox("Failed to downloaded data, port 80 must be open to the Internet", MsgBoxStyle.Exclamation, "Update")
            Return
        End If

        lblCount.Text = "Keyword Count: " & chklstKeywords.Items.Count

        MsgBox("The list was downloaded and merged successfully!", MsgBoxStyle.Information, "Update")
    End Sub

    ''' <summary>
    ''' Select All and Select None change only the check states, so the count label needs no update.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim i As Int32
        For i = 0 To chklstKeywords.Items.Count - 1
            chklstKeywords.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub cmdSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectNone.Click
        Dim i As Int32
        For i = 0 To chklstKeywords.Items.Count - 1
            chklstKeywords.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking the image toggles whether the keyword list shows the cMnuHidden context
    ''' menu.
    ''' </summary>
    Private Sub imgImage_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgImage.DoubleClick
        If chklstKeywords.ContextMenu Is cMnuHidden Then
            chklstKeywords.ContextMenu = Nothing
        Else
            chklstKeywords.ContextMenu = cMnuHidden
        End If
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        Dim strTemp As String
        strTemp = InputBox("Add Entry:", "Add")
        If Trim(strTemp) = "" Then Return
        ' Items.Contains compares by string equality, so a case variant or the same text with
        ' extra spaces is accepted as new. The text is added untrimmed and unchecked.
        If chklstKeywords.Items.Contains(strTemp) Then
            MsgBox("This item is already in the list", MsgBoxStyle.Information, "Add")
            Return
        End If
        chklstKeywords.Items.Add(strTemp)
        lblCount.Text = "Keyword Count: " & chklstKeywords.Items.Count
    End Sub

    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        ' With nothing selected, SelectedIndex is -1 and RemoveAt throws; the exception is
        ' swallowed, so the list stays unchanged.
        Try
            chklstKeywords.Items.RemoveAt(chklstKeywords.SelectedIndex)
        Catch ex As Exception

        End Try
        lblCount.Text = "Keyword Count: " & chklstKeywords.Items.Count
    End Sub

    Private Sub cmdResetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetList.Click
        ' Only Yes clears the list; No and Cancel both leave it. The file is untouched until OK
        ' writes the now empty list.
        If MsgBox("Are you sure you want to reset and erase all settings within this list?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel) = vbYes Then
            chklstKeywords.Items.Clear()
            lblCount.Text = "Keyword Count: " & chklstKeywords.Items.Count
        End If
    End Sub
End Class
