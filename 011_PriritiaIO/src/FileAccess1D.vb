Imports System.IO
Imports Microsoft.VisualBasic

Public Class FileAccess1D
#Region "Functions"
    ''' <summary>
    ''' strArray must already have the saved length, because the file holds no bounds. A Nothing
    ''' array fails at Clear and returns False.
    ''' </summary>
    Public Shared Function Read(ByVal strAppPath As String, ByVal strHiddenExtension As String, ByVal strDefaultFileName As String, ByRef strArray() As String, Optional ByVal intRecordLength As Integer = -1) As Boolean
        'Args   : 
        'arg1   : Application path
        'arg2   : hidden extension string
        'arg3   : string file name
        'arg4   : reference of string array, for receiving data
        'arg5   : optional parameter. Default -1 

        Dim PubFolderPath, strFileName As String
        PubFolderPath = strAppPath
        strFileName = strDefaultFileName

        Try
            ' Clearing happens before the existence check, so a missing file still leaves every
            ' element Nothing.
            Array.Clear(strArray, 0, strArray.Length)

            'Check the existence of the file
            If Dir(PubFolderPath & strFileName & strHiddenExtension) = "" Then
                Return (False)   'File not found
            End If

            'Read data from file in serial order
            FileOpen(1, PubFolderPath & strFileName & strHiddenExtension, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared, (strArray.GetLength(0) * strArray.Rank * 32767) + (2 + (8 * strArray.Rank)))
            FileGet(1, strArray)
            FileClose(1)
        Catch
            FileClose(1)
            Return (False)  'Any read error
        End Try
        Return (True) 'No error

    End Function
    Public Function Write(ByVal strAppPath As String, ByVal strHiddenExtension As String, ByVal strDefaultFileName As String, ByVal strArray() As String, Optional ByVal intRecordLength As Integer = -1) As Boolean
        'Args   : 
        'arg1   : Application path
        'arg2   : hidden extension string
        'arg3   : string file name
        'arg4   : string array
        'arg5   : optional parameter

        Dim PubFolderPath, strFileName As String
        PubFolderPath = strAppPath
        strFileName = strDefaultFileName

        Try
            ' Binary mode keeps an existing file's length, so the file is deleted first. A failed
            ' write then leaves no old data.
            If Dir(PubFolderPath & strFileName & strHiddenExtension) <> "" Then
                Kill(PubFolderPath & strFileName & strHiddenExtension)
            End If

            FileOpen(1, PubFolderPath & strFileName & strHiddenExtension, OpenMode.Binary, OpenAccess.Write, OpenShare.Default, (strArray.GetLength(0) * strArray.Rank * 32767) + (2 + (8 * strArray.Rank)))
            FilePut(1, strArray)
            FileClose(1)
        Catch
            FileClose(1)
            Return (False)  'Any write error
        End Try
        Return (True) 'No error
    End Function
#End Region
End Class
