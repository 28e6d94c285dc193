' Keeps mail messages as pairs of files in a store folder: the body in <id>.eml and its delivery
' details in <id>.ami, both named by the same message ID. WriteMSG writes the body under a fresh
' ID and then saves the shared AMI structure beside it. ReadMSG loads the body, clears state with
' Reset, and refills AMI and strMessageInfo from the .ami file. Most public members first compare
' strClassPassword with a private value, so callers must set that field before using them. The
' queue-time methods change AMI in memory, UpdateMsgStatus writes it back, and Cleanup deletes any
' .eml or .ami file that lacks its partner.
Imports System.Windows.Forms

Namespace Priritia.Messaging
Public Class MessageStore

''' <summary>
''' Callers must set this to the value VerifyPassword compares against before calling any guarded
''' member.
''' </summary>
Public strClassPassword As String = ""
Private strRealPassword As String = "--GALROZA--"

    ''' <summary>
    ''' Err.Raise throws, so on a mismatch the Return False below is not reached and the callers'
    ''' Exit Function branch is not taken; error 9999, with the application name as its source,
    ''' propagates to whoever called the public member.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

Private strAppName As String = "DalraDex"
''' <summary>
''' Ends with a backslash because message paths are built by appending the ID and extension
''' directly.
''' </summary>
Private strMessageStoreLocationOrg As String = Application.StartupPath & "\Store\"
Private strMessageStoreLocation As String = strMessageStoreLocationOrg

''' <summary>
''' 1001 rows by 2 columns: column 0 holds a label such as STATUS: and column 1 its value. Rows 0 to
''' 8 hold the fixed fields, and rows from 20 on hold one recipient each.
''' </summary>
Private strMessageInfo(1000, 1) As String
Public strMessageList() As String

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
    Dim intReRouted As Integer
End Structure
''' <summary>
''' Callers fill this before WriteMSG, because WriteMailStoreInfo saves its current values;
''' ReadMailStoreInfo refills it.
''' </summary>
Public AMI As amiStructure ' is also the location holder of strMessageInfo

Public Function Reset()

    ' Both must be cleared before a read, because ReadMailStoreInfo appends to AMI.strAmiInfo and
    ' stops reading recipients at the first empty label row.
    Array.Clear(strMessageInfo, 0, strMessageInfo.Length)
    AMI = Nothing
    
End Function
Public Function RecordTimeInQueue()
        ' Today has no time of day, so the stored OLE Automation date is a whole number;
        ' UpdateQueueInTime keeps the full time instead.
        AMI.dblTimeStartQueue = Today.ToOADate
End Function
Public Function RecordTimeOutQueue()

AMI.dblTimeEndQueue = Today.ToOADate
End Function

Public Function Cleanup() As Boolean
    Dim astrAmiFiles() As String, astrMailFiles() As String
    Dim i As Integer, strTwoFileName As String
    ' The first pass removes .ami files whose .eml is gone. The .eml list is sorted with the same
    ' case-insensitive comparer that BinarySearch uses, which the search requires.
    astrAmiFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.ami")
    astrMailFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
    Array.Sort(astrMailFiles, StringComparer.OrdinalIgnoreCase)
    For i = 0 To astrAmiFiles.Length - 1
        ' Cuts the four-character extension, so Store\123.ami becomes Store\123, which is then
        ' looked up as Store\123.eml.
        strTwoFileName = Mid(astrAmiFiles(i), 1, astrAmiFiles(i).Length - 4)
        If strTwoFileName <> "" Then
            If Array.BinarySearch(astrMailFiles, strTwoFileName & ".eml", StringComparer.OrdinalIgnoreCase) < 0 Then
                Try
                    Kill(astrAmiFiles(i))
                Catch eAmi As Exception
                    'problem with ami file don't care because eml file not found
                End Try
                
            End If
        End If
    Next

    ReDim astrAmiFiles(0)
    ReDim astrMailFiles(0)

    ' The second pass uses fresh lists, so files deleted above are not counted, and removes .eml
    ' files that have no .ami.
    astrAmiFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.ami")
    Array.Sort(astrAmiFiles, StringComparer.OrdinalIgnoreCase)
    astrMailFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
    For i = 0 To astrMailFiles.Length - 1
        strTwoFileName = Mid(astrMailFiles(i), 1, astrMailFiles(i).Length - 4)
        If strTwoFileName <> "" Then
            If Array.BinarySearch(astrAmiFiles, strTwoFileName & ".ami", StringComparer.OrdinalIgnoreCase) < 0 Then
                Try
                    Kill(astrMailFiles(i))
                Catch eEml As Exception
                End Try
            End If
        End If
    Next
    ' Always reports True; failures to delete single files are ignored.
    Return True

