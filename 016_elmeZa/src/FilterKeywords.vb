Imports Priritia
''' <summary>
''' Keyword list in one column. Entry 0 is the enabled flag and entry 1 the response number, so list
''' items can only use entries 2 onward.
''' </summary>
Public Class FilterKeywords
    Structure FilterStructure
        Dim boolEnabled As Boolean
        Dim intResponse As Integer
        Dim strDomains() As String
    End Structure
    Public variables As FilterStructure
    Public strFile As String = "keywords.dat"
    Sub New()
        ReDim variables.strDomains(1020)
    End Sub
    Public Overloads Function Read(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D
        Read = objFAIF.Read(strPath, "", strFile, variables.strDomains, -1)
        ' An empty flag counts as False, because Boolean.Parse rejects an empty string.
        If variables.strDomains(0) = "" Then variables.strDomains(0) = "False"
        variables.boolEnabled = Boolean.Parse(variables.strDomains(0))
        ' Val turns an empty or non-numeric entry into 0.
        variables.intResponse = Val(variables.strDomains(1))
    End Function
    Public Overloads Function Write(strPath As String) As Boolean
        variables.strDomains(0) = variables.boolEnabled.ToString
        variables.strDomains(1) = Trim(Str(variables.intResponse))
        Dim objFAIF As New IO.FileAccess1D
        Return objFAIF.Write(strPath, "", strFile, variables.strDomains, -1)
    End Function
End Class
