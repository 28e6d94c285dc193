''' <summary>
''' Runs a user script file: Read loads it, AddProperty hands it objects under a name, and Run calls
''' one of its procedures. The script reads and sets the objects' public fields and properties, and
''' the caller sees the changes. JScript runs on the Jint engine; there is no VBScript engine here,
''' so a VBScript file fails with a plain error.
''' </summary>
Public Class Access

    '*** Properties

    Public strPassword As String
    Private strRealPassword As String = "--ARX--"
    ''' <summary>"JScript" or "VBScript".</summary>
    Public Language As String

    Private objScript As Jint.Prepared(Of Acornima.Ast.Script)
    Private objProperties As New Collections.Generic.Dictionary(Of String, Object)

    '*** Methods

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, Assembly.GetExecutingAssembly.GetName.ToString, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' Loads and parses the script file; a syntax error fails here with the engine's text. The
    ''' engine service passes False for both flags. The script gets no user interface and no
    ''' objects beyond those AddProperty hands it, whatever they say.
    ''' </summary>
    Public Function Read(ByVal strFile As String, ByRef strError As String, Optional ByVal boolAllowUI As Boolean = True, Optional ByVal boolUseSafeSubset As Boolean = False) As Boolean
        If Not VerifyPassword() Then Exit Function
        If Language <> "JScript" Then
            strError = "There is no " & Language & " script engine here: only JScript scripts can run."
            Return False
        End If
        Try
            objScript = Jint.Engine.PrepareScript(IO.File.ReadAllText(strFile), strFile)
            Return True
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Hands the script an object under the given name.</summary>
    Public Sub AddProperty(ByVal strName As String, ByVal objValue As Object)
        If Not VerifyPassword() Then Exit Sub
        objProperties(strName) = objValue
    End Sub

    ''' <summary>
    ''' Runs the script's top level, then calls the named procedure (JScript names are case
    ''' sensitive). Returns False with the engine's error text when the script fails.
    ''' </summary>
    Public Function Run(ByVal strProcedure As String, ByRef strError As String) As Boolean
        If Not VerifyPassword() Then Exit Function
        Try
            Dim engine As New Jint.Engine
            For Each item As Collections.Generic.KeyValuePair(Of String, Object) In objProperties
                engine.SetValue(item.Key, item.Value)
            Next
            engine.Execute(objScript)
            engine.Invoke(strProcedure)
            Return True
        Catch ex As Exception
            strError = ex.Message
            Return False
        End Try
    End Function

End Class
