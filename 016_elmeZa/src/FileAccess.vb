Option Explicit On
Imports Priritia.Strings
Imports Priritia.IO

Public Class FileAccess

    Dim Security As New Priritia.Strings.Encryption
    Private Const MasterEncryptionKey As String = "<ENCRYPTION-PASSPHRASE>"
    Private UserEncryptionKey As String

    ''' <summary>
    ''' Shared by ReadMain and WriteMain. WriteMain only overwrites the slots it fills, so every
    ''' other slot, such as 41, is saved with whatever ReadMain last loaded. Call ReadMain before
    ''' WriteMain.
    ''' </summary>
    Dim strArray(100) As String

    Public strAccountsFile As String = "accounts.dat"
    Public strMainFile As String = "main.dat"

#Region "Strucutres"

    Structure LicenseInfo
        Dim Owner As String
        Dim Company As String
        Dim Address1 As String
        Dim Address2 As String
        Dim Country As String
        Dim Phone As String
        Dim Email As String
        Dim LicenseType As String
        Dim ProgramID As String
        Dim LicenseKey As String
        Dim ExpiredProduct As String
    End Structure

    Structure SMTPStructure
        Dim strServername As String
        Dim strUsername As String
        Dim strPassword As String
        Dim boolAuthentication As Boolean
        Dim strPort As String
        Dim strLocalDomain As String
    End Structure

    Structure Trigger
        Dim boolEnabled As Boolean
        Dim strTrigger As String
        Dim boolWait As Boolean
    End Structure

    Structure MainFileStructure
        Dim strProductName As String
        Dim strVersion As String
        Dim DateofTrialStart As Double
        Dim boolAlertMailbox As Boolean
        Dim boolAlertService As Boolean
        Dim strAlertEmail As String
        Dim chkInternet As String
        Dim chkSystemAdmin As String
        Dim strLogFile As String
        Dim strLogMode As String
        Dim boolThrottleEnabled As Boolean
        Dim strThrottleCount As String
        Dim boolThrottleSizeEnabled As Boolean
        Dim strThrottleSizeCount As String
        Dim PostMaster As String
        Dim strPOPTimeOut As String
        Dim strSMTPTimeOut As String
        Dim strWebLink As String
    End Structure

    Structure AccountInfo

        Dim AccountName As String
        Dim MailServer As String
        Dim Username As String
        Dim Password As String
        Dim boolSharedPop As Boolean
        Dim LocalUserEmail As String
        ''' <summary>
        ''' Only this comma-separated text is saved by WritePOP. strRemoteUserDomains is rebuilt
        ''' from it on read, so changes made only to the array are not kept.
        ''' </summary>
        Dim strRemoteUserDomainHolder As String
        Dim strRemoteUserDomains() As String
        Dim KeepMailonHost As Boolean
        Dim boolRememberMessages As Boolean
        Dim intFailures As Integer
        Dim boolDisabled As Boolean
        Dim strPrefix As String


    End Structure

    ''' <summary>
    ''' boolWeekdays is sized to eight entries in New.
    ''' </summary>
    Structure ScheduleStructure
        Dim ChkInterval As Integer
        Dim boolWeekdays() As Boolean
        Dim boolTimeEnabled As Boolean
        Dim LongStartWeekday As Double
        Dim LongEndWeekday As Double
        Dim LongStartWeekend As Double
        Dim LongEndWeekend As Double
    End Structure

