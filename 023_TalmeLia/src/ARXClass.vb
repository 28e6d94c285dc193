Option Strict Off
Option Explicit On 

Imports System.Windows.Forms

Friend Class SpamFile
    '********************************************************************************
    '* Engine reads a specified spam file into a supplied array.
    '********************************************************************************
    Public Function FilterBDFileRead(ByRef mySvc As ARXService, ByRef strASBlockedDomains() As String) As Boolean

        On Error GoTo ErrorHandler

        'Open the txt file and place strings into array
        FileOpen(1, Application.StartupPath & "\BlockedD.ini", OpenMode.Random)

        'Find the data in the file and write it to our array
        Dim h As Short
        ' The array must hold at least 2000 elements (indexes 0 to 1999), or the read fails and
        ' the function returns False.
        For h = 1 To 2000
            FileGet(1, strASBlockedDomains(h - 1), h)
        Next h

        'Close the file and clean up
        FileClose(1)

        'Return True and exit the function
        Return (True)

ErrorHandler:
        FileClose(1)

        ' Event IDs 1091, 1092 and 1093 tell which list failed to load.
        If Err.Number Then
            mySvc.localEventLog.WriteEntry("Read Engine Error: " & Err.Description, EventLogEntryType.Error, 1091)
        End If

        Return (False)

    End Function

    Public Function FilterFLFileRead(ByRef mySvc As ARXService, ByRef strASAcceptedDomains() As String) As Boolean

        On Error GoTo ErrorHandler

        'Open the txt file and place strings into array
        FileOpen(1, Application.StartupPath & "\AcceptD.ini", OpenMode.Random)

        'Find the data in the file and write it to our array
        Dim h As Short
        For h = 1 To 2000
            FileGet(1, strASAcceptedDomains(h - 1), h)
        Next h

        'Close the file and clean up
        FileClose(1)

        'Return True and exit the function
        Return (True)

ErrorHandler:
        FileClose(1)

        If Err.Number Then
            mySvc.localEventLog.WriteEntry("Read Engine Error: " & Err.Description, EventLogEntryType.Error, 1092)
        End If

        Return (False)

    End Function

    Public Function FilterKWFileRead(ByRef mySvc As ARXService, ByRef strASKeyword() As String) As Boolean

        On Error GoTo ErrorHandler

        'Open the txt file and place strings into array
        FileOpen(1, Application.StartupPath & "\Keywords.ini", OpenMode.Random)

        'Find the data in the file and write it to our array
        Dim h As Short
        For h = 1 To 2000
            FileGet(1, strASKeyword(h - 1), h)
        Next h

        'Close the file and clean up
        FileClose(1)

        'Return True and exit the function
        Return (True)

ErrorHandler:
        FileClose(1)

        If Err.Number Then
            mySvc.localEventLog.WriteEntry("Read Engine Error: " & Err.Description, EventLogEntryType.Error, 1093)
        End If

        Return (False)

    End Function

End Class

Friend Class SendRules
    Structure SendRuleStructure
        Dim strOrgSender As String
        Dim strNewSender As String
    End Structure

    Public Function Clear(ByRef strSenderRules() As SendRuleStructure) As Boolean

        'Clear the array
        Array.Clear(strSenderRules, 0, strSenderRules.Length)

        'Return True and exit the function
        Return (True)

    End Function

    '********************************************************************************
    '* Function simply reads the arxRules.ini file into the strSenderRules
    '* array for use.
    '********************************************************************************
    Public Function Read(ByRef strSenderRules() As SendRuleStructure) As Boolean

        Dim tmpSendRules As New SendRules

        'Clear the array
        tmpSendRules.Clear(strSenderRules)

        'Open the arxRules.ini file
        FileOpen(1, Application.StartupPath & "\arxRules.ini", OpenMode.Random)

        'Read the file string by string into the strSenderRules array
        Dim h As Short
        ' There is no error handler here, so a missing file or short array raises the error to the
        ' caller.
        For h = 1 To 2000
            FileGet(1, strSenderRules(h - 1).strOrgSender, h)
            ' Replacement senders live in a second block of records: index 0 pairs record 1 with
            ' record 2002, index 1999 pairs record 2000 with record 4001. Record 2001 is never
            ' used, and Write must use the same offset.
            FileGet(1, strSenderRules(h - 1).strNewSender, h + 2001)
        Next h

        'Close the file
        FileClose(1)

        'Return true and exit the function
        Return (True)

    End Function

    '********************************************************************************
    '* Function simply writes the arxRules.ini file from the strSenderRules
    '* array.
    '********************************************************************************
    Public Function Write(ByVal strSenderRules() As SendRuleStructure) As Boolean

        ' The old file is deleted first because skipped rules leave their records unwritten, and
        ' in a random-access file old data in those slots would otherwise survive.
        If Dir(Application.StartupPath & "\arxRules.ini") <> "" Then Kill(Application.StartupPath & "\arxRules.ini")

        'Open the arxRules.ini file
        FileOpen(1, Application.StartupPath & "\arxRules.ini", OpenMode.Random)

        'Write the strSenderRules array string by string into the file
        Dim h As Short
        For h = 1 To 2000
            ' A rule is saved only when both senders are non-empty; others leave a gap at their
            ' index.
            If strSenderRules(h - 1).strOrgSender <> "" And strSenderRules(h - 1).strNewSender <> "" Then
                FilePut(1, strSenderRules(h - 1).strOrgSender, h)
                FilePut(1, strSenderRules(h - 1).strNewSender, h + 2001)
            End If
        Next h

        'Close the file
        FileClose(1)

        'Return true and exit the function
        Return (True)

    End Function

End Class