End Function
''' <summary>
''' Makes sure the store root exists, then the given folder. Returns True if the folder exists
''' afterwards and False if either MkDir throws.
''' </summary>
Public Function CreateFolder(ByVal strFolder As String) As Boolean

    Dim strDir
'craete main store for root check
    strDir = Mid(strMessageStoreLocation, 1, Len(strMessageStoreLocation) - 1)
    ' The root is the store location without its trailing backslash, because Dir with vbDirectory
    ' is given the folder path itself.
    If Dir(strDir, vbDirectory) = "" Then
       Try
          MkDir(strDir)
       Catch eDir As Exception
           'create failure
           Return False
       End Try
    Else
        'do nothing
    End If
'create side or sub folder
    
    If Right(strFolder, 1) = "\" Then strFolder = Mid(strFolder, 1, Len(strFolder) - 1)

    If Dir(strFolder, vbDirectory) = "" Then
        Try
            MkDir(strFolder)
            Return True
        Catch eDir As Exception
            'create failure
            Return False
        End Try
    Else
        'already there
        Return True
    End If

End Function
''' <summary>
''' RmDir succeeds only on an empty folder. When the folder is absent, no Return runs and the result
''' is False, the Boolean default.
''' </summary>
Public Function DestroyFolder(ByVal strFolder As String) As Boolean

    Dim strDir

'create main store for root check
    strDir = Mid(strMessageStoreLocation, 1, Len(strMessageStoreLocation) - 1)
    If Dir(strDir, vbDirectory) = "" Then
        Try
            MkDir(strDir)
        Catch eDir As Exception
            'create failure
            Return False
        End Try
    End If

    If Right(strFolder, 1) = "\" Then strFolder = Mid(strFolder, 1, Len(strFolder) - 1)

    If Dir(strFolder, vbDirectory) <> "" Then
        Try
            RmDir(strFolder)
            Return True
        Catch eDir As Exception
            Return False
        End Try
    End If

