Imports Priritia
''' <summary>
''' Sender routing rules. Each pair maps an original address to a new one, and the pairs are stored
''' as two columns of one data file.
''' </summary>
Public Class RoutingRules
    Public strRules(1000) As SendRuleStructure
    Structure SendRuleStructure
        Dim strOrgEmail As String
        Dim strNewEmail As String
    End Structure
    Private strData(1000, 1) As String
    Public Overloads Function Clear(ByRef strSenderRules() As SendRuleStructure) As Boolean
        Array.Clear(strSenderRules, 0, strSenderRules.Length)
        Return True
    End Function
    Public Overloads Function Read(strPath As String, strFilename As String) As Boolean
        Dim objFAIF As New IO.FileAccess2D, intCounter As Short
        Read = objFAIF.Read(strPath, "", strFilename, strData, -1)
        For intCounter = 0 To strRules.GetLength(0) - 1
            ' The list ends at the first row with either address empty, so any rule after a
            ' half-filled row is dropped on load.
            If Not (strData(intCounter, 0) <> "" And strData(intCounter, 1) <> "") Then Exit For
            strRules(intCounter).strOrgEmail = strData(intCounter, 0)
            strRules(intCounter).strNewEmail = strData(intCounter, 1)
        Next
    End Function
    Public Overloads Function Write(strPath As String, strFilename As String) As Boolean
        Dim objFAIF As New IO.FileAccess2D, intCounter As Short
        Array.Clear(strData, 0, strData.GetLength(0) + strData.GetLength(1) - 1)
        For intCounter = 0 To strRules.GetLength(0) - 1
            ' Write stops at the same kind of gap, which keeps the file in the shape Read expects.
            If Not (strRules(intCounter).strOrgEmail <> "" And strRules(intCounter).strNewEmail <> "") Then Exit For
            strData(intCounter, 0) = strRules(intCounter).strOrgEmail
            strData(intCounter, 1) = strRules(intCounter).strNewEmail
        Next
        Return objFAIF.Write(strPath, "", strFilename, strData, -1)
    End Function
    Public Function ReadOld(ByVal strPath As String) As Boolean
        Dim intCounter As Short
        ' Legacy random-access layout: original addresses sit in records 1 to 2000 and each new
        ' address 2001 records later, so record 1 pairs with record 2002.
        FileOpen(1, strPath & "galrozaRules.ini", OpenMode.Random)
        For intCounter = 1 To 2000
            FileGet(1, strRules(intCounter - 1).strOrgEmail, intCounter)
            FileGet(1, strRules(intCounter - 1).strNewEmail, intCounter + 2001)
        Next
        FileClose(1)
        Return True
    End Function
    Public Function WriteOld(ByVal strPath As String) As Boolean
        Dim intCounter As Short
        ' Random mode does not truncate an existing file, so the old file is deleted first to keep
        ' removed rules from lingering.
        If Dir(strPath & "galrozaRules.ini") <> "" Then Kill(strPath & "galrozaRules.ini")
        FileOpen(1, strPath & "galrozaRules.ini", OpenMode.Random)
        For intCounter = 1 To 2000
            ' Pairs with an empty side are skipped, and their record positions are left unwritten.
            If (strRules(intCounter - 1).strOrgEmail <> "" And strRules(intCounter - 1).strNewEmail <> "") Then
                FilePut(1, strRules(intCounter - 1).strOrgEmail, intCounter)
                FilePut(1, strRules(intCounter - 1).strNewEmail, intCounter + 2001)
            End If
        Next
        FileClose(1)
        Return True
    End Function
End Class
