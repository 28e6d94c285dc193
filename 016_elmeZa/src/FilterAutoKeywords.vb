Imports Priritia
''' <summary>
''' Automatic keyword list in a 1021-by-2 table. Column 0 of rows 0, 1 and 2 holds the enabled flag,
''' the response number and the auto-update flag.
''' </summary>
Public Class FilterAutoKeywords
    Structure FilterStructure
        Dim boolEnabled As Boolean
        Dim intResponse As Integer
        Dim boolAutoUpdate As Boolean
        Dim strKeywords(,) As String
    End Structure
    Public variables As FilterStructure
    Public strFile As String = "autoKeywords.dat"
    Sub New()
        ReDim variables.strKeywords(1020, 1)
    End Sub
    ''' <summary>
    ''' Points strFile at the downloaded file, so later Read and Write calls use it. Returns True
    ''' only when both the download and the read succeed.
    ''' </summary>
    Public Function Download(ByVal strPath As String, ByVal strDownloadFile As String, ByVal strURL As String) As Boolean
        Dim objWT As New Web.Tools
        If Web.Tools.DownloadFile(strURL, strPath & strDownloadFile) Then
            strFile = strDownloadFile
            If Read(strPath) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds each import row from 20 on whose column 0 is not already present here from row 20 on.
    ''' Added rows get "1" in column 1.
    ''' </summary>
    Public Function Merge(ByRef FilterImport As FilterAutoKeywords) As Boolean
        Dim intFirstAvailable As Integer = -1, intDelta As Integer
        Dim boolFound As Boolean = False, intRow As Integer, intLocalRow As Integer
        For intRow = 20 To variables.strKeywords.GetLength(0) - 1
            If variables.strKeywords(intRow, 0) = "" Then
                intFirstAvailable = intRow
                Exit For
            End If
        Next
        For intRow = 20 To FilterImport.variables.strKeywords.GetLength(0) - 1
            boolFound = False
            ' Empty local rows take part in the comparison, so an empty import name is skipped
            ' whenever a free row exists.
            For intLocalRow = 20 To variables.strKeywords.GetLength(0) - 1
                If variables.strKeywords(intLocalRow, 0) = FilterImport.variables.strKeywords(intRow, 0) Then
                    boolFound = True
                    Exit For
                End If
            Next
            If Not boolFound Then
                variables.strKeywords(intFirstAvailable, 0) = FilterImport.variables.strKeywords(intRow, 0)
                variables.strKeywords(intFirstAvailable, 1) = "1"
                intFirstAvailable += 1
            End If
        Next
        Return True
    End Function
    Public Overloads Function Read(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess2D
        Read = objFAIF.Read(strPath, "", strFile, variables.strKeywords, -1)
        ' The settings are parsed even when the read fails, from whatever the table then holds.
        ' Empty flag cells count as False.
        If variables.strKeywords(0, 0) = "" Then variables.strKeywords(0, 0) = "False"
        variables.boolEnabled = Boolean.Parse(variables.strKeywords(0, 0))
        variables.intResponse = Val(variables.strKeywords(1, 0))
        If variables.strKeywords(2, 0) = "" Then variables.strKeywords(2, 0) = "False"
        variables.boolAutoUpdate = Boolean.Parse(variables.strKeywords(2, 0))
    End Function
    Public Overloads Function Write(strPath As String) As Boolean
        variables.strKeywords(0, 0) = variables.boolEnabled.ToString
        variables.strKeywords(1, 0) = Trim(Str(variables.intResponse))
        variables.strKeywords(2, 0) = variables.boolAutoUpdate.ToString
        Dim objFAIF As New IO.FileAccess2D
        Return objFAIF.Write(strPath, "", strFile, variables.strKeywords, -1)
    End Function
End Class
