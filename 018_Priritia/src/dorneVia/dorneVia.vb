' Keeps a folder-based mail store where each message is a pair of files sharing one generated ID:
' the raw text in ID.eml and its delivery details in ID.ami. WriteMSG makes the ID and writes the
' .eml, then copies the public AMI record into the shared strMessageInfo grid and hands it to
' galrozaFile.FileAccess2D; ReadMSG resets both and loads them back. The store and message
' methods, though not Reset, the time recorders, Cleanup or the folder helpers, first compare
' strClassPassword with the license value, so callers must set that field before using them. Paths
' are built by plain concatenation, so the store location must end in a backslash.
Option Strict Off
Option Explicit On

Namespace dorneVia
Public Class dorneVia

    Private strAppName As String = "DalraDex"

    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    ''' <summary>
    ''' Err.Raise throws, so a mismatch reaches the caller as error 9999 with strAppName as its
    ''' source, and the calling method never runs its body.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If (strClassPassword = strRealPassword) Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' Delivery details for one message, written to and read from its .ami file; WriteMSG and
    ''' UpdateMsgStatus expect strToAddresses to be a non-Nothing array, because GetLength on
    ''' Nothing throws.
    ''' </summary>
    Public Structure amiStructure
        Dim strAmiInfo As String
        Dim strFromAddress As String
        Dim strToAddresses() As String
        Dim strStatus As String
        Dim strError As String
        Dim intDeliveryAttempts As Integer
        Dim intDaysInQueue As Integer
        Dim dblTimeStartQueue As Double
        Dim dblTimeEndQueue As Double
        Dim dblTimeDeliveryAttempt As Double
    End Structure

    Private strMessageStoreLocationOrg As String = System.Windows.Forms.Application.StartupPath & "\Store\"
    Private strMessageStoreLocation As String
    ''' <summary>
    ''' A grid of 1001 rows by 2 columns of label and value. Rows 0 to 7 hold the header fields and
    ''' rows 20 onward hold one "RCPT TO:" row per recipient, so at most 981 recipients fit.
    ''' </summary>
    Private strMessageInfo(1000, 1) As String
    Public strMessageList() As String
    Public AMI As amiStructure

    Public Sub New()
        strMessageStoreLocation = strMessageStoreLocationOrg
    End Sub

    ''' <summary>
    ''' Clears the grid and replaces AMI with an empty record, so nothing from an earlier message
    ''' leaks into the next read, above all into strAmiInfo, which ReadMailStoreInfo only appends
    ''' to.
    ''' </summary>
    Public Function Reset()
        Array.Clear(strMessageInfo, 0, strMessageInfo.Length)
        AMI = New amiStructure
    End Function

    Public Function RecordTimeInQueue()
        ' Today has no time part, so the stored OLE date is a whole day number and entry and exit
        ' on the same day give equal values.
        AMI.dblTimeStartQueue = Today.ToOADate()
    End Function

    Public Function RecordTimeOutQueue()
        AMI.dblTimeEndQueue = Today.ToOADate()
    End Function

    ''' <summary>
    ''' Removes orphans in two passes: .ami files with no .eml of the same stem, then .eml files
    ''' with no .ami. Delete errors are swallowed, so a locked file simply stays.
    ''' </summary>
    Public Function Cleanup() As Boolean
        Dim strAMIFiles() As String = New String(0) {}
        Dim strEMLfiles() As String = New String(0) {}
        Dim intLps As Integer
        Dim strTemp As String
        Dim strTemp2 As Exception

        strAMIFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.ami")
        strEMLfiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")

        For intLps = 0 To strAMIFiles.Length - 1
            ' Dropping the last four characters strips ".ami", leaving the full path stem that
            ' IndexOf must match exactly against the .eml list.
            strTemp = Mid(strAMIFiles(intLps), 1, (strAMIFiles(intLps).Length - 4))
            If ((strTemp <> "") And (Array.IndexOf(strEMLfiles, (strTemp & ".eml")) < 0)) Then
                'Found a *.ami file with no corresponding *.eml file.
                Try
                    Kill(strAMIFiles(intLps))
                Catch strTemp2
                End Try
            End If
        Next

        ReDim strAMIFiles(0)
        ReDim strEMLfiles(0)

        ' The folder is listed again so that files deleted in the first pass are not treated as
        ' partners in the second.
        strAMIFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.ami")
        strEMLfiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")

        For intLps = 0 To strEMLfiles.Length - 1
            strTemp = Mid(strEMLfiles(intLps), 1, (strEMLfiles(intLps).Length - 4))
            If ((strTemp <> "") And (Array.IndexOf(strAMIFiles, (strTemp & ".ami")) < 0)) Then
                'Found a *.eml file with no corresponding *.ami file.
                Try
                    Kill(strEMLfiles(intLps))
                Catch strTemp2
                End Try
            End If
        Next

        Cleanup = True
    End Function

    Public Function CreateFolder(ByVal strFolder As String) As Boolean
        ' The trailing backslash is dropped because Dir with the Directory attribute is given the
        ' folder path itself; MkDir creates only the last level, so the parent must already exist.
        If (Right(strFolder, 1) = "\") Then
            strFolder = Mid(strFolder, 1, Len(strFolder) - 1)
        End If

        If (Dir(strFolder, FileAttribute.Directory) = "") Then
            MkDir(strFolder)
        End If
    End Function

    Public Function RemoveFolder(ByVal strFolder As String) As Boolean
        If (Right(strFolder, 1) = "\") Then
            strFolder = Mid(strFolder, 1, Len(strFolder) - 1)
        End If

        ' A folder that is not there is skipped and the result keeps its default False.
        If (Dir(strFolder, FileAttribute.Directory) <> "") Then
            Try
                If (Dir((strFolder & "\"), FileAttribute.Normal) <> "") Then
                    ' Only files are deleted; a subfolder makes RmDir throw, which is caught and
                    ' turned into False.
                    Kill(strFolder & "\*.*")
                End If

                RmDir(strFolder)
                RemoveFolder = True 'Success
            Catch ex As Exception
                RemoveFolder = False 'Fail
            End Try
        End If

    End Function

    ''' <summary>
    ''' Expects strLocation with a trailing backslash, since the last character is cut off to get
    ''' the folder name. Returns True when the folder already existed and False when it had to be
    ''' created; a MkDir failure propagates.
    ''' </summary>
    Public Function StoreLocation(ByVal strLocation As String) As Boolean
        If (VerifyPassword() = True) Then
            'Check to see if store location exists, if not then we need to try to create it.
            Dim lngLen = Mid(strLocation, 1, (Len(strLocation) - 1))
            If (Dir(lngLen, FileAttribute.Directory) <> "") Then
                strMessageStoreLocation = strLocation
                StoreLocation = True 'Do nothing
            Else
                MkDir(lngLen)
                strMessageStoreLocation = strLocation
                StoreLocation = False 'Create the new folder  
            End If
        End If
    End Function

    Public Function MessageSize(ByVal strMessageID As String) As Integer
        If (VerifyPassword() = True) Then

            'Check to see if store location exists, if not then we need to try to create it.
            Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))
            If (Dir(lngLen, FileAttribute.Directory) = "") Then
                MkDir(lngLen)
            End If

            'THIS FILE MUST EXIST
            MessageSize = FileLen(strMessageStoreLocation & strMessageID & ".eml")

        End If
    End Function

    Public Function MessageCount() As Integer
        Dim strMessages() As String

        If (VerifyPassword() = True) Then

            'Check to see if store location exists, if not then we need to try to create it.
            Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))
            If (Dir(lngLen, FileAttribute.Directory) = "") Then
                MkDir(lngLen)
            End If

            strMessages = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
            ' Only .eml files are counted, so a message with just an .ami file does not count.
            MessageCount = strMessages.GetLength(0)

        End If

    End Function

    ''' <summary>
    ''' Sums MessageSize over every ID from GenerateMessageArray; each inner call checks the
    ''' password again.
    ''' </summary>
    Public Function MessageCountSize() As Integer
        Dim strTempoGalroza() As String = New String(0) {}
        Dim lngTotalSize As Integer

        If (VerifyPassword() = True) Then

            GenerateMessageArray(strTempoGalroza)
            For lngCount As Integer = 0 To (strTempoGalroza.GetLength(0) - 1)
                lngTotalSize = lngTotalSize + MessageSize(strTempoGalroza(lngCount))
            Next
            MessageCountSize = lngTotalSize

        End If
    End Function

    ''' <summary>
    ''' Starts from an empty result and appends a random number from 1 to about 10^12, trimmed of
    ''' Str's leading space. While an .eml with that name exists, it appends another number and
    ''' prefixes 11 random capitals A to Z (Rnd*25 rounds to 0..25, added to 65), so a clash on
    ''' "4821" gives something like "QWERTYUIOPA4821990317". Only .eml names are checked.
    ''' </summary>
    Private Function GenerateUniqueMessageID() As String
        Dim intCnt1 As Integer

        Randomize(Timer)
        GenerateUniqueMessageID = GenerateUniqueMessageID & Trim(Str(Math.Round(Rnd() * 1000000000000) + 1))

        Do While (Dir((strMessageStoreLocation & GenerateUniqueMessageID & ".eml")) <> "")
            Randomize(Timer)
            GenerateUniqueMessageID = GenerateUniqueMessageID & Trim(Str(Math.Round(Rnd() * 1000000000000) + 1))
            For intCnt1 = 0 To 10
                GenerateUniqueMessageID = Chr(Math.Round(Rnd() * 25) + 65) & GenerateUniqueMessageID
            Next
        Loop

    End Function

    Public Function GenerateMessageList() As System.Windows.Forms.ListView
        Dim strTempoGalroza() As String = New String(0) {}
        Dim lngCnt1 As Integer
        Dim lstMessageList As System.Windows.Forms.ListView = New System.Windows.Forms.ListView

        If (VerifyPassword() = True) Then
            ' strMessageList is only cleared here; the list is returned as a new ListView instead.
            If Not strMessageList Is Nothing Then
                Array.Clear(strMessageList, 0, strMessageList.GetLength(0))
            End If
            strTempoGalroza = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
            For lngCnt1 = 0 To (strTempoGalroza.GetLength(0) - 1)
                ' Cutting off the store path leaves names like "A123.eml", because GetFiles
                ' prefixes each result with the directory string exactly as passed.
                lstMessageList.Items.Add(Mid(strTempoGalroza(lngCnt1), (Len(strMessageStoreLocation) + 1)))
            Next
        End If

        GenerateMessageList = lstMessageList
    End Function

    ''' <summary>
    ''' Fills the caller's array with bare IDs: "C:\App\Store\A123.eml" with store "C:\App\Store\"
    ''' gives "A123". With no files the array is resized to upper bound -1, that is, empty.
    ''' </summary>
    Public Function GenerateMessageArray(ByRef strMessages() As String) As Boolean
        Dim lngCnt1 As Integer
        Dim strGalrozaTempo() As String

        If (VerifyPassword() = True) Then
            strGalrozaTempo = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
            ReDim Preserve strMessages(strGalrozaTempo.GetLength(0) - 1)
            For lngCnt1 = 0 To (strGalrozaTempo.GetLength(0) - 1)
                strMessages(lngCnt1) = Mid(strGalrozaTempo(lngCnt1), Len(strMessageStoreLocation) + 1)
                strMessages(lngCnt1) = Mid(strMessages(lngCnt1), 1, Len(strMessages(lngCnt1)) - 4)
            Next
            GenerateMessageArray = True
        End If

    End Function

    Public Function DeleteMSG(ByVal strMessageID As String) As Boolean

        If (VerifyPassword() = True) Then

            ' The .eml is deleted first; if that fails, the .ami is kept and False returned. If
            ' only the .ami delete fails, the .eml is already gone and Cleanup will later remove
            ' the orphan.
            DeleteMSG = DeleteMailStoreInfo(strMessageID)

        End If

    End Function

    Public Function ReadMSG(ByRef strMail As String, ByRef strMessageID As String) As Boolean

        If (VerifyPassword() = True) Then

            ' The body and its details are loaded in that order, and ReadMailStore's Reset runs
            ' before the .ami fills AMI.
            If (ReadMailStore(strMail, strMessageID) = True) Then
                ReadMSG = ReadMailStoreInfo(strMessageID)
            End If

        End If
    End Function

    Public Function WriteMSG(ByVal strMail As String, Optional ByRef strReturnedMsgID As String = "") As Boolean
        If (VerifyPassword() = True) Then

            ' A new ID is always generated, and the .ami is written from whatever AMI currently
            ' holds, so the caller sets AMI before calling and gets the new ID back through
            ' strReturnedMsgID.
            If (WriteMailStore(strMail, strReturnedMsgID) = True) Then
                WriteMSG = WriteMailStoreInfo(strReturnedMsgID)
            End If

        End If

    End Function

    Private Function WriteMailStore(ByVal strMail As String, ByRef strMessageID As String) As Boolean
        Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))

        'Check to see if store location exists, if not then we need to try to create it.
        If (Dir(lngLen, FileAttribute.Directory) = "") Then
            MkDir(lngLen)
        End If

        'Generate ID
        strMessageID = GenerateUniqueMessageID()

        'Write
        FileOpen(9, (strMessageStoreLocation & strMessageID & ".eml"), OpenMode.Append)
        ' PrintLine adds a line terminator, so the stored file is strMail followed by a newline.
        ' File number 9 is also used by ReadMailStore, so a read and a write must not overlap.
        PrintLine(9, strMail)
        FileClose(9)

        WriteMailStore = True
    End Function

    Private Function WriteMailStoreInfo(ByVal strMessageID As String) As Boolean
        Dim objAccess As galrozaFile.FileAccess2D
        Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))

        'Check to see if store location exists, if not then we need to try to create it.
        If (Dir(lngLen, FileAttribute.Directory) = "") Then
            MkDir(lngLen)
        End If

        strMessageInfo(0, 0) = "STATUS:" : strMessageInfo(0, 1) = AMI.strStatus
        strMessageInfo(1, 0) = "ERRORS:" : strMessageInfo(1, 1) = AMI.strError
        strMessageInfo(2, 0) = "MAIL FROM:" : strMessageInfo(2, 1) = AMI.strFromAddress
        strMessageInfo(3, 0) = "ATTEMPTS:" : strMessageInfo(3, 1) = Trim(Str(AMI.intDeliveryAttempts))
        strMessageInfo(4, 0) = "QUEUE TIME:" : strMessageInfo(4, 1) = Trim(Str(AMI.intDaysInQueue))
        strMessageInfo(5, 1) = Trim(Str(AMI.dblTimeStartQueue))
        strMessageInfo(6, 1) = Trim(Str(AMI.dblTimeEndQueue))
        strMessageInfo(7, 1) = Trim(Str(AMI.dblTimeDeliveryAttempt))
        ' Array.Clear counts a 2-D array in row-major order, so row 20 starts at element 20*2 =
        ' 40, and 2002 - 40 = 1962 elements are cleared, removing recipients left from a longer
        ' earlier list.
        Array.Clear(strMessageInfo, 20 * strMessageInfo.GetLength(1), strMessageInfo.Length - 20 * strMessageInfo.GetLength(1))
        For lngCnt As Integer = 0 To (AMI.strToAddresses.GetLength(0) - 1)
            strMessageInfo(20 + lngCnt, 0) = "RCPT TO:"
            strMessageInfo(20 + lngCnt, 1) = AMI.strToAddresses(lngCnt)
        Next
        objAccess = New galrozaFile.FileAccess2D()
        WriteMailStoreInfo = objAccess.Write(strMessageStoreLocation, "", (strMessageID & ".ami"), strMessageInfo, -1)
    End Function

    Private Function ReadMailStore(ByRef strMail As String, ByRef strMessageID As String) As Boolean
        Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))
        Dim lngFileLen As Integer

        If (Dir(lngLen, FileAttribute.Directory) = "") Then
            ReadMailStore = False
        End If

        ' Reset runs here, before the .eml is opened, so AMI and the grid are cleared even when
        ' the message is not found.
        Reset()

        'First check to see if the ID exists, 
        If (Dir((strMessageStoreLocation & strMessageID & ".eml")) <> "") Then
            Try
                FileOpen(9, (strMessageStoreLocation & strMessageID & ".eml"), OpenMode.Binary, OpenAccess.Read)
                ' The whole file is read in one call, sized by FileLen, so strMail returns the
                ' exact stored text, including the newline PrintLine added.
                strMail = InputString(9, FileLen(strMessageStoreLocation & strMessageID & ".eml"))
                FileClose(9)
                ReadMailStore = True
            Catch ex As Exception
                FileClose(9)
                ReadMailStore = False
            End Try
        Else
            ReadMailStore = False
        End If
    End Function

    Private Function ReadMailStoreInfo(ByVal strMessageID As String) As Boolean
        Dim objAccess As galrozaFile.FileAccess2D
        Dim lngLen = Mid(strMessageStoreLocation, 1, (Len(strMessageStoreLocation) - 1))
        Dim lngCnt As Integer

        'First check to see if the ID exists, 
        If (Dir(lngLen, FileAttribute.Directory) = "") Then
            MkDir(strMessageStoreLocation)
        End If
        If (Dir((strMessageStoreLocation & strMessageID & ".ami")) <> "") Then
            objAccess = New galrozaFile.FileAccess2D()

            ReadMailStoreInfo = galrozaFile.FileAccess2D.Read(strMessageStoreLocation, "", (strMessageID & ".ami"), strMessageInfo, -1)

            AMI.strStatus = strMessageInfo(0, 1)
            AMI.strError = strMessageInfo(1, 1)
            AMI.strFromAddress = strMessageInfo(2, 1)
            ' Val reads leading digits and gives 0 for an empty value, so missing counts become
            ' zero without an error.
            AMI.intDeliveryAttempts = Val(strMessageInfo(3, 1))
            AMI.intDaysInQueue = Val(strMessageInfo(4, 1))
            ' Double.Parse reads the times with the invariant culture, as Str wrote them, and throws
            ' on an empty value, so an .ami file without rows 5 to 7 fails here.
            AMI.dblTimeStartQueue = Double.Parse(strMessageInfo(5, 1), System.Globalization.CultureInfo.InvariantCulture)
            AMI.dblTimeEndQueue = Double.Parse(strMessageInfo(6, 1), System.Globalization.CultureInfo.InvariantCulture)
            AMI.dblTimeDeliveryAttempt = Double.Parse(strMessageInfo(7, 1), System.Globalization.CultureInfo.InvariantCulture)

            lngCnt = 0
            ' The recipient rows are read until the first empty label; a Nothing label also stops
            ' the loop, since VB compares Nothing equal to "".
            While (strMessageInfo(20 + lngCnt, 0) <> "")
                ReDim Preserve AMI.strToAddresses(lngCnt)
                AMI.strToAddresses(lngCnt) = strMessageInfo(20 + lngCnt, 1)
                lngCnt = lngCnt + 1
            End While

            ' This trims the array to the recipients read, so two recipients give two
            ' elements and none gives an empty array.
            ReDim Preserve AMI.strToAddresses(lngCnt - 1)

            'AMI  
            lngCnt = 0
            ' Every row 0 to 1000 with a value is appended as label, value and ", ", for example
            ' "STATUS:Queued, ATTEMPTS:2, ".
            Do
                If (strMessageInfo(lngCnt, 1) <> "") Then
                    AMI.strAmiInfo = (AMI.strAmiInfo & strMessageInfo(lngCnt, 0) & strMessageInfo(lngCnt, 1) & ", ")
                End If
                lngCnt = lngCnt + 1
            Loop Until (lngCnt > 1000)

            ReadMailStoreInfo = True
        Else
            ReadMailStoreInfo = False
        End If

    End Function

    Private Function DeleteMailStoreInfo(ByVal strMessageID As String) As Boolean
        Try
            Kill((strMessageStoreLocation & strMessageID & ".eml"))
            DeleteMailStoreInfo = True
        Catch ex As Exception
            DeleteMailStoreInfo = False
            Exit Function
        End Try
        Try
            Kill((strMessageStoreLocation & strMessageID & ".ami"))
            DeleteMailStoreInfo = True
        Catch ex As Exception
            DeleteMailStoreInfo = False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites only the .ami from the current AMI, leaving the .eml untouched, so the usual order
    ''' is ReadMSG, then change AMI, then this call.
    ''' </summary>
    Public Function UpdateMsgStatus(ByVal strMessageID As String) As Boolean

        If (VerifyPassword() = True) Then

            Call WriteMailStoreInfo(strMessageID)

        End If

    End Function

End Class
End Namespace
