' Checks for a newer release at most once per calendar day. It downloads a revision file, splits
' its text on dots, and compares the first two parts with the running assembly's file major and
' minor version. When the remote version is newer, it writes an entry to the service's
' localEventLog. The module field strLastUpdateDate records the day of the last completed
' comparison. Any runtime error jumps to the end, and the function returns without logging.
Imports Microsoft.VisualBasic
Imports System
Imports System.EnterpriseServices
Imports System.Windows.Forms
Imports galrozaPOPMail
Imports elmeZa
Imports Priritia.web
Imports System.Web
Imports System.Web.Mail
Imports Priritia.Messaging
Imports Priritia.Registry
Imports Priritia.File
Imports Priritia.Person
Imports Priritia.StrFormat
Module WebExtMod
    ''' <summary>
    ''' Starts as Nothing, which differs from any date string, so the first call always checks.
    ''' </summary>
    Dim strLastUpdateDate As String
    Function ChkOnline(ByRef mySvc As GALROZAService)

        On Error GoTo CHKFAIL
        Dim strTemp As String
        Dim strAryTemp(5) As String
        Dim shtPart As Int16, vntPos As Object
        Dim clsWeb As New Priritia.Web.Tools
        If strLastUpdateDate <> CStr(Today) Then
            clsWeb.DownloadFile("http://updates.example/software/connector/download/revision.dat", Application.StartupPath & "\Revision.dat")
            ' If the file is absent after the download attempt, the check logs a warning and
            ' leaves the date unset, so the next call retries.
            If LCase(Dir(Application.StartupPath & "\Revision.dat")) = LCase("Revision.dat") Then
                FileOpen(1, Application.StartupPath & "\Revision.dat", OpenMode.Input)
                ' Slot 5 holds the raw file text while slots 0 to 4 collect the dot-separated
                ' parts.
                strAryTemp(5) = InputString(1, FileLen(Application.StartupPath & "\Revision.dat"))
                FileClose(1)
            Else
                mySvc.localEventLog.WriteEntry("Could not check for new version, please verify port 80 is open on your firewall", EventLogEntryType.Warning, 9901)
                Exit Function
            End If
            If Trim(strAryTemp(5)) <> "" Then
                ' For example, "2.1.0" fills slot 0 with "2", slot 1 with "1" and slot 2 with "0".
                For vntPos = 1 To Len(strAryTemp(5))
                    strTemp = Mid(strAryTemp(5), vntPos, 1)
                    If strTemp <> "." Then
                        strAryTemp(shtPart) = strAryTemp(shtPart) & strTemp
                    Else
                        shtPart += 1
                    End If
                Next
                ' And binds tighter than Or, so remote 2.1 against local 2.0 is newer through the
                ' second clause, while remote 1.9 against local 2.0 is not.
                If Val(strAryTemp(0)) > FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart Or Val(strAryTemp(0)) >= FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart And Val(strAryTemp(1)) > FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart Then
                    mySvc.localEventLog.WriteEntry("There is a new version (" & strAryTemp(5) & ") of this service available.  Go to http://updates.example/software/connector/download.htm", EventLogEntryType.Information, 9900)
                End If
                ' Blank file text skips this step, so a later call on the same day checks again.
                strLastUpdateDate = Today
            End If
        End If
CHKFAIL:
    End Function


End Module
