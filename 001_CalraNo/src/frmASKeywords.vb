' Lets the user edit a stored list of keywords, domain names and email addresses, plus an on/off
' flag and a response option from 0 to 4. Load reads these through elmeZa.FilterKeywords from
' AppPath. List entries live in strDomains from index 20 onward, and an empty slot ends the list.
' Add, Change and Remove edit only the on-screen list. OK reads the stored data again, overwrites
' the flag, option and entries, and writes it all back, while Cancel discards the edits.
Option Strict Off
Option Explicit On 
Friend Class frmASKeywords
    Inherits System.Windows.Forms.Form
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' A single switch for every editing control. Load depends on this handler to re-enable the
    ''' controls once it sets the stored flag.
    ''' </summary>
    Private Sub chkKeywordEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeywordEnabled.CheckStateChanged
        If chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked Then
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
        ' Length is counted after trimming, so "abc" is rejected and "abcd" is accepted, but the
        ' untrimmed text is what gets stored.
        If Len(Trim(txtNewItem.Text)) <= 3 Then
            MsgBox("Please enter a Keyword, Domain name or an Email Address longer than three letters or numbers.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Information required")
            Exit Sub
        End If
        Dim i, intAddr, intDot As Short
        For i = 0 To lstDomains.Items.Count - 1
            ' Both sides are trimmed and uppercased, so " Domain.COM" counts as a duplicate of
            ' "domain.com".
            If UCase(Trim(txtNewItem.Text)) = UCase(Trim(lstDomains.Items.Item(i))) Then
                MsgBox(txtNewItem.Text & " already exists in the list.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Filtering")
                Exit Sub
            End If
        Next i
        'Looking for "@"
        intAddr = InStr(1, txtNewItem.Text, "@", CompareMethod.Text)
        intDot = InStr(1, txtNewItem.Text, ".", CompareMethod.Text)
        If intDot > intAddr Then
            lstDomains.Items.Add(txtNewItem.Text)
            txtNewItem.Text = ""
        ElseIf intDot > 0 And intAddr = 0 Then
            If Mid(txtNewItem.Text, Len(txtNewItem.Text) - (intDot), 1) = "." Then
                lstDomains.Items.Add(txtNewItem.Text)
                txtNewItem.Text = ""
            Else
                If MsgBox("It is dangerous to add a keyword, it is recommended to add a domain name i.e. 'domain.com' or an email address 'someone@domain.com'" & Chr(13) & "Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Are you sure?") = MsgBoxResult.Yes Then
                    lstDomains.Items.Add(txtNewItem.Text)
                    txtNewItem.Text = ""
                End If
            End If
        Else
            ' Reached when the text has no dot, or when its first dot comes before the @. For
            ' example, "keyword" has both at 0 and "a.b@c" has the dot at 2 and @ at 4, so the
            ' user must confirm.
            If MsgBox("It is dangerous to add a keyword, it is recommended to add a domain name i.e. 'domain.com' or an email address 'someone@domain.com'" & Chr(13) & "Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Are you sure?") = MsgBoxResult.Yes Then
                lstDomains.Items.Add(txtNewItem.Text)
                txtNewItem.Text = ""
            End If
        End If
        ' Refreshed even when nothing was added, for example after a declined confirmation.
        lblCount.Text = "Keyword Count: " & lstDomains.Items.Count
    End Sub
    Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        Dim i As Short
        ' Empty or blank text leaves the selected entry unchanged. The count label needs no update
        ' because the number of entries stays the same.
        If Len(Trim(txtNewItem.Text)) = 0 Then Exit Sub
        For i = 0 To lstDomains.Items.Count - 1
            ' Only the first selected entry is replaced, with no duplicate check.
            If lstDomains.GetSelected(i) Then
                lstDomains.Items.Item(i) = txtNewItem.Text
                Exit For
            End If
        Next i
    End Sub
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim i As Short
        For i = 0 To lstDomains.Items.Count - 1
            ' Only the first selected entry is removed. Leaving the loop right after RemoveAt
            ' matters because the loop bound was fixed before the list shrank, so continuing would
            ' index past the end.
            If lstDomains.GetSelected(i) Then
                lstDomains.Items.RemoveAt(i)
                Exit For
            End If
        Next i
        lblCount.Text = "Keyword Count: " & lstDomains.Items.Count
    End Sub
    Private Sub frmASKeywords_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The controls start disabled because setting Unchecked on an already-unchecked box raises
        ' no event. Only a change to Checked fires the handler that enables them.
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
        Dim oKeywords As New elmeZa.FilterKeywords
        oKeywords.Read(AppPath)
        Dim count, i As Integer
        ' Slots below 20 are not shown here. OK writes the list back from the same offset.
        count = 20
        '--- Fill the list with all stored keywords
        For i = count To (oKeywords.variables.strDomains.GetLength(0) - 1)
            ' The first blank slot ends the list, so any entries stored after a gap are not
            ' loaded. OK always writes the entries contiguously.
            If Trim(oKeywords.variables.strDomains(i)) = "" Then
                Exit For
            Else
                lstDomains.Items.Add(oKeywords.variables.strDomains(i))
            End If
        Next i
        If oKeywords.variables.boolEnabled = True Then
            chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        '------------------------------------------------------------------------------
        ' If the response is not within 0 to 4 then default to 0
        '------------------------------------------------------------------------------
        Select Case oKeywords.variables.intResponse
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
        lblCount.Text = "Keyword Count: " & lstDomains.Items.Count

    End Sub
    Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDomains.SelectedIndexChanged
        Dim i As Short
        Try
            For i = 0 To lstDomains.Items.Count - 1
                If lstDomains.GetSelected(i) Then
                    ' Copies the selected entry into the text box so Change can edit it and Enter
                    ' or Add can re-submit it.
                    txtNewItem.Text = lstDomains.Items.Item(i)
                    Exit For
                End If
            Next i
        Catch eException As Exception
            '--- If this fails, don't let it hurt anyone. It is just filling in the list.
        End Try
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim oKeywords As New elmeZa.FilterKeywords
        ' The stored data is read again before being overwritten, so any fields this form does not
        ' touch are written back as they were read.
        oKeywords.Read(AppPath)
        oKeywords.variables.boolEnabled = chkKeywordEnabled.Checked
        ' If more than one option were checked, the last checked one would win. Normally the
        ' option buttons allow only one.
        If OptionFail0.Checked Then oKeywords.variables.intResponse = 0
        If OptionFail1.Checked Then oKeywords.variables.intResponse = 1
        If OptionFail2.Checked Then oKeywords.variables.intResponse = 2
        If OptionFail3.Checked Then oKeywords.variables.intResponse = 3
        If OptionFail4.Checked Then oKeywords.variables.intResponse = 4
        ' The whole array is cleared before rewriting, so removed entries leave blank slots behind
        ' that Load stops at.
        Array.Clear(oKeywords.variables.strDomains, 0, oKeywords.variables.strDomains.GetLength(0))
        For i As Integer = 0 To lstDomains.Items.Count - 1
            ' Entry i goes to slot i + 20, matching the offset Load reads from. The list can hold
            ' at most the array length minus 20 entries, and any more would index outside the
            ' array.
            oKeywords.variables.strDomains(i + 20) = lstDomains.Items.Item(i)
        Next
        oKeywords.Write(AppPath)
        Me.Close()
    End Sub
    Private Sub txtKeyword_KeyPress(ByRef KeyAscii As Short)
        If KeyAscii = 13 Then
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If
    End Sub
    Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter submits the text just as the Add button does.
        If KeyAscii = 13 Then
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If
        ' Only a NUL character is marked handled. Enter still reaches the text box after the add.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
