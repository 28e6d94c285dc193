Imports System.IO
Imports Microsoft.VisualBasic

Public Class FileAccess2D
#Region "Functions"
    ''' <summary>
    ''' Read and write both pass True for ArrayIsDynamic, so the file carries rank and bounds. The
    ''' two flags must stay matched.
    ''' </summary>
    Public Shared Function Read(ByVal strAppPath As String, ByVal strHiddenExtension As String, ByVal strDefaultFileName As String, ByRef strArray(,) As String, Optional ByVal intRecordLength As Integer = -1) As Boolean
        'Args   : 
        'arg1   : Application path
        'arg2   : hidden extension string
        'arg3   : string file name
        'arg4   : reference of multidimensional string array, for receiving data
        'arg5   : optional parameter. Default -1

        Dim PubFolderPath, strFileName As String
        PubFolderPath = strAppPath
        strFileName = strDefaultFileName

        Try
            ' Clearing happens before the existence check, so a missing file still leaves every
            ' cell Nothing.
            Array.Clear(strArray, 0, strArray.Length)



            'Check the existence of the file
            If Dir(PubFolderPath & strFileName & strHiddenExtension) = "" Then
                Return (False)   'File not found
            End If

            'Read data from file in serial order
            FileOpen(1, PubFolderPath & strFileName & strHiddenExtension, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared, strArray.GetLength(1) * strArray.GetLength(0) * strArray.Rank * (2 + (8 * strArray.Rank)))
            FileGet(1, strArray, , True)
            FileClose(1)
        Catch ex As Exception
            FileClose(1)
            Return (False)  'Any read error
        End Try
        Return (True) 'No error

    End Function
    Public Function Write(ByVal strAppPath As String, ByVal strHiddenExtension As String, ByVal strDefaultFileName As String, ByVal strArray(,) As String, Optional ByVal intRecordLength As Integer = -1) As Boolean
        'Args   : 
        'arg1   : Application path
        'arg2   : hidden extension string
        'arg3   : string file name
        'arg4   : multidimensional string array
        'arg5   : optional parameter

        Dim PubFolderPath, strFileName As String
        PubFolderPath = strAppPath
        strFileName = strDefaultFileName

        Try
            ' Deleting first keeps a shorter save from leaving old bytes at the end. The old file
            ' is lost even if the write fails.
            If Dir(PubFolderPath & strFileName & strHiddenExtension) <> "" Then
                Kill(PubFolderPath & strFileName & strHiddenExtension)
            End If

            FileOpen(1, PubFolderPath & strFileName & strHiddenExtension, OpenMode.Binary, OpenAccess.Write, OpenShare.Default, strArray.GetLength(1) * strArray.GetLength(0) * strArray.Rank * (2 + (8 * strArray.Rank)))
            FilePut(1, strArray, , True)
            FileClose(1)
        Catch ex As Exception
            FileClose(1)
            Return (False)  'Any write error
        End Try
        Return (True) 
    End Function
#End Region
End Class