#End Region

    Public Licensing As New LicenseInfo
    Public SMTPRouting As New SMTPStructure
    Public SMTPAlerts As New SMTPStructure

    Public Variables As New MainFileStructure
    Public TriggerBefore As New Trigger
    Public TriggerAfter As New Trigger

    Public Schedule As New ScheduleStructure
    Public SizeThrottleSchedule As New ScheduleStructure

    ''' <summary>
    ''' 5001 entries, 0 to 5000. This length sets the row count of the accounts file on both read
    ''' and write.
    ''' </summary>
    Public POPaccounts(5000) As AccountInfo


    Public Sub New()

        ' Every field in both files goes through Security, so these must be set before any read or
        ' write.
        Security.strClassPassword = "--GALROZA--"
        Security.strEncryptionPassPhrase = MasterEncryptionKey

        ' Eight entries, 0 to 7, to match the loops in ReadMain and WriteMain. These arrays must
        ' exist before either method runs.
        ReDim Schedule.boolWeekdays(7)
        ReDim SizeThrottleSchedule.boolWeekdays(7)

    End Sub

    ''' <summary>
    ''' Returns True on the version "1" path, or on the upgrade path when the accounts read
    ''' succeeds. Errors are caught and their text is put in strMessage. An intPOPIndexSize of -1
    ''' means 20.
    ''' </summary>
    Public Function Read(ByVal strPath As String, Optional ByRef strMessage As String = "", Optional ByVal intPOPIndexSize As Integer = -1, Optional ByVal boolUpdateMode As Boolean = False) As Boolean

        If intPOPIndexSize = -1 Then intPOPIndexSize = 20


        Try

            ReadMain(strPath, strMainFile)

            ' In update mode only the main file is loaded and Read returns False.
            If boolUpdateMode = False Then

                ' Only version "1" loads the accounts. An empty version starts the upgrade. Any
                ' other version loads nothing further and Read returns False.
                Select Case Variables.strVersion

                    Case "1"

                        ReadPOP(strPath, strAccountsFile, intPOPIndexSize)

                        Return True

                    Case ""

                        MsgBox("In order to take advantage of the new features your file structure will now be backed up and upgraded.", MsgBoxStyle.Information)


                        Dim updater As New elmeZa.UtilitiesFS

                        ' The backup name is appended directly, so strPath needs a trailing
                        ' separator: "C:\Data\" gives "C:\Data\autobackup.apc".
                        If updater.BackupFileSystem(strPath, strPath & "autobackup.apc", strMessage) = False Then
                            Select Case (MsgBox("Unable to preform an auto backup of your settings, do you still want to upgrade your files?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, "Upgrade File System"))

                                ' No or Cancel leaves the files untouched and skips the accounts,
                                ' and Read returns False.
                                Case MsgBoxResult.Yes

                                    ' Reads the main file again after the prompt. ReadMain returns
                                    ' True unless it throws.
                                    If ReadMain(strPath, strMainFile) Then


                                        Read = ReadPOP(strPath, strAccountsFile, intPOPIndexSize)

                                        ' Version "1" is saved so later reads skip this upgrade.
                                        Variables.strVersion = "1"
                                        Variables.strProductName = "GALROZA POP3 Connector"

                                        WriteMain(strPath, strMainFile)

                                    End If

                            End Select
                        Else

                            If ReadMain(strPath, strMainFile) Then


                                Read = ReadPOP(strPath, strAccountsFile, intPOPIndexSize)

                                Variables.strVersion = "1"
                                Variables.strProductName = "GALROZA POP3 Connector"

                                WriteMain(strPath, strMainFile)

                            End If
                        End If


                End Select

            End If


        Catch ex As Exception

            strMessage = ex.Message

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Writes the main file, then the accounts. An error in either stops there, puts its text in
    ''' strMessage and returns False. An intPOPIndexSize of -1 means 15.
    ''' </summary>
    Public Function Write(ByVal strPath As String, Optional ByRef strMessage As String = "", Optional ByVal intPOPIndexSize As Integer = -1) As Boolean

        If intPOPIndexSize = -1 Then intPOPIndexSize = 15


        Try

            WriteMain(strPath, strMainFile)

            WritePOP(strPath, strAccountsFile, intPOPIndexSize)

            Return True

        Catch ex As Exception

            strMessage = ex.Message

        End Try

    End Function

#Region "Private Read and Write Functions"


    Private Function ReadMain(ByVal strPath As String, ByVal strFileName As String) As Boolean

        Dim TextFile As New FileAccess1D

        Dim boolResult = TextFile.Read(strPath, "", strFileName, strArray, -1)

        ' Keeps the buffer at 101 slots whatever length the read left, so indexes up to 95 stay
        ' addressable.
        ReDim Preserve strArray(100)


        'start decrypting and storing

        Variables.strProductName = Security.Decrypt(strArray(0))
        Variables.strVersion = Security.Decrypt(strArray(1))
        Variables.strPOPTimeOut = Security.Decrypt(strArray(10))
        ' Blank or whitespace-only timeouts default to "60".
        If Trim$(Variables.strPOPTimeOut) = "" Then Variables.strPOPTimeOut = "60"
        Variables.strSMTPTimeOut = Security.Decrypt(strArray(11))
        If Trim$(Variables.strSMTPTimeOut) = "" Then Variables.strSMTPTimeOut = "60"
        Variables.PostMaster = Security.Decrypt(strArray(12))
        If Trim$(Variables.PostMaster) = "" Then Variables.PostMaster = "Administrator"
        Variables.chkSystemAdmin = Security.Decrypt(strArray(19))
        ' These defaults apply only to an exactly empty string. Whitespace is kept as it is.
        If Variables.chkSystemAdmin = "" Then Variables.chkSystemAdmin = "0"

        Variables.strLogMode = Security.Decrypt(strArray(20))
        If Variables.strLogMode = "" Then Variables.strLogMode = "3"
        Variables.chkInternet = Security.Decrypt(strArray(21))
        If Variables.chkInternet = "" Then Variables.chkInternet = "0"


        Dim strNumber As String = Security.Decrypt(strArray(18))
        ' Int rounds down, so "12.7" gives 12. A blank value gives 10.
        If strNumber = Nothing Or strNumber = "" Then Schedule.ChkInterval = 10 Else Schedule.ChkInterval = Int(strNumber)

        Dim x As Integer
        For x = 0 To 7

            ' Blank or "0" means off. Any other text, not just "1", means on.
            If Trim(Security.Decrypt(strArray(22 + x))) = "" Or Trim(Security.Decrypt(strArray(22 + x))) = "0" Then
                Schedule.boolWeekdays(x) = False
            Else
                Schedule.boolWeekdays(x) = True
            End If

        Next


        Try

            ' Any value above 1 is divided by 10^15, so 500000000000000 becomes 0.5. Values of 1
            ' or less are kept. A value that will not convert to Double throws, leaving it and the
            ' later times in this block as they were.
            Schedule.LongStartWeekday = Security.Decrypt(strArray(80))
            If Schedule.LongStartWeekday > 1 Then Schedule.LongStartWeekday = Schedule.LongStartWeekday / 1000000000000000
            Schedule.LongEndWeekday = Security.Decrypt(strArray(81))
            If Schedule.LongEndWeekday > 1 Then Schedule.LongEndWeekday = Schedule.LongEndWeekday / 1000000000000000
            Schedule.LongStartWeekend = Security.Decrypt(strArray(82))
            If Schedule.LongStartWeekend > 1 Then Schedule.LongStartWeekend = Schedule.LongStartWeekend / 1000000000000000
            Schedule.LongEndWeekend = Security.Decrypt(strArray(83))
            If Schedule.LongEndWeekend > 1 Then Schedule.LongEndWeekend = Schedule.LongEndWeekend / 1000000000000000

        Catch ex As Exception

        End Try

        If Trim(Security.Decrypt(strArray(84))) = "" Or Trim(Security.Decrypt(strArray(84))) = "0" Then
            Schedule.boolTimeEnabled = False
        Else
            Schedule.boolTimeEnabled = True
        End If


        Licensing.Owner = Security.Decrypt(strArray(30))
        Licensing.Company = Security.Decrypt(strArray(31))
        Licensing.Address1 = Security.Decrypt(strArray(32))
        Licensing.Address2 = Security.Decrypt(strArray(33))
        Licensing.Country = Security.Decrypt(strArray(34))
        Licensing.Phone = Security.Decrypt(strArray(35))
        Licensing.Email = Security.Decrypt(strArray(36))
        Licensing.ProgramID = Security.Decrypt(strArray(37))
        Licensing.LicenseKey = Security.Decrypt(strArray(38))
        Licensing.LicenseType = Security.Decrypt(strArray(39))
        Licensing.ExpiredProduct = Security.Decrypt(strArray(40))

        Try
            ' Slot 41 is kept as plain text, not encrypted, and WriteMain never fills it. When it
            ' is blank, today's OLE Automation date is put there as text (45000 becomes "45000")
            ' and DateofTrialStart keeps its current value.
            If Trim(strArray(41)) = "" Then strArray(41) = Trim(Str(Today().ToOADate)) Else Variables.DateofTrialStart = CDbl(Trim(strArray(41)))
            ' A zero start date is replaced by today and the main file is rewritten at once.
            ' Version "1" is written with it, so the next Read takes the current-format path.
            If Variables.DateofTrialStart = 0 Then
                Variables.DateofTrialStart = Today.ToOADate
                Variables.strVersion = "1"
                Variables.strProductName = "GALROZA POP3 Connector"
                WriteMain(strPath, strFileName)
            End If


        Catch ex As Exception

            ' Text in slot 41 that CDbl cannot parse gets the same treatment as a zero date.
            Variables.DateofTrialStart = Today.ToOADate
            Variables.strVersion = "1"
            Variables.strProductName = "GALROZA POP3 Connector"
            WriteMain(strPath, strFileName)


        End Try

        SMTPRouting.strServername = Security.Decrypt(strArray(13))
        SMTPRouting.strUsername = Security.Decrypt(strArray(14))
        SMTPRouting.strPassword = Security.Decrypt(strArray(15))
        SMTPRouting.strPort = Security.Decrypt(strArray(16))
        SMTPRouting.strLocalDomain = Security.Decrypt(strArray(17))
        ' Here only exactly "1" counts as on, unlike the weekday flags.
        If Security.Decrypt(strArray(48)) = "1" Then SMTPRouting.boolAuthentication = True Else SMTPRouting.boolAuthentication = False

        SMTPAlerts.strServername = Security.Decrypt(strArray(50))
        SMTPAlerts.strUsername = Security.Decrypt(strArray(51))
        SMTPAlerts.strPassword = Security.Decrypt(strArray(52))
        SMTPAlerts.strPort = Security.Decrypt(strArray(53))
        If Security.Decrypt(strArray(49)) = "1" Then SMTPAlerts.boolAuthentication = True Else SMTPAlerts.boolAuthentication = False

        If Security.Decrypt(strArray(60)) = "1" Then Variables.boolAlertMailbox = True Else Variables.boolAlertMailbox = False
        If Security.Decrypt(strArray(61)) = "1" Then Variables.boolAlertService = True Else Variables.boolAlertService = False
        Variables.strAlertEmail = Security.Decrypt(strArray(62))

        TriggerBefore.strTrigger = Security.Decrypt(strArray(70))
        If Security.Decrypt(strArray(71)) = "1" Then TriggerBefore.boolWait = True Else TriggerBefore.boolWait = False
        If Security.Decrypt(strArray(72)) = "1" Then TriggerBefore.boolEnabled = True Else TriggerBefore.boolEnabled = False

        TriggerAfter.strTrigger = Security.Decrypt(strArray(75))
        If Security.Decrypt(strArray(76)) = "1" Then TriggerAfter.boolWait = True Else TriggerAfter.boolWait = False
        If Security.Decrypt(strArray(77)) = "1" Then TriggerAfter.boolEnabled = True Else TriggerAfter.boolEnabled = False

        If Security.Decrypt(strArray(78)) = "1" Then Variables.boolThrottleEnabled = True Else Variables.boolThrottleEnabled = False
        Variables.strThrottleCount = Security.Decrypt(strArray(79))
        If Security.Decrypt(strArray(80)) = "1" Then Variables.boolThrottleSizeEnabled = True Else Variables.boolThrottleSizeEnabled = False
        Variables.strThrottleSizeCount = Security.Decrypt(strArray(81))

        For x = 0 To 7

            If Trim(Security.Decrypt(strArray(83 + x))) = "" Or Trim(Security.Decrypt(strArray(83 + x))) = "0" Then
                SizeThrottleSchedule.boolWeekdays(x) = False
            Else
                SizeThrottleSchedule.boolWeekdays(x) = True
            End If

        Next


        Try

            ' Same scaling and conversion rule as the main schedule times.
            SizeThrottleSchedule.LongStartWeekday = Security.Decrypt(strArray(91))
            If SizeThrottleSchedule.LongStartWeekday > 1 Then SizeThrottleSchedule.LongStartWeekday = SizeThrottleSchedule.LongStartWeekday / 1000000000000000
            SizeThrottleSchedule.LongEndWeekday = Security.Decrypt(strArray(92))
            If SizeThrottleSchedule.LongEndWeekday > 1 Then SizeThrottleSchedule.LongEndWeekday = SizeThrottleSchedule.LongEndWeekday / 1000000000000000
            SizeThrottleSchedule.LongStartWeekend = Security.Decrypt(strArray(93))
            If SizeThrottleSchedule.LongStartWeekend > 1 Then SizeThrottleSchedule.LongStartWeekend = SizeThrottleSchedule.LongStartWeekend / 1000000000000000
            SizeThrottleSchedule.LongEndWeekend = Security.Decrypt(strArray(94))
            If SizeThrottleSchedule.LongEndWeekend > 1 Then SizeThrottleSchedule.LongEndWeekend = SizeThrottleSchedule.LongEndWeekend / 1000000000000000

        Catch ex As Exception

        End Try



        If Trim(Security.Decrypt(strArray(95))) = "" Or Trim(Security.Decrypt(strArray(95))) = "0" Then
            SizeThrottleSchedule.boolTimeEnabled = False
        Else
            SizeThrottleSchedule.boolTimeEnabled = True
        End If


        Return True

    End Function

    Private Function WriteMain(ByVal strPath As String, ByVal strFileName As String) As Boolean

        strArray(0) = Security.Encrypt(Variables.strProductName)
        strArray(1) = Security.Encrypt(Variables.strVersion)
        strArray(10) = Security.Encrypt(Variables.strPOPTimeOut)
        strArray(11) = Security.Encrypt(Variables.strSMTPTimeOut)
        strArray(12) = Security.Encrypt(Variables.PostMaster)
        strArray(19) = Security.Encrypt(Variables.chkSystemAdmin)
        strArray(20) = Security.Encrypt(Variables.strLogMode)
        strArray(21) = Security.Encrypt(Variables.chkInternet)


        strArray(18) = Security.Encrypt(Trim(Str(Schedule.ChkInterval)))

        Dim x As Integer
        For x = 0 To 7
            If Schedule.boolWeekdays(x) = True Then
                strArray(22 + x) = Security.Encrypt("1")
            Else
                strArray(22 + x) = Security.Encrypt("0")
            End If
        Next

        strArray(80) = Security.Encrypt(Trim(Str(Schedule.LongStartWeekday)))
        strArray(81) = Security.Encrypt(Trim(Str(Schedule.LongEndWeekday)))
        strArray(82) = Security.Encrypt(Trim(Str(Schedule.LongStartWeekend)))
        strArray(83) = Security.Encrypt(Trim(Str(Schedule.LongEndWeekend)))
        If Schedule.boolTimeEnabled = True Then
            strArray(84) = Security.Encrypt("1")
        Else
            strArray(84) = Security.Encrypt("0")
        End If

        strArray(30) = Security.Encrypt(Licensing.Owner)
        strArray(31) = Security.Encrypt(Licensing.Company)
        strArray(32) = Security.Encrypt(Licensing.Address1)
        strArray(33) = Security.Encrypt(Licensing.Address2)
        strArray(34) = Security.Encrypt(Licensing.Country)
        strArray(35) = Security.Encrypt(Licensing.Phone)
        strArray(36) = Security.Encrypt(Licensing.Email)
        strArray(37) = Security.Encrypt(Licensing.ProgramID)
        strArray(38) = Security.Encrypt(Licensing.LicenseKey)
        strArray(39) = Security.Encrypt(Licensing.LicenseType)
        strArray(40) = Security.Encrypt(Licensing.ExpiredProduct)


        strArray(13) = Security.Encrypt(SMTPRouting.strServername)
        strArray(14) = Security.Encrypt(SMTPRouting.strUsername)
        strArray(15) = Security.Encrypt(SMTPRouting.strPassword)
        strArray(16) = Security.Encrypt(SMTPRouting.strPort)
        strArray(17) = Security.Encrypt(SMTPRouting.strLocalDomain)
        If SMTPRouting.boolAuthentication = True Then strArray(48) = Security.Encrypt("1") Else strArray(48) = Security.Encrypt("0")

        strArray(50) = Security.Encrypt(SMTPAlerts.strServername)
        strArray(51) = Security.Encrypt(SMTPAlerts.strUsername)
        strArray(52) = Security.Encrypt(SMTPAlerts.strPassword)
        strArray(53) = Security.Encrypt(SMTPAlerts.strPort)
        If SMTPAlerts.boolAuthentication = True Then strArray(49) = Security.Encrypt("1") Else strArray(49) = Security.Encrypt("0")

        If Variables.boolAlertMailbox = True Then strArray(60) = Security.Encrypt("1") Else strArray(60) = Security.Encrypt("0")
        If Variables.boolAlertService = True Then strArray(61) = Security.Encrypt("1") Else strArray(61) = Security.Encrypt("0")
        strArray(62) = Security.Encrypt(Variables.strAlertEmail)

        strArray(70) = Security.Encrypt(TriggerBefore.strTrigger)
        If TriggerBefore.boolWait = True Then strArray(71) = Security.Encrypt("1") Else strArray(71) = Security.Encrypt("0")
        If TriggerBefore.boolEnabled = True Then strArray(72) = Security.Encrypt("1") Else strArray(72) = Security.Encrypt("0")

        strArray(75) = Security.Encrypt(TriggerAfter.strTrigger)
        If TriggerAfter.boolWait = True Then strArray(76) = Security.Encrypt("1") Else strArray(76) = Security.Encrypt("0")
        If TriggerAfter.boolEnabled = True Then strArray(77) = Security.Encrypt("1") Else strArray(77) = Security.Encrypt("0")

        If Variables.boolThrottleEnabled Then strArray(78) = Security.Encrypt("1") Else strArray(78) = Security.Encrypt("0")
        strArray(79) = Security.Encrypt(Variables.strThrottleCount)
        If Variables.boolThrottleSizeEnabled Then strArray(80) = Security.Encrypt("1") Else strArray(80) = Security.Encrypt("0")
        strArray(81) = Security.Encrypt(Variables.strThrottleSizeCount)


        For x = 0 To 7
            If SizeThrottleSchedule.boolWeekdays(x) = True Then
                strArray(83 + x) = Security.Encrypt("1")
            Else
                strArray(83 + x) = Security.Encrypt("0")
            End If
        Next

        strArray(91) = Security.Encrypt(Trim(Str(SizeThrottleSchedule.LongStartWeekday)))
        strArray(92) = Security.Encrypt(Trim(Str(SizeThrottleSchedule.LongEndWeekday)))
        strArray(93) = Security.Encrypt(Trim(Str(SizeThrottleSchedule.LongStartWeekend)))
        strArray(94) = Security.Encrypt(Trim(Str(SizeThrottleSchedule.LongEndWeekend)))

        If SizeThrottleSchedule.boolTimeEnabled = True Then
            strArray(95) = Security.Encrypt("1")
        Else
            strArray(95) = Security.Encrypt("0")
        End If


        Dim TextFile As New FileAccess1D

        Dim boolResult = TextFile.Write(strPath, "", strFileName, strArray, -1)

        Return boolResult

    End Function

    Private Function ReadPOP(ByVal strPath As String, ByVal strFileName As String, ByVal intIndexSize As Integer) As Boolean

        Dim Binary As New FileAccess2D

        ' Rows match POPaccounts (5001). Columns run from 0 to intIndexSize, so a value under 10
        ' leaves no room for the prefix column.
        Dim strArray(POPaccounts.GetLength(0) - 1, intIndexSize) As String
        Dim boolResult = Binary.Read(strPath, "", strAccountsFile, strArray, -1)


        For i As Integer = 0 To POPaccounts.GetLength(0) - 1

            ' The first row with an empty name ends the list, so accounts must be stored
            ' contiguously. POPaccounts entries past that row keep their earlier values.
            If Security.Decrypt(strArray(i, 0)) = "" Then Exit For

            'Try to read in attributes

            POPaccounts(i).AccountName = Security.Decrypt(strArray(i, 0))

            If Security.Decrypt(strArray(i, 1)) <> "" Then

                ' Boolean.Parse accepts "True" or "False" in any case. Text it cannot parse leaves
                ' the field unchanged.
                Try
                    POPaccounts(i).boolSharedPop = Boolean.Parse(Security.Decrypt(strArray(i, 1)))
                Catch ex As Exception
                End Try

            End If

            If Security.Decrypt(strArray(i, 2)) <> "" Then

                Try
                    POPaccounts(i).boolRememberMessages = Boolean.Parse(Security.Decrypt(strArray(i, 2)))
                Catch ex As Exception
                End Try

            End If

            If Security.Decrypt(strArray(i, 3)) <> "" Then

                Try
                    POPaccounts(i).boolDisabled = Boolean.Parse(Security.Decrypt(strArray(i, 3)))
                Catch ex As Exception
                End Try

            End If

            If Security.Decrypt(strArray(i, 4)) <> "" Then

                Try
                    POPaccounts(i).KeepMailonHost = Boolean.Parse(Security.Decrypt(strArray(i, 4)))
                Catch ex As Exception
                End Try

            End If

            POPaccounts(i).LocalUserEmail = Security.Decrypt(strArray(i, 5))
            POPaccounts(i).MailServer = Security.Decrypt(strArray(i, 6))
            POPaccounts(i).Password = Security.Decrypt(strArray(i, 7))

            POPaccounts(i).strRemoteUserDomainHolder = Security.Decrypt(strArray(i, 8))


            POPaccounts(i).Username = Security.Decrypt(strArray(i, 9))

            ' The prefix is read only when the file has a column 10.
            If strArray.GetLength(1) - 1 > 9 Then POPaccounts(i).strPrefix = Security.Decrypt(strArray(i, 10))

            ' The holder is the stored form. The array is rebuilt from it here by splitting on
            ' commas and trimming, so "a.com, b.org" gives "a.com" and "b.org".
            If POPaccounts(i).strRemoteUserDomainHolder IsNot Nothing Then
                POPaccounts(i).strRemoteUserDomains = POPaccounts(i).strRemoteUserDomainHolder.Split(CChar(","))
                If POPaccounts(i).strRemoteUserDomains IsNot Nothing Then
                    For x As Integer = 0 To POPaccounts(i).strRemoteUserDomains.Length - 1
                        POPaccounts(i).strRemoteUserDomains(x) = POPaccounts(i).strRemoteUserDomains(x).Trim
                    Next
                End If
            End If

        Next

        Return boolResult

    End Function

    Private Function WritePOP(ByVal strPath As String, ByVal strFileName As String, ByVal intIndexSize As Integer) As Boolean

        ' Column 10 is always written, so intIndexSize must be at least 10, or this throws and
        ' Write returns False.
        Dim strArray(POPaccounts.GetLength(0) - 1, intIndexSize) As String

        Dim x As Integer

        For x = 0 To POPaccounts.GetLength(0) - 1

            ' A Nothing name compares equal to "" in Visual Basic, so the first unused entry ends
            ' the list and later entries are not saved.
            If POPaccounts(x).AccountName = "" Then Exit For


            strArray(x, 0) = Security.Encrypt(POPaccounts(x).AccountName)
            strArray(x, 1) = Security.Encrypt(POPaccounts(x).boolSharedPop.ToString)
            ' The Boolean converts to "True" or "False" here, the same text ToString gives for
            ' columns 1 and 3.
            strArray(x, 2) = Security.Encrypt(POPaccounts(x).boolRememberMessages)
            strArray(x, 3) = Security.Encrypt(POPaccounts(x).boolDisabled.ToString)
            strArray(x, 4) = Security.Encrypt(POPaccounts(x).KeepMailonHost)
            strArray(x, 5) = Security.Encrypt(POPaccounts(x).LocalUserEmail)
            strArray(x, 6) = Security.Encrypt(POPaccounts(x).MailServer)
            strArray(x, 7) = Security.Encrypt(POPaccounts(x).Password)
            strArray(x, 8) = Security.Encrypt(POPaccounts(x).strRemoteUserDomainHolder)
            strArray(x, 9) = Security.Encrypt(POPaccounts(x).Username)
            strArray(x, 10) = Security.Encrypt(POPaccounts(x).strPrefix)


        Next

        Dim Binary As New FileAccess2D

        Dim boolResult = Binary.Write(strPath, "", strAccountsFile, strArray, -1)

        Return boolResult

    End Function

#End Region

End Class
