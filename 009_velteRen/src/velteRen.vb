' Stores mail messages as files under a Store folder beside the application, split into Route and
' Nonroute subfolders chosen by a Boolean flag. Each message has a .msg file holding the mail text
' and an .ami file holding the strSettings array, both sharing one numeric base name. WriteMSG
' writes the text first and then the settings. ReadMSG and DeleteMSG first load the .msg text into
' the caller's string and return False, doing nothing more, when that file is missing.
Imports System.Windows.Forms
Imports System.text
Imports System.IO
Public Class velteRen
    Public strMailMsgRoot As String = Application.StartupPath & "\Store"
    Public strMailMsgUnroutableLocation As String = Application.StartupPath & "\Store\Nonroute"
    Public strMailMsgRoutableLocation As String = Application.StartupPath & "\Store\Route"
    ''' <summary>
    ''' Indices 0 to 30. WriteMSG saves the current contents to the .ami file and ReadMSG passes the
    ''' array to be filled from it, so one instance carries one message's settings at a time.
    ''' </summary>
    Public strSettings(30) As String
    ''' <summary>
    ''' The .msg text is read into strMail before deletion, so the caller still receives the body.
    ''' </summary>
    Public Function DeleteMSG(ByVal strFileName As String, ByRef strMail As String, Optional ByVal boolRoutable As Boolean = False) As Boolean
        If boolRoutable = False Then
            If ReadMailStore(strMail, strMailMsgUnroutableLocation, strFileName) Then
                ' A trailing backslash is added here because DeleteMailStoreInfo joins location
                ' and name directly, unlike the other helpers.
                DeleteMSG = DeleteMailStoreInfo(strMailMsgUnroutableLocation & "\", strFileName)
            End If
        Else
            If ReadMailStore(strMail, strMailMsgRoutableLocation, strFileName) Then
                DeleteMSG = DeleteMailStoreInfo(strMailMsgRoutableLocation & "\", strFileName)
            End If
        End If
    End Function
    Public Function ReadMSG(ByVal strFileName As String, ByRef strMail As String, Optional ByVal boolRoutable As Boolean = False) As Boolean
        If boolRoutable = False Then
            If ReadMailStore(strMail, strMailMsgUnroutableLocation, strFileName) Then
                ReadMSG = ReadMailStoreInfo(strSettings, strMailMsgUnroutableLocation, strFileName)
            End If
        Else
            If ReadMailStore(strMail, strMailMsgRoutableLocation, strFileName) Then
                ReadMSG = ReadMailStoreInfo(strSettings, strMailMsgRoutableLocation, strFileName)
            End If
        End If
    End Function
    Public Function WriteMSG(ByVal strMail As String, Optional ByVal boolRoutable As Boolean = False) As Boolean
        ' Starts as Nothing, which concatenates as an empty string, so the first generated name is
        ' only digits.
        Dim strFileName As String
        If boolRoutable = False Then
            If WriteMailStore(strMail, strMailMsgUnroutableLocation, strFileName) Then
                WriteMSG = WriteMailStoreInfo(strSettings, strMailMsgUnroutableLocation, strFileName)
            End If
        Else
            If WriteMailStore(strMail, strMailMsgRoutableLocation, strFileName) Then
                WriteMSG = WriteMailStoreInfo(strSettings, strMailMsgRoutableLocation, strFileName)
            End If
        End If

    End Function
    Private Function WriteMailStore(ByVal strMail As String, ByVal strLocation As String, ByRef strFilename As String) As Boolean
        If Dir(strMailMsgRoot, FileAttribute.Directory) = "" Then
            MkDir(strMailMsgRoot)
        End If
        If Dir(strLocation, FileAttribute.Directory) = "" Then
            MkDir(strLocation)
        End If
        Randomize(DateAndTime.Timer)
        ' Rounding Rnd() * 1000000 and adding 1 gives 1 to 1000001. Str puts a leading space
        ' before positive numbers, which Trim strips; for example, 0.4839 gives "483901".
        strFilename = strFilename & Trim(Str(Math.Round(Rnd() * 1000000) + 1))
        ' On a clash another number is appended instead of replacing the name, so "483901" can
        ' become "48390117". The loop ends once no .msg of that name exists.
        Do Until Dir(strLocation & "\" & strFilename & ".msg") = ""
            Randomize(DateAndTime.Timer)
            strFilename = strFilename & Trim(Str(Math.Round(Rnd() * 1000000) + 1))
        Loop
        ' File number 9 is opened and closed by each reader and writer, so these calls must not
        ' overlap. PrintLine adds a line terminator after the text.
        FileOpen(9, strLocation & "\" & strFilename & ".msg", OpenMode.Append)

        PrintLine(9, strMail)
        FileClose(9)
        WriteMailStore = True
    End Function
    Private Function WriteMailStoreInfo(ByVal strSettings() As String, ByVal strLocation As String, ByVal strFilename As String) As Boolean
        Dim boolResult As Boolean
        If Dir(strMailMsgRoot, FileAttribute.Directory) = "" Then
            MkDir(strMailMsgRoot)
        End If
        If Dir(strLocation, FileAttribute.Directory) = "" Then
            MkDir(strLocation)
        End If
        Dim FileOutput As New Priritia.IO.FileAccess1D
        boolResult = FileOutput.Write(strLocation & "\", "", strFilename & ".ami", strSettings)
        WriteMailStoreInfo = boolResult
    End Function
    Private Function ReadMailStore(ByRef strMail As String, ByVal strLocation As String, ByRef strFilename As String) As Boolean
        If Dir(strMailMsgRoot, FileAttribute.Directory) = "" Then
            MkDir(strMailMsgRoot)
        End If
        ' Unlike the writers, this does not create a missing message folder; a missing folder
        ' means there is nothing to read.
        If Dir(strLocation, FileAttribute.Directory) = "" Then
            ReadMailStore = False
            Exit Function
        End If
        If Dir(strLocation & "\" & strFilename & ".msg") = "" Then
            ReadMailStore = False
            Exit Function
        End If
        FileOpen(9, strLocation & "\" & strFilename & ".msg", OpenMode.Input)
        ' FileLen gives the size in bytes, converted with CInt, so the whole file is read in one
        ' call.
        strMail = InputString(9, CInt(FileLen(strLocation & "\" & strFilename & ".msg")))
        FileClose(9)
        ReadMailStore = True
    End Function
    Private Function ReadMailStoreInfo(ByRef strSettings() As String, ByVal strLocation As String, ByVal strFilename As String) As Boolean
        If Dir(strMailMsgRoot, FileAttribute.Directory) = "" Then
            MkDir(strMailMsgRoot)
        End If
        If Dir(strLocation, FileAttribute.Directory) = "" Then
            MkDir(strLocation)
        End If
        Dim FileInput As New Priritia.IO.FileAccess1D
        ReadMailStoreInfo = Priritia.IO.FileAccess1D.Read(strLocation & "\", "", strFilename & ".ami", strSettings)
    End Function
    Private Function DeleteMailStoreInfo(ByVal strLocation As String, ByVal strFilename As String) As Boolean
        Try
            ' If this delete throws, False is returned and the .ami file is left in place.
            Kill(strLocation & strFilename & ".msg")
            DeleteMailStoreInfo = True
        Catch ex As Exception
            DeleteMailStoreInfo = False
            Exit Function
        End Try

        Try
            Kill(strLocation & strFilename & ".ami")
            ' The result reflects only this delete, so True means both files were removed.
            DeleteMailStoreInfo = True
        Catch ex As Exception
            DeleteMailStoreInfo = False
        End Try
    End Function
End Class
