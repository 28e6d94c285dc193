''' <summary>
''' Lets the user manage a table of user scripts loaded from and saved to the application folder,
''' and link, delete, edit, create and test them. The table is held in
''' fileScript.variables.strScripts, one row per script, with the columns enabled flag (Boolean
''' string), language index, file path and run-as index. A row with an empty path is a free slot.
''' RefreshList rebuilds the list view from that table, and each event handler changes the table and
''' then calls it. intSelected ties the list selection to a table row, and the combo, delete, edit
''' and test handlers read it. Nothing is saved until OK calls Write, so Cancel discards every
''' change.
''' </summary>
Public Class frmScript

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the script table and the global enabled flag between Read at load and Write on OK.
    ''' </summary>
    Dim fileScript As New elmeZa.Scripting
    ''' <summary>
    ''' Row in strScripts of the selected list item, or -1 when none. Each list item keeps its
    ''' row in Tag.
    ''' </summary>
    Dim intSelected As Integer = -1
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Saves the in-memory table, including edits made since load, before the form closes.
        fileScript.Write(AppPath)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without calling Write, so changes made in this session are not stored.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the list view from the table, skipping rows with an empty path. Each item's Tag
    ''' keeps its table row, so gaps in the table do not shift the mapping. Column widths come from
    ''' the control width: 300 pixels gives columns of 100, 75 and 75.
    ''' </summary>
    Private Function RefreshList()
        Dim i As Integer
        lstScripts.Items.Clear()
        lstScripts.Columns.Clear()
        lstScripts.Columns.Add("Script", CInt(lstScripts.Width / 3), HorizontalAlignment.Left)
        lstScripts.Columns.Add("Run", CInt(lstScripts.Width / 4), HorizontalAlignment.Left)
        lstScripts.Columns.Add("Language", CInt(lstScripts.Width / 4), HorizontalAlignment.Left)
        ' Setting the box can raise chkEnabled_CheckedChanged, which also enables or disables
        ' groupAll.
        chkEnabled.Checked = fileScript.variables.boolEnabled
        For i = 0 To fileScript.variables.strScripts.GetLength(0) - 1

            If fileScript.variables.strScripts(i, 2) <> "" Then

                With lstScripts.Items.Add(fileScript.variables.strScripts(i, 2))
                    .Tag = i
                    Try
                        ' An unparsable flag, such as an empty or hand-edited value, shows the
                        ' script as unchecked.
                        .Checked = Boolean.Parse(fileScript.variables.strScripts(i, 0))
                    Catch ex As Exception
                        .Checked = False
                    End Try
                    ' The stored run-as code is an index into cboRunAs. Load adds only "as a
                    ' filter", so a stored "1" or "2" shows "undefined" unless more items exist.
                    Select Case fileScript.variables.strScripts(i, 3).Trim
                        Case "0"
                            .SubItems.Add(cboRunAs.Items(0))
                        Case "1"
                            .SubItems.Add(If(cboRunAs.Items.Count > 1, cboRunAs.Items(1), "undefined"))
                        Case "2"
                            .SubItems.Add(If(cboRunAs.Items.Count > 2, cboRunAs.Items(2), "undefined"))
                        Case Else
                            .SubItems.Add("undefined")
                    End Select
                    ' The language code indexes cboLanguage directly. Any other value, including
                    ' "-1" from cmdLink, shows "undefined".
                    Select Case fileScript.variables.strScripts(i, 1).Trim
                        Case "0"
                            .SubItems.Add(cboLanguage.Items(0))
                        Case "1"
                            .SubItems.Add(cboLanguage.Items(1))
                        Case Else
                            .SubItems.Add("undefined")
                    End Select
                End With
            End If
        Next
    End Function
    Private Sub frmScript_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Read must run before RefreshList, because RefreshList draws only what is in the table.
        OpenFile.InitialDirectory = AppPath & "scripts\"
        cboRunAs.Items.Clear()
        cboRunAs.Items.Add("as a filter")
        fileScript.Read(AppPath)
        RefreshList()
    End Sub


    Private Sub cboRunAs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRunAs.SelectedIndexChanged
        If intSelected <> -1 Then
            ' Str puts a leading space before non-negative numbers, so index 0 becomes " 0" and
            ' then "0" after Trim. This matches the codes that RefreshList compares.
            fileScript.variables.strScripts(intSelected, 3) = Trim(Str(cboRunAs.SelectedIndex))
            RefreshList()
        End If
    End Sub

    Private Sub cboLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        If intSelected <> -1 Then
            fileScript.variables.strScripts(intSelected, 1) = Trim(Str(cboLanguage.SelectedIndex))
            RefreshList()
        End If
    End Sub

    ''' <summary>
    ''' Links a chosen file into the first free row. If no row is free, nothing is stored, but the
    ''' list is still refreshed.
    ''' </summary>
    Private Sub cmdLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLink.Click
        Dim i As Integer
        Dim strExt As String

        If OpenFile.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso OpenFile.FileName <> "" Then

            For i = 0 To fileScript.variables.strScripts.GetLength(0) - 1
                If fileScript.variables.strScripts(i, 2) = "" Then
                    ' A newly linked script starts disabled, with run-as "0".
                    fileScript.variables.strScripts(i, 0) = Boolean.FalseString
                    If InStr(OpenFile.FileName, ".", CompareMethod.Text) Then
                        ' Everything after the last dot counts as the extension, so
                        ' "filter.v2.js" yields "js".
                        strExt = Mid(OpenFile.FileName, InStrRev(OpenFile.FileName, ".") + 1)
                        If strExt = "js" Then
                            ' FindStringExact returns -1 when the name is not in the combo, which
                            ' stores "-1", the same as an unknown extension.
                            fileScript.variables.strScripts(i, 1) = Str(cboLanguage.FindStringExact("JScript")).Trim
                        ElseIf strExt = "vbs" Then
                            fileScript.variables.strScripts(i, 1) = Str(cboLanguage.FindStringExact("VBScript")).Trim
                        Else
                            fileScript.variables.strScripts(i, 1) = "-1"
                        End If
                    Else
                        ' With no extension the language is left undefined.
                        fileScript.variables.strScripts(i, 1) = CStr(-1)
                    End If
                    fileScript.variables.strScripts(i, 2) = OpenFile.FileName
                    fileScript.variables.strScripts(i, 3) = "0"
                    Exit For
                End If
            Next
            RefreshList()
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected list item back to its table row through Tag.
    ''' </summary>
    Private Sub lstScripts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstScripts.SelectedIndexChanged
        Dim intRow As Integer
        ' SelectedItems(0) throws when no row is selected, and that case maps to -1.
        Try
            intRow = CInt(lstScripts.SelectedItems(0).Tag)
        Catch ex As Exception
            intRow = -1
        End Try
        ' Held at -1 while the combo boxes are filled so their change handlers store nothing.
        intSelected = -1
        If intRow <> -1 Then
            cboLanguage.Text = ""
            cboRunAs.Text = ""
            'Here we try to display the current settings in the combo boxes
            '    if there is a problem we know that the setting in the config file was
            '    a) pasted in manually by someone
            '    b) messed up in the config file
            '    we handle this very gracefully by just not displaying a value
            Try
                ' An empty or non-numeric code makes CInt throw, and an out-of-range index makes
                ' Items throw. Either way the combo is left blank.
                cboLanguage.Text = CStr(cboLanguage.Items(CInt(fileScript.variables.strScripts(intRow, 1))))
            Catch ex As Exception
            End Try
            Try
                cboRunAs.Text = CStr(cboRunAs.Items(CInt(fileScript.variables.strScripts(intRow, 3))))
            Catch ex As Exception
            End Try
        End If
        ' The row is published only after both combos are set.
        intSelected = intRow
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim i As Integer
        If intSelected = -1 Then
            MsgBox("Select a script to delete", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        ' Only Yes deletes. No and Cancel both leave the row unchanged.
        If MsgBox("Are you sure you want to delete this script?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
            ' GetLength(1) is the column count, so every field is blanked. This makes the path
            ' empty, and the row becomes a free slot that cmdLink can reuse.
            For i = 0 To fileScript.variables.strScripts.GetLength(1) - 1
                fileScript.variables.strScripts(intSelected, i) = ""
            Next
            Me.RefreshList()
        End If
    End Sub

    Private Sub lstScripts_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstScripts.ItemCheck
        ' CurrentValue is the state before the click, so Unchecked means the item is becoming
        ' checked, which stores TrueString.
        If e.CurrentValue = Windows.Forms.CheckState.Unchecked Then
            fileScript.variables.strScripts(CInt(lstScripts.Items(e.Index).Tag), 0) = Boolean.TrueString
        Else
            fileScript.variables.strScripts(CInt(lstScripts.Items(e.Index).Tag), 0) = Boolean.FalseString
        End If
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If intSelected = -1 Then
            MsgBox("Select a script to edit", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        ' Opens the editor on the selected file, preloading a one-row table that pairs the name
        ' "message" with a new empty classStructures instance.
        Dim scriptEditor As New Priritia.Scripting.Editor
        scriptEditor.strFileName = fileScript.variables.strScripts(intSelected, 2)
        scriptEditor.objsToLoad = New Object(0, 1) {}
        Dim theMessage As New classStructures
        scriptEditor.objsToLoad(0, 0) = "message"
        scriptEditor.objsToLoad(0, 1) = theMessage
        scriptEditor.boolPreLoad = True
        scriptEditor.ShowDialog()
    End Sub
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        Dim scriptEditor As New Priritia.Scripting.Editor
        ' Starts a new script from a template with a Main entry point. No file name is given.
        scriptEditor.strInitialText = "Sub Main(progid)" & vbCrLf & "'Add your filtering code here" & vbCrLf & vbCrLf & "End Sub"
        scriptEditor.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the selected script against a sample message and reports the two fields a filter may
    ''' change. boolFilterMessage starts as False and intFilterOption as -1, so any change made by
    ''' the script shows in the result.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        If intSelected = -1 Then
            MsgBox("Select a script to test", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        Dim theMessage As New classStructures
        ' Only run-as code "0" (filter) can be tested. Other codes, including an empty one, get
        ' the "cannot be tested" message.
        Select Case fileScript.variables.strScripts(intSelected, 3)
            Case "0" 'add as filtering script
                Dim access As New Priritia.Scripting.Access
                Dim strError As String
                access.strPassword = "--ARX--"
                ' Language codes other than "0" and "1" leave Language unset on the Access object.
                Select Case fileScript.variables.strScripts(intSelected, 1)
                    Case "0"
                        access.Language = "JScript"
                    Case "1"
                        access.Language = "VBScript"
                End Select
                ' Read and Run both report failure through their return value and put the reason
                ' in strError, which the message box shows.
                If access.Read(fileScript.variables.strScripts(intSelected, 2), strError) Then
                    With theMessage
                        .strCC = "CC@test.example"
                        .strDate = Today.Date.ToString
                        .strFrom = "FROM@test.example"
                        .strMessage = "This is a basic message but it does not contain the header like all messages"
                        .strSubject = "Test Subject"
                        .strTO = "TO@test.example"
                        .boolFilterMessage = False
                        .intFilterOption = -1
                    End With
                    ' The message object is exposed to the script under the name "email", and Main
                    ' is the entry point that runs.
                    access.AddProperty("email", theMessage)
                    If access.Run("main", strError) Then
                        MsgBox("Script Completed successfully, below are the properties that could be changed:" & vbCrLf & vbCrLf & "boolFilterMessage=" & theMessage.boolFilterMessage.ToString & vbCrLf & "intFilterOption=" & theMessage.intFilterOption.ToString & vbCrLf, MsgBoxStyle.Information, Me.Text)
                    Else
                        MsgBox("The following user script failed: " & fileScript.variables.strScripts(intSelected, 2) & " The error returned is below:" & vbCrLf & strError, MsgBoxStyle.Exclamation, Me.Text)
                    End If
                Else
                    MsgBox("The following user script failed: " & fileScript.variables.strScripts(intSelected, 2) & " The error returned is below:" & vbCrLf & strError, MsgBoxStyle.Exclamation, Me.Text)
                End If

            Case Else
                MsgBox("This script cannot be tested", MsgBoxStyle.Information, Me.Text)
        End Select
    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        ' The flag is stored with the table and written on OK, and the group of script controls
        ' follows it.
        fileScript.variables.boolEnabled = chkEnabled.Checked
        groupAll.Enabled = chkEnabled.Checked
    End Sub

    ''' <summary>
    ''' Polls intSelected, so the combos and the Test, Edit and Delete buttons are usable only while
    ''' a row is selected.
    ''' </summary>
    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        If intSelected = -1 Then
            cboLanguage.Enabled = False
            cboRunAs.Enabled = False
            cmdTest.Enabled = False
            cmdEdit.Enabled = False
            cmdDelete.Enabled = False
        Else
            cboLanguage.Enabled = True
            cboRunAs.Enabled = True
            cmdTest.Enabled = True
            cmdEdit.Enabled = True
            cmdDelete.Enabled = True
        End If
    End Sub
End Class
