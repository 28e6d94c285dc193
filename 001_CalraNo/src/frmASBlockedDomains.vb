' Edits a list of blocked domains, an on/off switch and a choice of five responses. On load, a
' FilterBlockedDomains object reads from AppPath. Its strDomains array holds the enabled flag as
' text in slot 0, the response number in slot 1, and domains from slot 20 onward. Add, Change and
' Remove only touch the list box. Nothing is saved until OK fills a new object in the same slot
' layout and writes it to AppPath, so Cancel discards all edits.
Option Strict Off
Option Explicit On

Friend Class frmASBlockedDomains
    Inherits System.Windows.Forms.Form
    
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Switches every editing control on or off together, so the list can be edited only while
    ''' blocking is enabled.
    ''' </summary>
    Private Sub chkBlockedEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBlockedEnabled.CheckStateChanged
        If chkBlockedEnabled.CheckState = CheckState.Checked Then
            Me.txtNewItem.Enabled = True
            Me.lstDomains.Enabled = True
            Me.cmdAdd.Enabled = True
            Me.cmdRemove.Enabled = True
            Me.cmdChange.Enabled = True
            Me.OptionFail0.Enabled = True
            Me.OptionFail1.Enabled = True
            Me.OptionFail2.Enabled = True
            Me.OptionFail3.Enabled = True
            Me.OptionFail4.Enabled = True
            
        Else
            Me.txtNewItem.Enabled = False
            Me.lstDomains.Enabled = False
            Me.cmdAdd.Enabled = False
            Me.cmdRemove.Enabled = False
            Me.cmdChange.Enabled = False
            Me.OptionFail0.Enabled = False
            Me.OptionFail1.Enabled = False
            Me.OptionFail2.Enabled = False
            Me.OptionFail3.Enabled = False
            Me.OptionFail4.Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' The duplicate test compares trimmed, upper-cased text, so " Example.COM" counts as the same
    ''' entry as "example.com". Blank input is rejected only after that loop.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim i As Short
        For i = 0 To lstDomains.Items.Count - 1
            If UCase(Trim(Me.txtNewItem.Text)) = UCase(Trim(lstDomains.Items(i))) Then
                MsgBox(Me.txtNewItem.Text & " already exists in the list.", MsgBoxStyle.Information, "Filtering")
                Exit Sub
            End If
        Next
        If Len(Trim(Me.txtNewItem.Text)) = 0 Then
            MsgBox("Please enter a valid domain", MsgBoxStyle.Information, "Filtering")
            Exit Sub
        End If
        Me.lstDomains.Items.Add(Me.txtNewItem.Text)
        Me.txtNewItem.Text = ""
    End Sub
    
    ''' <summary>
    ''' Replaces the first selected item with the typed text, with no duplicate check; if nothing is
    ''' selected the list is left unchanged.
    ''' </summary>
    Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        
        If Len(Trim(Me.txtNewItem.Text)) = 0 Then
            MsgBox("Please enter a valid domain", MsgBoxStyle.Information, "Filtering")
            Exit Sub
        End If
        Dim i As Short
        For i = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(i) = True Then
                lstDomains.Items(i) = Me.txtNewItem.Text
                Exit For
            End If
        Next
        
    End Sub
    
    ''' <summary>
    ''' Removes only the first selected item. Exit For is needed because RemoveAt shifts later items
    ''' down while the loop's upper bound stays at the old count.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim i As Short
        For i = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(i) = True Then
                lstDomains.Items.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub
    
    Private Sub frmASBlockedDomains_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        Dim objRead As New elmeZa.FilterBlockedDomains
        
        ' Every editing control starts disabled. Setting CheckState below runs the toggle handler
        ' only when the state actually changes, so a stored False simply leaves them off.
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
        
        
        objRead.Read(AppPath)
        
        With objRead
            ' An empty slot 0 is replaced with "False" so that Boolean.Parse receives text it
            ' accepts.
            If .variables.strDomains(0) = vbNullString Then .variables.strDomains(0) = "False"
            .variables.boolEnabled = Boolean.Parse(.variables.strDomains(0))
            ' Val reads the leading number in slot 1 and yields 0 for text that is not numeric.
            .variables.intResponse = Val(.variables.strDomains(1))
            ' Domains are read from slot 20 up to the first blank or whitespace-only entry. Any
            ' entries after such a gap are not shown.
            For x = 20 To .variables.strDomains.GetLength(0) - 1
                If Trim(.variables.strDomains(x)) = vbNullString Then Exit For
                Me.lstDomains.Items.Add(.variables.strDomains(x))
            Next x
            If .variables.boolEnabled = True Then
                Me.chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Me.chkBlockedEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            
            ' Any response outside 0 to 4 selects the first option.
            Select Case .variables.intResponse
                Case 0
                    Me.OptionFail0.Checked = True
                Case 1
                    Me.OptionFail1.Checked = True
                Case 2
                    Me.OptionFail2.Checked = True
                Case 3
                    Me.OptionFail3.Checked = True
                Case 4
                    Me.OptionFail4.Checked = True
                Case Else
                    Me.OptionFail0.Checked = True
            End Select
            
        End With
        
    End Sub
    
    Private Sub lstDomains_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDomains.SelectedIndexChanged
        ' Any error while copying the selection jumps to the label, which just ends the handler.
        On Error GoTo ERROR_Renamed
        Dim i As Short
        
        ' Copies the first selected domain into the text box so that Change can edit it in place.
        For i = 0 To lstDomains.Items.Count - 1
            If lstDomains.GetSelected(i) = True Then
                txtNewItem.Text = lstDomains.Items(i)
                Exit For
            End If
        Next
        
        
Exit Sub
ERROR_Renamed:
        
    End Sub
    
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        
        Dim x As Integer
        Dim objWrite As New elmeZa.FilterBlockedDomains
        With objWrite
            .variables.boolEnabled = CBool(chkBlockedEnabled.Checked)
            If OptionFail0.Checked = True Then .variables.intResponse = 0
            If OptionFail1.Checked = True Then .variables.intResponse = 1
            If OptionFail2.Checked = True Then .variables.intResponse = 2
            If OptionFail3.Checked = True Then objWrite.variables.intResponse = 3
            If OptionFail4.Checked = True Then objWrite.variables.intResponse = 4
            .variables.strDomains(0) = .variables.boolEnabled.ToString
            ' Str gives a non-negative number a leading space, which Trim removes, so a response
            ' of 3 is stored as "3".
            .variables.strDomains(1) = Trim(Str(.variables.intResponse))
            ' List item x goes to slot x + 20; for example, the sixth domain (index 5) lands in
            ' slot 25. This form never writes slots 2 through 19.
            For x = 0 To lstDomains.Items.Count - 1
                .variables.strDomains(x + 20) = lstDomains.Items(x)
            Next x
        End With
        objWrite.Write(AppPath)
        
        Me.Close()
    End Sub
    
    
    Private Sub txtNewItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNewItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Pressing Enter takes the same path as clicking Add.
        If KeyAscii = 13 Then 'enter key pressed
            cmdAdd_Click(cmdAdd, New System.EventArgs())
        End If
        ' A null character is marked handled so the text box does not process it.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
