''' <summary>
''' Script editor dialog: shows the script file strFileName (or strInitialText for a new script),
''' and Save writes the text to that file, asking for a file name first when there is none.
''' objsToLoad holds the name and object pairs the script will see when it runs, and boolPreLoad
''' says to load them; this plain editor runs no script, so it only keeps them.
''' </summary>
Public Class Editor
    Public strFileName As String = ""
    Public strInitialText As String = ""
    Public objsToLoad(,) As Object
    Public boolPreLoad As Boolean

    Private Sub Editor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If strFileName <> "" AndAlso IO.File.Exists(strFileName) Then
            txtScript.Text = IO.File.ReadAllText(strFileName)
        Else
            txtScript.Text = strInitialText
        End If
        txtScript.Select(0, 0)
        ShowTitle()
    End Sub

    Private Sub ShowTitle()
        If strFileName = "" Then
            Me.Text = "Script Editor - new script"
        Else
            Me.Text = "Script Editor - " & strFileName
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If strFileName = "" Then
            dlgSave.InitialDirectory = Application.StartupPath & "\scripts\"
            If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            strFileName = dlgSave.FileName
            ShowTitle()
        End If
        Try
            IO.File.WriteAllText(strFileName, txtScript.Text)
        Catch ex As Exception
            MsgBox("The script could not be saved: " & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
