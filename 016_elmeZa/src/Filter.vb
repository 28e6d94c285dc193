Imports Priritia
''' <summary>
''' Global filter switch and spam address, kept as entries 0 and 1 of filter.dat.
''' </summary>
Public Class Filter
    Structure Properties
        Dim boolEnabled As Boolean
        Dim strSpamAddress As String
    End Structure
    Public variables As Properties
    Private strSettings(10) As String
    Public strFile As String = "filter.dat"
    Public Overloads Function Read(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D
        Read = objFAIF.Read(strPath, "", strFile, strSettings, -1)
        ' An empty entry counts as disabled, because Boolean.Parse throws on an empty string.
        If strSettings(0) = "" Then strSettings(0) = "False"
        variables.boolEnabled = Boolean.Parse(strSettings(0))
        variables.strSpamAddress = strSettings(1)
    End Function
    Public Overloads Function Write(strPath As String) As Boolean
        strSettings(0) = variables.boolEnabled
        strSettings(1) = variables.strSpamAddress
        Dim objFAIF As New IO.FileAccess1D
        Return objFAIF.Write(strPath, "", strFile, strSettings, -1)
    End Function
End Class
