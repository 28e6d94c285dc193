Imports Priritia
Public Class Scripting
    Structure Properties
        Dim boolEnabled As Boolean
        Dim strScripts(,) As String
    End Structure
    Public variables As Properties
    ''' <summary>
    ''' Cell (0,0) holds the enabled flag, and the scripts table is stored one flat element after
    ''' it.
    ''' </summary>
    Private strSettings(1000, 10) As String
    Public strFile As String = "script.dat"
    Sub New()
        ReDim variables.strScripts(1000, 10)
    End Sub
    Public Overloads Function Read(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess2D
        Read = objFAIF.Read(strPath, "", strFile, strSettings, -1)
        If strSettings(0, 0) = "" Then strSettings(0, 0) = "False"
        variables.boolEnabled = Boolean.Parse(strSettings(0, 0))
        ' Array.Copy treats both tables as flat row-major lists, so script cell (0,0) comes from
        ' file cell (0,1).
        If Not strSettings Is Nothing Then Array.Copy(strSettings, 1, variables.strScripts, 0, strSettings.Length - 1)
    End Function
    Public Overloads Function Write(strPath As String) As Boolean
        strSettings(0, 0) = variables.boolEnabled
        ' The reverse shift copies one element fewer, so script cell (1000,10) is never written.
        Array.Copy(variables.strScripts, 0, strSettings, 1, strSettings.Length - 1)
        Dim objFAIF As New IO.FileAccess2D
        Return objFAIF.Write(strPath, "", strFile, strSettings, -1)
    End Function
End Class
