Imports Priritia.Dialogs
Imports Priritia.Web
Imports Priritia.IO.File
Imports Priritia.IO.Registry
Imports System.Windows.Forms

''' <summary>
''' Decides at most once per calendar month whether to run the external updater or fetch a new help
''' file, keeping the last-check month in the current user's registry under one Interface key.
''' CheckForUpdates compares the stored month with today's and, on a Yes answer, calls RunUpdater,
''' which stops the named service, starts the update client and stores the month. CheckForHelpUpdate
''' applies the same test but stores its own month only after DownloadNewHelp succeeds, so a failed
''' download is retried on the next call.
''' </summary>
Public Class InternetUpdates
    Function CheckForUpdates(ByVal strServiceName As String, ByVal strAppName As String) As Boolean
        Dim myReg As CurrentUser = New CurrentUser
        myReg.strPassword = "--ARX--"
        Dim intMonthDifference As Short
        Dim strValue As String

        ' A missing value reads as 0, and Month(Today) is 1 to 12, so the first call always
        ' prompts.
        intMonthDifference = Val(myReg.Read("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LastSoftwareDownloadCheck", 0))
        ' Only a different month number counts: stored 3 in May gives Abs(3-5)=2 and prompts,
        ' while the same month a year later does not.
        If Math.Abs(intMonthDifference - Month(Today)) >= 1 Then
            ' Style 68 is Yes/No buttons with the information icon, and 6 is the Yes result.
            If MsgBox("Would you like to check for new program updates?", 68, "Program Updates") = 6 Then 'yes
                RunUpdater(strServiceName, strAppName)
            Else 'add a month from last check
                ' Answering No still stores this month, so the question is not asked again until
                ' the month changes.
                strValue = Trim(Str((Month(Today))))
                Val(myReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LastSoftwareDownloadCheck", strValue, ""))
            End If
        End If

    End Function

    Function RunUpdater(ByVal strServiceName As String, ByVal strAppName As String) As Boolean
        Dim myReg As CurrentUser = New CurrentUser
        myReg.strPassword = "--ARX--"
        Dim strValue As String

        Try 'stop the service if running
            Dim myService As ServiceProcess.ServiceController
            myService = New ServiceProcess.ServiceController
            myService.ServiceName = strServiceName
            ' Status 1 is Stopped, so any other state asks first; if reading the status throws,
            ' the error is ignored and the update goes ahead.
            If myService.Status <> 1 Then
                ' Style 65 is OK/Cancel; Cancel (2) leaves without launching anything or storing
                ' the month.
                If MsgBox("The service must be stopped to continue. Push OK to stop the service and continue the update. Remember to restart the service once the update is complete.", 65, strAppName) = 2 Then Exit Function
                myService.Stop()
            End If
        Catch err As Exception
            'do nothing 
        End Try
        ' Shell does not wait, so the month below is stored as soon as the client starts, or after
        ' the launch fails.
        Try
            ' The program's path joined with the system's separator, as for the engine (QueryMail).
            Shell(IO.Path.Combine(Application.StartupPath, "Update", "arxupdateclient.exe") + " " + AppPath + "," + strUpdateProductID + "," + strUpdateProgramStop + "," + strUpdateServer + "," + Trim(Str(intUpdatePort)), AppWinStyle.NormalFocus, False, -1)
        Catch err As Exception
            MsgBox("Unable to load the update program", MsgBoxStyle.Exclamation, strAppName)
        End Try
        'add a month from last check
        strValue = Trim(Str((Month(Today))))
        Val(myReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LastSoftwareDownloadCheck", strValue, ""))

    End Function

    Function CheckForHelpUpdate() As Boolean
        Dim myReg As CurrentUser = New CurrentUser
        myReg.strPassword = "--ARX--"
        Dim intMonthDifference As Short
        Dim strValue As String

        intMonthDifference = Val(myReg.Read("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LastHelpDownload", 0))
        If Math.Abs(intMonthDifference - Month(Today)) >= 1 Then
            If DownloadNewHelp() = True Then
                'add a month from last check
                strValue = Trim(Str((Month(Today))))
                Val(myReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LastHelpDownload", strValue, ""))
            End If
        End If
    End Function

    Function DownloadNewHelp() As Boolean
        Dim myWebTools As Tools = New Tools
        Dim frmPlease As PleaseWait = New PleaseWait
        'show the wait form
        frmPlease.Show()
        'check if the temp folder exists if not, make it
        If Dir(strWebLocationLocal, 16) = "" Then MkDir(strWebLocationLocal)
        'download the help files
        Dim strWebLocation As String
        Dim strLocalLocation As String

        strWebLocation = strWebLocationInternet
        strLocalLocation = strWebLocationLocal

        Application.DoEvents() : Application.DoEvents() : Application.DoEvents()
        Try 'this is an optional file so ingore if not there.
            Tools.DownloadFile(strWebLocation & "arxpopv314.chm", strLocalLocation & "arxpop.chm")
            Application.DoEvents()
        Catch err As Exception
            ' On any download error the form is closed and False returned, so the caller keeps the
            ' old month.
            frmPlease.Close() : Return False
        End Try
        'close the please wait form
        frmPlease.Close()

        Return True
    End Function

End Class
