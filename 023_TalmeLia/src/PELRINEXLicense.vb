Option Strict Off
Imports Microsoft.VisualBasic.DateAndTime
Imports Priritia.Licensing.ExceptionHelper
Imports Priritia.Licensing.DateTimeHelper
Imports ixvaZo.Licensing

''' <summary>
''' Decides whether the service may run. A license key of exactly 25 characters after trimming
''' enables the license timer and passes. Anything else clears the key and falls back to a
''' trial-period check, logging each outcome to the service's event log. Failure paths call End,
''' which ends the whole process rather than returning False.
''' </summary>
Friend Class PELRINEXLicense
#Region "License Verification"

    Public Function VerifyEvaluation(ByRef boolSetupMode As Boolean, ByRef mySvc As ARXService) As Boolean

        Dim objBitKey As New Priritia.Licensing.ChkBitKey
        Dim strBitKeyPassword As String = "--ARX--"

        objBitKey.strPassword = strBitKeyPassword

        Dim TimePeriodPassword As String = "--ARX--"
        Dim objTimePeriod As New Priritia.Licensing.TimePeriod

        objTimePeriod.strPassword = TimePeriodPassword

        ' Only the trimmed length is checked here, so a 24- or 26-character key takes the trial
        ' branch and is blanked.
        If Trim(MainMod.FileMain.Licensing.LicenseKey).Length <> 25 Then
            '***********************************************************************
            'Test for registration verification
            '***********************************************************************
            MainMod.FileMain.Licensing.LicenseKey = ""
            ' The license timer runs only in the licensed branch below.
            mySvc.tmrLicense.Enabled = False
            ' Val gives 0 for an empty or non-numeric flag, so only a stored 1 counts as expired.
            If Val(MainMod.FileMain.Licensing.ExpiredProduct) = 1 Then

                Try
                    ' Logging errors are swallowed so a failing event log cannot change the
                    ' licensing outcome.
                    mySvc.localEventLog.WriteEntry("This product has expired.  For more information go to http://www.vendor.example/us/software/arxConnector/license.htm", EventLogEntryType.Error, 9990)
                Catch ex As Exception
                End Try

                ' This value is never returned, because End stops the process on the next line.
                VerifyEvaluation = False
                End
            End If
            Dim intDaysLeft As Double = 0
            Dim boolTrialExpired As Object = False
            Dim strErrMsg As String
            ' IsValid reports through its ByRef arguments. When it fails, boolTrialExpired chooses
            ' between the persistent expiry path and a plain stop.
            If (objTimePeriod.IsValid(30, 38369, MainMod.FileMain.Variables.DateofTrialStart, intDaysLeft, boolTrialExpired, strErrMsg) = False) Then
                If boolTrialExpired = True Then
                    Try
                        mySvc.localEventLog.WriteEntry(strErrMsg, EventLogEntryType.Error, 9990)
                    Catch ex As Exception
                    End Try
                    ' Saving the flag makes every later start stop at the check above without
                    ' consulting the trial period.
                    MainMod.FileMain.Licensing.ExpiredProduct = "1"
                    MainMod.FileMain.Write(MainMod.AppPath, "", -1)
                    End
                Else
                    Try
                        mySvc.localEventLog.WriteEntry(strErrMsg, EventLogEntryType.Error, 9911)
                    Catch ex As Exception
                    End Try
                    End
                End If
            Else
                '***********************************************************************
                'You have x number of days left on your trial version
                '***********************************************************************
                Try
                    ' Str adds a leading space before positive numbers, which Trim removes.
                    mySvc.localEventLog.WriteEntry("You have " & Trim(Str(intDaysLeft)) & " days to evaluate this product.", EventLogEntryType.Information, 9905)
                Catch ex As Exception
                End Try
                VerifyEvaluation = True
            End If
        Else
            mySvc.tmrLicense.Enabled = True
            VerifyEvaluation = True
        End If
    End Function

#End Region

End Class
