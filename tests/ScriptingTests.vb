Imports Priritia.Scripting

' 024: user scripts. Access runs a JScript file on Jint against objects the caller hands it, as the
' console's Scripts screen (Test) and the engine's filter do; Editor shows and saves a script file.
Public Class ScriptingTests
    ' The public properties the callers' classStructures exposes to a script.
    Public Class Message
        Public Property strSubject As String
        Public Property boolFilterMessage As Boolean
        Public Property intFilterOption As Integer
    End Class

    Private Shared Function ScriptFile(ByVal strText As String, ByVal strExt As String) As String
        Dim strFile = IO.Path.Combine(IO.Path.GetTempPath(), "script-" & Guid.NewGuid.ToString("N") & strExt)
        IO.File.WriteAllText(strFile, strText)
        Return strFile
    End Function

    Private Shared Function NewAccess(ByVal strLanguage As String) As Access
        Dim access As New Access
        access.strPassword = "--ARX--"
        access.Language = strLanguage
        Return access
    End Function

    <Fact>
    Public Sub JScriptMainSetsTheMessageTheCallerHolds()
        Dim access = NewAccess("JScript")
        Dim strError As String = ""
        Assert.True(access.Read(ScriptFile("function main() {" & vbCrLf & "  if (email.strSubject == 'Test Subject') { email.boolFilterMessage = true; email.intFilterOption = 2; }" & vbCrLf & "}", ".js"), strError), strError)
        Dim theMessage As New Message With {.strSubject = "Test Subject", .intFilterOption = -1}
        access.AddProperty("email", theMessage)
        Assert.True(access.Run("main", strError), strError)
        Assert.True(theMessage.boolFilterMessage)
        Assert.Equal(2, theMessage.intFilterOption)
    End Sub

    <Fact>
    Public Sub FailingScriptsReturnTheEnginesError()
        Dim strError As String = ""
        ' A syntax error fails at Read.
        Assert.False(NewAccess("JScript").Read(ScriptFile("function main( {" & vbLf & "  email.boolFilterMessage = true;" & vbLf & "}", ".js"), strError))
        Assert.Contains("Unexpected token", strError)
        ' An error while running, and a procedure the script lacks (JScript names are case sensitive), fail at Run.
        For Each strScript In {"function main() { email.nothing.x = 1; }", "function Main() { }"}
            Dim access = NewAccess("JScript")
            strError = ""
            Assert.True(access.Read(ScriptFile(strScript, ".js"), strError, False, False), strError)
            access.AddProperty("email", New Message)
            Assert.False(access.Run("main", strError))
            Assert.NotEqual("", strError)
        Next
    End Sub

    <Fact>
    Public Sub VBScriptFailsWithAPlainError()
        Dim strError As String = ""
        Assert.False(NewAccess("VBScript").Read(ScriptFile("Sub Main(progid)" & vbCrLf & "End Sub", ".vbs"), strError))
        Assert.Equal("There is no VBScript script engine here: only JScript scripts can run.", strError)
    End Sub

    <Fact>
    Public Sub EditorShowsTheScriptAndSavesItToItsFile()
        Dim strFile = ScriptFile("function main() { }", ".js")
        Using scriptEditor As New Editor
            scriptEditor.strFileName = strFile
            scriptEditor.Show()
            Dim txtScript = scriptEditor.Controls.Find("txtScript", True)(0)
            Assert.Equal("function main() { }", txtScript.Text)
            txtScript.Text = "function main() { email.intFilterOption = 1; }"
            CType(scriptEditor.Controls.Find("cmdSave", True)(0), System.Windows.Forms.Button).PerformClick()
        End Using
        Assert.Equal("function main() { email.intFilterOption = 1; }", IO.File.ReadAllText(strFile))
        ' A new script starts from the text the caller hands.
        Using scriptEditor As New Editor
            scriptEditor.strInitialText = "Sub Main(progid)"
            scriptEditor.Show()
            Assert.Equal("Sub Main(progid)", scriptEditor.Controls.Find("txtScript", True)(0).Text)
        End Using
    End Sub
End Class