End Function
''' <summary>
''' Files directly in the folder are deleted first because RmDir will not remove a folder that still
''' holds them. Subfolders are not removed, so a folder that contains one makes RmDir throw and the
''' result is False.
''' </summary>
Public Function RemoveFolder(ByVal strFolder As String) As Boolean
    'delete (betterly non-Lotus) files then delete folder otherwise will not remove the folder
    If Right(strFolder, 1) = "\" Then strFolder = Mid(strFolder, 1, Len(strFolder) - 1)
    If Dir(strFolder, vbDirectory) <> "" Then
        Try
            ' Dir on the folder path with a trailing backslash returns an empty string when the
            ' folder has no files, so Kill is skipped there instead of throwing.
            If Dir(strFolder & "\", vbNormal) <> "" Then Kill(strFolder & "\*.*")
            RmDir(strFolder)
            Return True
        Catch e As Exception
            Debug.WriteLine(e.ToString)
            Return False

        End Try
    End If
End Function

''' <summary>
''' strLocation must end with a backslash. Its last character is cut to get the folder (D:\Mail\
''' becomes D:\Mail), while the full value is stored for building paths.
''' </summary>
Public Function StoreLocation(ByVal strLocation As String) As Boolean

    If Not VerifyPassword() Then Exit Function

    Dim strDir
'create main store for root check
    strDir = Mid(strLocation, 1, Len(strLocation) - 1)
    If Dir(strDir, vbDirectory) <> "" Then
        strMessageStoreLocation = strLocation
        Return True
    ElseIf CreateFolder(strDir) Then
        strMessageStoreLocation = strLocation
        Return True
    Else
        Return False
    End If


End Function

Public Function MessageSize(ByVal strMessageID As String) As Integer

    If Not VerifyPassword() Then Exit Function

    Dim strDir
'create main store for root check
    strDir = Mid(strMessageStoreLocation, 1, Len(strMessageStoreLocation) - 1)
    If Dir(strDir, vbDirectory) = "" Then
      CreateFolder(strDir)
    End If
    ' FileLen returns a Long that is narrowed to Integer here; a missing message file makes
    ' FileLen throw to the caller.
    Return FileLen(strMessageStoreLocation & strMessageID & ".eml")

End Function

Public Function MessageCount() As Integer
    
    If Not VerifyPassword() Then Exit Function

    Dim strDir

    strDir = Mid(strMessageStoreLocation, 1, Len(strMessageStoreLocation) - 1)
    If Dir(strDir, vbDirectory) = "" Then
        CreateFolder(strDir)
    End If

    ' If listing fails, the Catch falls through and the count comes back as 0.
    Try
        Dim strfiles() As String
        strfiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
        Return strfiles.GetLength(0)
    Catch ex As Exception

    End Try
    
End Function

Public Function MessageCountSize() As Integer
    
    If Not VerifyPassword() Then Exit Function

    Dim i As Integer, intTotalSize As Integer
    Dim strMessages(0) As String

    ' GenerateMessageArray supplies IDs without the .eml extension, which is the form MessageSize
    ' expects; if it fails, the result is 0.
    If GenerateMessageArray(strMessages) Then
        For i = 0 To strMessages.GetLength(0) - 1
            intTotalSize += MessageSize(strMessages(i))
        Next
        Return intTotalSize
    End If

End Function

Public Function GenerateUniqueMessageID(Optional ByVal strRequestedID As String = "") As String

    If Not VerifyPassword() Then Exit Function

    Dim strTime As String
    Randomize(DateAndTime.Timer) 'One way to generate a unique ID is to use the current time; however,
    'because we don't want to be stalled while waiting for a new Timer, first we'll apply
    'a new generator seed
    If strRequestedID = "" Then
        ' Str puts a leading space before a positive number, hence the Trim; the ID is the current
        ' tick count written as a decimal string.
        strTime = Trim(Str(Now.Ticks())) 'Then we'll generate a number based on the previously
    Else
        ' A requested ID is kept only if no .eml file with that name exists; otherwise the loop
        ' below replaces it with a tick-based ID.
        strTime = strRequestedID 'Then we'll generate a number based on the previously
    End If
    'generated seed
    Do While Dir(strMessageStoreLocation & strTime & ".eml") <> ""
        Randomize(DateAndTime.Timer) 'Then if the file already exists we'll need to try again
        strTime = Trim(Str(Now.Ticks())) 'Then we'll generate a number based on the previously
        'generated seed
    Loop
    Return strTime

End Function

Public Function GenerateMessageList() As ListView

    If Not VerifyPassword() Then Exit Function

    Dim i As Integer
    Dim strMessageFiles() As String

    ' Passing the location with its backslash works because CreateFolder strips one trailing
    ' backslash.
    CreateFolder(strMessageStoreLocation)
    If Not strMessageList Is Nothing Then Array.Clear(strMessageList, 0, strMessageList.GetLength(0))

    strMessageFiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")
    GenerateMessageList = New ListView
    For i = 0 To strMessageFiles.GetLength(0) - 1
        ' Starting one character past the store path's length leaves the file name, with its .eml
        ' extension.
        GenerateMessageList.Items.Add(Mid(strMessageFiles(i), Len(strMessageStoreLocation) + 1))
    Next

End Function

Public Function GenerateMessageArray(ByRef strMessages() As String) As Boolean

    Dim i As Integer

    If Not VerifyPassword() Then Exit Function
    
    If CreateFolder(strMessageStoreLocation) Then

        Dim strfiles() As String
        Try
            strfiles = System.IO.Directory.GetFiles(strMessageStoreLocation, "*.eml")

            ' With no files this is a ReDim to -1, which gives an empty array rather than an
            ' error.
            ReDim Preserve strMessages(strfiles.GetLength(0) - 1)
            For i = 0 To strfiles.GetLength(0) - 1
                ' For example, Store\638.eml becomes 638.eml here and 638 on the next line.
                strMessages(i) = Mid(strfiles(i), Len(strMessageStoreLocation) + 1)
                strMessages(i) = Mid(strMessages(i), 1, Len(strMessages(i)) - 4)
            Next
            Return True
        Catch eEml As Exception
            Return False
        End Try
    End If


End Function


Public Function DeleteMSG(ByVal strMessageID As String) As Boolean

    If Not VerifyPassword() Then Exit Function

    ' The .eml is deleted first; if that fails, the .ami is left in place and False is returned.
    Return DeleteMailStoreInfo(strMessageID)

End Function

Public Function ReadMSG(ByRef strMail As String, ByRef strMessageID As String, Optional ByRef strError As String = "") As Boolean

    If Not VerifyPassword() Then Exit Function

    ' The .ami is read only after the body loads. If the body read fails, the result is False, the
    ' Boolean default.
    If ReadMailStore(strMail, strMessageID, strError) Then Return ReadMailStoreInfo(strMessageID, strError)

End Function

Public Function WriteMSG(ByVal strMail As String, Optional ByRef strReturnedMsgID As String = "", Optional ByRef strError As String = "") As Boolean

       If Not VerifyPassword() Then Exit Function

    ' strReturnedMsgID goes in as a requested ID and comes back as the ID actually used, so the
    ' .ami is saved under the same name as the body.
    If WriteMailStore(strMail, strReturnedMsgID, strError) Then Return WriteMailStoreInfo(strReturnedMsgID, strError)
    'returns true, nested function handles the exiting situaiton.

End Function

Private Function WriteMailStore(ByVal strMail As String, ByRef strMessageID As String, ByRef strError As String) As Boolean

    If CreateFolder(strMessageStoreLocation) Then
        strMessageID = GenerateUniqueMessageID(strMessageID)
        Try
            ' File number 9 is also used by ReadMailStore. Append mode creates the file, and
            ' PrintLine ends the body with a line break.
            FileOpen(9, strMessageStoreLocation & strMessageID & ".eml", OpenMode.Append, OpenAccess.Default, OpenShare.Default)
            PrintLine(9, strMail)
            FileClose(9)
            Return True

        Catch eEml As Exception
            strError = eEml.ToString
            FileClose(9)
            Return False

        End Try
    End If

End Function

Private Function WriteMailStoreInfo(ByVal strMessageID As String, ByRef strError As String) As Boolean

    If Not VerifyPassword() Then Exit Function

    Try

        If CreateFolder(strMessageStoreLocation) Then

            ' Clearing first removes recipient rows left over from an earlier message that had
            ' more recipients.
            Array.Clear(strMessageInfo, 0, strMessageInfo.Length)

            strMessageInfo(0, 0) = "STATUS:"
            strMessageInfo(0, 1) = AMI.strStatus
            strMessageInfo(1, 0) = "ERRORS:"
            strMessageInfo(1, 1) = AMI.strError
            strMessageInfo(2, 0) = "MAIL FROM:"
            strMessageInfo(2, 1) = AMI.strFromAddress
            strMessageInfo(3, 0) = "ATTEMPTS:"
            strMessageInfo(3, 1) = Trim(Str(AMI.intDeliveryAttempts))
            strMessageInfo(4, 0) = "QUEUE TIME:"
            strMessageInfo(4, 1) = Trim(Str(AMI.intDaysInQueue))
            strMessageInfo(5, 0) = "IN QUEUE TIME:"
            strMessageInfo(5, 1) = Trim(Str(AMI.dblTimeStartQueue))
            strMessageInfo(6, 0) = "OUT QUEUE TIME:"
            strMessageInfo(6, 1) = Trim(Str(AMI.dblTimeEndQueue))
            strMessageInfo(7, 0) = "DELIVERY ATTEMPT TIME:"
            strMessageInfo(7, 1) = Trim(Str(AMI.dblTimeDeliveryAttempt))
            strMessageInfo(8, 0) = "REROUTED:"
            strMessageInfo(8, 1) = Trim(Str(AMI.intReRouted))

            ' If AMI.strToAddresses is Nothing, GetLength throws and the Catch reports False.
            ' Recipient i goes to row 20 + i, so three recipients fill rows 20, 21 and 22; an
            ' empty or Nothing entry leaves its row blank.
            For i As Integer = 0 To AMI.strToAddresses.GetLength(0) - 1
                If Not AMI.strToAddresses(i) Is Nothing Then
                    If AMI.strToAddresses(i) <> "" Then
                        strMessageInfo(20 + i, 0) = "RCPT TO:"
                        strMessageInfo(20 + i, 1) = AMI.strToAddresses(i)
                    End If
                End If
            Next

            Dim FileAccess2DClass As Priritia.IO.FileAccess2D
            FileAccess2DClass = New Priritia.IO.FileAccess2D
            Return FileAccess2DClass.Write(strMessageStoreLocation, "", strMessageID & ".ami", strMessageInfo, -1)


        End If
        
    Catch ex As Exception
        strError = ex.ToString
        Return False

    End Try

End Function

Private Function ReadMailStore(ByRef strMail As String, ByRef strMessageID As String, ByRef strError As String) As Boolean

    Try
        If CreateFolder(strMessageStoreLocation) Then
            ' Reset clears AMI and strMessageInfo before ReadMailStoreInfo fills them, so
            ' strAmiInfo keeps no text from the previous message.
            Reset()
            If Dir(strMessageStoreLocation & strMessageID & ".eml") <> "" Then
                Try
                    FileOpen(9, strMessageStoreLocation & strMessageID & ".eml", OpenMode.Binary, OpenAccess.Read, OpenShare.Default)
                    ' Binary mode reads the whole file length as one string, line breaks included.
                    strMail = InputString(9, FileLen(strMessageStoreLocation & strMessageID & ".eml"))
                    FileClose(9)
                    Return True
                Catch eEml As Exception
                    Debug.WriteLine(eEml.ToString)
                    FileClose(9)
                    Return False
                End Try
            Else
                'msg doesn't exist
                Return False
            End If

        End If

    Catch ex As Exception
        strError = ex.ToString
        Return False

    End Try

End Function

Private Function ReadMailStoreInfo(ByVal strMessageID As String, ByRef strError As String) As Boolean

Try

        If CreateFolder(strMessageStoreLocation) Then
            ' When the .ami file is absent, this If ends without a Return and the result is False.
            If Dir(strMessageStoreLocation & strMessageID & ".ami") <> "" Then
                Dim i As Integer
                Dim FileAccess2DClass As Priritia.IO.FileAccess2D
                FileAccess2DClass = New Priritia.IO.FileAccess2D
                ' The function's own name holds the read result; on False, AMI is left unchanged.
                ReadMailStoreInfo = FileAccess2DClass.Read(strMessageStoreLocation, "", strMessageID & ".ami", strMessageInfo, -1)
                If Not ReadMailStoreInfo Then Return False

                AMI.strStatus = strMessageInfo(0, 1)
                AMI.strError = strMessageInfo(1, 1)
                AMI.strFromAddress = strMessageInfo(2, 1)
                ' Val turns an empty row into 0 instead of throwing.
                AMI.intDeliveryAttempts = Val(strMessageInfo(3, 1))
                AMI.intDaysInQueue = Val(strMessageInfo(4, 1))
                ' Text is converted to Double with the invariant culture, matching what Str wrote. An
                ' empty or non-numeric row throws, and the Catch returns False.
                AMI.dblTimeStartQueue = Double.Parse(strMessageInfo(5, 1), System.Globalization.CultureInfo.InvariantCulture)
                AMI.dblTimeEndQueue = Double.Parse(strMessageInfo(6, 1), System.Globalization.CultureInfo.InvariantCulture)
                AMI.dblTimeDeliveryAttempt = Double.Parse(strMessageInfo(7, 1), System.Globalization.CultureInfo.InvariantCulture)
                AMI.intReRouted = Val(strMessageInfo(8, 1))

                i = 0
                ' Recipients are read from row 20 up to the first row with an empty label, so a
                ' blank row left by WriteMailStoreInfo ends the list there.
                While strMessageInfo(20 + i, 0) <> ""
                    ReDim Preserve AMI.strToAddresses(i)
                    AMI.strToAddresses(i) = strMessageInfo(20 + i, 1)
                    i += 1
                End While
                ' This adds one element past the last recipient, left as Nothing. With recipients
                ' in rows 20 and 21, the array has indexes 0 to 2; WriteMailStoreInfo skips the
                ' Nothing entry.
                ReDim Preserve AMI.strToAddresses(i)

                For i = 0 To 1000
                    If strMessageInfo(i, 1) <> "" Then
                        ' Builds one line such as STATUS:x, ATTEMPTS:3, from every row whose value
                        ' is not empty.
                        AMI.strAmiInfo = AMI.strAmiInfo & strMessageInfo(i, 0) & strMessageInfo(i, 1) & ", "
                    End If
                Next

                Return True
            End If
        Else
            Return False
        End If

    Catch ex As Exception
        strError = ex.ToString
        Return False

    End Try

End Function

Private Function DeleteMailStoreInfo(ByVal strMessageID As String) As Boolean

    Try
        Kill(strMessageStoreLocation & strMessageID & ".eml")
        DeleteMailStoreInfo = True
    Catch eEml As Exception
        Return False
    End Try

    Try
        ' Reached only after the .eml was deleted, so this delete alone decides the result.
        Kill(strMessageStoreLocation & strMessageID & ".ami")
        Return True
    Catch eAmi As Exception
        Return False
    End Try


End Function

Public Function UpdateQueueInTime()
    ' Keeps the time of day, unlike RecordTimeInQueue. The row text uses the current culture, but
    ' WriteMailStoreInfo rebuilds every row from AMI, so only AMI's value reaches the file.
    AMI.dblTimeStartQueue = Now.ToOADate
    strMessageInfo(5, 1) = AMI.dblTimeStartQueue.ToString
End Function

Public Function UpdateQueueOutTime()
    AMI.dblTimeEndQueue = Now.ToOADate
    strMessageInfo(6, 1) = AMI.dblTimeEndQueue.ToString
End Function

Public Function UpdateDeliveryAttempt()
    AMI.dblTimeDeliveryAttempt = Now.ToOADate
    strMessageInfo(7, 1) = AMI.dblTimeDeliveryAttempt.ToString
End Function

Public Function UpdateMsgStatus(ByVal strMessageID As String, Optional ByRef strError As String = "") As Boolean


    If Not VerifyPassword() Then Exit Function

    Try
        ' Days in queue are the difference of two OLE Automation dates, so a start of 45000.25 and
        ' a current value of 45002.75 give 2.5. If the conversion throws, the row is set to 0.
        strMessageInfo(4, 1) = Trim(Str(Decimal.Subtract(CDec(Now.ToOADate), CDec(AMI.dblTimeStartQueue))))
    Catch
        strMessageInfo(4, 1) = "0"
    End Try
    ' Fix drops the fraction, so 2.5 becomes 2 days. With no recorded start time, intDaysInQueue
    ' keeps its value, and WriteMailStoreInfo then rewrites row 4 from it.
    If AMI.dblTimeStartQueue > 0 Then AMI.intDaysInQueue = CInt(Fix(Val(strMessageInfo(4, 1))))
    Return WriteMailStoreInfo(strMessageID, strError)
    'return true, nested functions handles the exit situation
End Function


End Class
End Namespace
