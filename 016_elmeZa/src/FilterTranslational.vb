Imports Priritia
''' <summary>
''' Settings are kept one per entry at indices 0 to 8 of trans.dat, and entries 9 to 20 stay empty.
''' </summary>
Public Class FilterTranslational
    Structure FilterStructure
        Dim boolEnabled As Boolean
        Dim intResponse As Integer
        Dim boolRemoveNumbers As Boolean
        Dim boolRemoveHtml As Boolean
        Dim boolRemoveSymbols As Boolean
        Dim boolTransSymbols As Boolean
        Dim boolTransNonUS As Boolean
        Dim intThreshold As Integer
        Dim boolMimeRead As Boolean
        Dim intList As Integer
    End Structure
    Public variables As FilterStructure
    Public strFile As String = "trans.dat"
    Public Overloads Function Read(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D, strData(20) As String, intCounter As Integer
        Read = objFAIF.Read(strPath, "", strFile, strData, -1)
        For intCounter = 0 To strData.GetLength(0) - 1
            ' Every empty slot becomes "False" so Boolean.Parse never sees an empty string. The
            ' numeric slots are then read through Val, which turns "False" into 0.
            If strData(intCounter) = "" Or strData(intCounter) Is Nothing Then strData(intCounter) = "False"
        Next
        variables.boolEnabled = Boolean.Parse(strData(0))
        variables.intResponse = Val(strData(1))
        variables.boolRemoveNumbers = Boolean.Parse(strData(2))
        variables.boolRemoveHtml = Boolean.Parse(strData(3))
        variables.boolRemoveSymbols = Boolean.Parse(strData(4))
        variables.boolTransSymbols = Boolean.Parse(strData(5))
        variables.boolTransNonUS = Boolean.Parse(strData(6))
        variables.intThreshold = Val(strData(7))
        variables.intList = Val(strData(8))
    End Function
    Public Overloads Function Write(strPath As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D, strData(20) As String
        ' These indices must match those in Read. Changing one side alone shifts every later
        ' setting.
        strData(0) = variables.boolEnabled.ToString
        strData(1) = Trim(Str(variables.intResponse))
        strData(2) = variables.boolRemoveNumbers.ToString
        strData(3) = variables.boolRemoveHtml.ToString
        strData(4) = variables.boolRemoveSymbols.ToString
        strData(5) = variables.boolTransSymbols.ToString
        strData(6) = variables.boolTransNonUS.ToString
        strData(7) = Trim(Str(variables.intThreshold))
        strData(8) = Trim(Str(variables.intList))
        Return objFAIF.Write(strPath, "", strFile, strData, -1)
    End Function
End Class
