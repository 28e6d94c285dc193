Option Strict Off
Option Explicit On
Module FileMod
    Public Function ReadFile() As Boolean
        Dim intASF As Short

        'load seetings
        Dim strTemp As String

        Dim ArrayLoopCounter As Short

        Dim i As Object

        ArrayLoopCounter = 0
        FileOpen(1, Application.StartupPath & "\POP3CNT.ini", OpenMode.Random)
        FileGet(1, UserEncryptionKey, 1010)
        UserEncryptionKey = DecryptString(UserEncryptionKey, "YOUR_MASTER_KEY")
        If Trim(UserEncryptionKey) = "" Then
            UserEncryptionKey = ""
            Dim keyRandom As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Dim keyByte(0) As Byte
            Do While Len(UserEncryptionKey) < 64
                keyRandom.GetBytes(keyByte)
                intASF = keyByte(0)
                If (intASF > 65 And intASF < 91) Or (intASF > 97 And intASF < 123) Then
                    UserEncryptionKey = UserEncryptionKey & Chr(intASF)
                    FilePut(1, EncryptString(UserEncryptionKey, "YOUR_MASTER_KEY"), 1010)
                End If
            Loop
        End If

        i = 1

        Do Until i > 100
            FileGet(1, POPaccounts(ArrayLoopCounter).AccountName, i)
            POPaccounts(ArrayLoopCounter).AccountName = DecryptString(POPaccounts(ArrayLoopCounter).AccountName, UserEncryptionKey)
            If Trim(POPaccounts(ArrayLoopCounter).AccountName) <> "" Then
                FileGet(1, POPaccounts(ArrayLoopCounter).MailServer, i + 101)
                POPaccounts(ArrayLoopCounter).MailServer = DecryptString(POPaccounts(ArrayLoopCounter).MailServer, UserEncryptionKey)
                FileGet(1, POPaccounts(ArrayLoopCounter).Username, i + 201)
                POPaccounts(ArrayLoopCounter).Username = DecryptString(POPaccounts(ArrayLoopCounter).Username, UserEncryptionKey)
                FileGet(1, POPaccounts(ArrayLoopCounter).Password, i + 301)
                POPaccounts(ArrayLoopCounter).Password = DecryptString(POPaccounts(ArrayLoopCounter).Password, UserEncryptionKey)

                FileGet(1, strTemp, i + 401)
                strTemp = DecryptString(strTemp, UserEncryptionKey)
                If Trim(strTemp) = "" Then strTemp = 0
                POPaccounts(ArrayLoopCounter).SharedPop = CBool(strTemp) 'shared

                FileGet(1, POPaccounts(ArrayLoopCounter).LocalUserEmail, i + 501)
                POPaccounts(ArrayLoopCounter).LocalUserEmail = DecryptString(POPaccounts(ArrayLoopCounter).LocalUserEmail, UserEncryptionKey)
                FileGet(1, POPaccounts(ArrayLoopCounter).RemoteUserDomain, i + 601)
                POPaccounts(ArrayLoopCounter).RemoteUserDomain = DecryptString(POPaccounts(ArrayLoopCounter).RemoteUserDomain, UserEncryptionKey)

                FileGet(1, strTemp, i + 701)
                strTemp = DecryptString(strTemp, UserEncryptionKey)
                If Trim(strTemp) = "" Then strTemp = "0"
                POPaccounts(ArrayLoopCounter).KeepMailonHost = CBool(Val(strTemp)) 'keep mail on host

                FileGet(1, POPaccounts(ArrayLoopCounter).ArrayMachine, i + 801)
                POPaccounts(ArrayLoopCounter).ArrayMachine = DecryptString(POPaccounts(ArrayLoopCounter).ArrayMachine, UserEncryptionKey)
                FileGet(1, POPaccounts(ArrayLoopCounter).TempArrayMachine, i + 802)
                POPaccounts(ArrayLoopCounter).TempArrayMachine = DecryptString(POPaccounts(ArrayLoopCounter).TempArrayMachine, UserEncryptionKey)

                FileGet(1, POPaccounts(ArrayLoopCounter).UniqueID, i + 803)
                POPaccounts(ArrayLoopCounter).UniqueID = DecryptString(POPaccounts(ArrayLoopCounter).UniqueID, UserEncryptionKey)

                ArrayLoopCounter = ArrayLoopCounter + 1
            End If
            i = i + 1
        Loop

        FileGet(1, strPOPTimeOut, 997)
        strPOPTimeOut = DecryptString(strPOPTimeOut, UserEncryptionKey)
        If Trim(strPOPTimeOut) = "" Then strPOPTimeOut = "60"

        FileGet(1, strSMTPTimeOut, 998)
        strSMTPTimeOut = DecryptString(strSMTPTimeOut, UserEncryptionKey)
        If Trim(strSMTPTimeOut) = "" Then strSMTPTimeOut = "60"

        FileGet(1, PostMaster, 999)
        PostMaster = DecryptString(PostMaster, UserEncryptionKey)
        If Trim(PostMaster) = "" Then PostMaster = "Administrator"

        'smtp
        FileGet(1, SMTPRouting.strServername, 1000)
        SMTPRouting.strServername = DecryptString(SMTPRouting.strServername, UserEncryptionKey)
        FileGet(1, SMTPRouting.strUsername, 1001)
        SMTPRouting.strUsername = DecryptString(SMTPRouting.strUsername, UserEncryptionKey)
        FileGet(1, SMTPRouting.strPassword, 1002)
        SMTPRouting.strPassword = DecryptString(SMTPRouting.strPassword, UserEncryptionKey)
        FileGet(1, SMTPRouting.strPort, 1003)
        SMTPRouting.strPort = DecryptString(SMTPRouting.strPort, UserEncryptionKey)
        FileGet(1, SMTPRouting.strLocalDomain, 1004)
        SMTPRouting.strLocalDomain = DecryptString(SMTPRouting.strLocalDomain, UserEncryptionKey)

        'intervals
        FileGet(1, strTemp, 1005)
        strTemp = DecryptString(strTemp, UserEncryptionKey)
        If Trim(strTemp) = "" Then strTemp = "10"
        ChkInterval = Int(Val(strTemp))

        'system admin
        FileGet(1, chkSystemAdmin, 1006)
        chkSystemAdmin = DecryptString(chkSystemAdmin, UserEncryptionKey)
        If chkSystemAdmin = "" Then chkSystemAdmin = "0"

        'no GUI
        FileGet(1, MultiTaskMode, 1007)
        MultiTaskMode = DecryptString(MultiTaskMode, UserEncryptionKey)
        If MultiTaskMode = "" Then MultiTaskMode = "0"

        'log mode
        'logmode = 2 log system events only
        'logmode = 1 log all transactions
        FileGet(1, strLogMode, 1008)
        strLogMode = DecryptString(strLogMode, UserEncryptionKey)
        If strLogMode = "" Then strLogMode = "2"

        'Use the Internet
        FileGet(1, chkInternet, 1009)
        chkInternet = DecryptString(chkInternet, UserEncryptionKey)
        If chkInternet = "" Then chkInternet = "0"

        For i = 0 To 7
            FileGet(1, strTemp, 1011 + i)
            strTemp = DecryptString(strTemp, UserEncryptionKey)
            If Trim(strTemp) = "" Or Trim(strTemp) = "0" Then
                boolWeekdays(i) = False
            Else
                boolWeekdays(i) = True
            End If
        Next i


        'licensing and product
        FileGet(1, Licensing.Owner, 1020)
        Licensing.Owner = DecryptString(Licensing.Owner, UserEncryptionKey)
        FileGet(1, Licensing.Company, 1021)
        Licensing.Company = DecryptString(Licensing.Company, UserEncryptionKey)
        FileGet(1, Licensing.Address1, 1022)
        Licensing.Address1 = DecryptString(Licensing.Address1, UserEncryptionKey)
        FileGet(1, Licensing.Address2, 1023)
        Licensing.Address2 = DecryptString(Licensing.Address2, UserEncryptionKey)
        FileGet(1, Licensing.Country, 1024)
        Licensing.Country = DecryptString(Licensing.Country, UserEncryptionKey)
        FileGet(1, Licensing.Phone, 1025)
        Licensing.Phone = DecryptString(Licensing.Phone, UserEncryptionKey)
        FileGet(1, Licensing.Email, 1026)
        Licensing.Email = DecryptString(Licensing.Email, UserEncryptionKey)

        FileGet(1, Licensing.ProgramID, 1027)
        Licensing.ProgramID = DecryptString(Licensing.ProgramID, UserEncryptionKey)
        FileGet(1, Licensing.LicenseKey, 1028)
        Licensing.LicenseKey = DecryptString(Licensing.LicenseKey, UserEncryptionKey)
        FileGet(1, Licensing.LicenseType, 1029)
        Licensing.LicenseType = DecryptString(Licensing.LicenseType, UserEncryptionKey)

        'end licensing and product
        FileGet(1, Licensing.ExpiredProduct, 1030)
        Licensing.ExpiredProduct = Val(Trim(DecryptString(Licensing.ExpiredProduct, UserEncryptionKey)))

        'trial expired date
        FileGet(1, DateofExpired, 1050)
        DateofExpired = DecryptString(DateofExpired, UserEncryptionKey)
        If Trim(DateofExpired) = "" Then
            DateofExpired = Today.AddDays(30)
            FilePut(1, EncryptString(DateofExpired, UserEncryptionKey), 1050)
        End If
        'end license

        'anit spam
        FileGet(1, strTemp, 1060)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolAntiSpam = True Else boolAntiSpam = False
        FileGet(1, strTemp, 1061)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolASRemoveBlank = True Else boolASRemoveBlank = False
        FileGet(1, strTemp, 1062)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolASRemoveInvalid = True Else boolASRemoveInvalid = False
        FileGet(1, strTemp, 1063)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolASForwardLookup = True Else boolASForwardLookup = False
        FileGet(1, strTemp, 1064)
        intASForwardLookupResponse = Val(DecryptString(strTemp, UserEncryptionKey))
        FileGet(1, strASAddress, 1065)
        strASAddress = DecryptString(strASAddress, UserEncryptionKey)
        If Trim(strASAddress) = "" Then strASAddress = "Administrator"

        FileGet(1, strTemp, 1066)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolASKeyword = True Else boolASKeyword = False
        FileGet(1, strTemp, 1067)
        intASKeywordResponse = Val(DecryptString(strTemp, UserEncryptionKey))
        FileGet(1, strTemp, 1068)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolASBlockedDomains = True Else boolASBlockedDomains = False
        FileGet(1, strTemp, 1069)
        intASBlockedDomainsResponse = Val(DecryptString(strTemp, UserEncryptionKey))

        'SMTP alerts
        FileGet(1, SMTPAlerts.strServername, 1080)
        SMTPAlerts.strServername = DecryptString(SMTPAlerts.strServername, UserEncryptionKey)
        FileGet(1, SMTPAlerts.strUsername, 1081)
        SMTPAlerts.strUsername = DecryptString(SMTPAlerts.strUsername, UserEncryptionKey)
        FileGet(1, SMTPAlerts.strPassword, 1082)
        SMTPAlerts.strPassword = DecryptString(SMTPAlerts.strPassword, UserEncryptionKey)
        FileGet(1, SMTPAlerts.strPort, 1083)
        SMTPAlerts.strPort = DecryptString(SMTPAlerts.strPort, UserEncryptionKey)

        FileGet(1, strTemp, 1084)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolAlertMailbox = True Else boolAlertMailbox = False
        FileGet(1, strTemp, 1085)
        If DecryptString(strTemp, UserEncryptionKey) = "1" Then boolAlertService = True Else boolAlertService = False

        FileGet(1, strAlertEmail, 1086)
        strAlertEmail = DecryptString(strAlertEmail, UserEncryptionKey)

        FileClose(1)

        ReadFile = True
    End Function
    Public Function WriteFile() As Boolean
        Dim ArrayLoopCounter As Short

        On Error GoTo SaveError
        If Dir(Application.StartupPath & "\POP3CNT.ini") <> "" Then Kill(Application.StartupPath & "\POP3CNT.ini")

        FileOpen(1, Application.StartupPath & "\POP3CNT.ini", OpenMode.Random, OpenAccess.Write)

        For ArrayLoopCounter = 1 To 100

            Dim tempIndex As Integer = ArrayLoopCounter - 1
            If Trim(POPaccounts(tempIndex).AccountName) <> "" And Trim(POPaccounts(tempIndex).MailServer) <> "" And Trim(POPaccounts(tempIndex).Username) <> "" And ((POPaccounts(tempIndex).RemoteUserDomain <> "") Or POPaccounts(tempIndex).LocalUserEmail <> "") Then
                Dim Index As Integer = ArrayLoopCounter - 1
                FilePut(1, EncryptString(Trim(POPaccounts(Index).AccountName), UserEncryptionKey), ArrayLoopCounter)
                FilePut(1, EncryptString(POPaccounts(Index).MailServer, UserEncryptionKey), ArrayLoopCounter + 101)
                FilePut(1, EncryptString(POPaccounts(Index).Username, UserEncryptionKey), ArrayLoopCounter + 201)
                FilePut(1, EncryptString(POPaccounts(Index).Password, UserEncryptionKey), ArrayLoopCounter + 301)

                If POPaccounts(Index).SharedPop = True Then
                    FilePut(1, EncryptString("1", UserEncryptionKey), ArrayLoopCounter + 401)
                Else
                    FilePut(1, EncryptString("0", UserEncryptionKey), ArrayLoopCounter + 401)
                End If

                FilePut(1, EncryptString(POPaccounts(Index).LocalUserEmail, UserEncryptionKey), ArrayLoopCounter + 501)
                FilePut(1, EncryptString(POPaccounts(Index).RemoteUserDomain, UserEncryptionKey), ArrayLoopCounter + 601)

                If POPaccounts(Index).KeepMailonHost = True Then
                    FilePut(1, EncryptString("1", UserEncryptionKey), ArrayLoopCounter + 701)
                Else
                    FilePut(1, EncryptString("0", UserEncryptionKey), ArrayLoopCounter + 701)
                End If

                FilePut(1, EncryptString(POPaccounts(Index).ArrayMachine, UserEncryptionKey), ArrayLoopCounter + 801)
                FilePut(1, EncryptString(POPaccounts(Index).TempArrayMachine, UserEncryptionKey), ArrayLoopCounter + 802)

                If Trim(POPaccounts(Index).UniqueID) = "" Then
                    Dim ARF As Short
                    Dim ASF As Integer
                    For ARF = 1 To 128
                        Randomize(Microsoft.VisualBasic.DateAndTime.Timer)
                        Do While Len(POPaccounts(Index).UniqueID) < 16
                            ASF = Int(Rnd() * 255 + 1)
                            If (ASF > 65 And ASF < 91) Or (ASF > 97 And ASF < 123) Then
                                POPaccounts(Index).UniqueID = POPaccounts(Index).UniqueID & Chr(ASF)
                            End If
                        Loop
                    Next
                End If
                FilePut(1, EncryptString(POPaccounts(Index).UniqueID, UserEncryptionKey), ArrayLoopCounter + 803)
            End If
        Next

        FilePut(1, EncryptString(strPOPTimeOut, UserEncryptionKey), 997)
        FilePut(1, EncryptString(strSMTPTimeOut, UserEncryptionKey), 998)
        FilePut(1, EncryptString(PostMaster, UserEncryptionKey), 999)

        'smtp
        FilePut(1, EncryptString(SMTPRouting.strServername, UserEncryptionKey), 1000)
        FilePut(1, EncryptString(SMTPRouting.strUsername, UserEncryptionKey), 1001)
        FilePut(1, EncryptString(SMTPRouting.strPassword, UserEncryptionKey), 1002)
        FilePut(1, EncryptString(SMTPRouting.strPort, UserEncryptionKey), 1003)
        FilePut(1, EncryptString(SMTPRouting.strLocalDomain, UserEncryptionKey), 1004)

        FilePut(1, EncryptString(CStr(ChkInterval), UserEncryptionKey), 1005)

        'system admin
        FilePut(1, EncryptString(chkSystemAdmin, UserEncryptionKey), 1006)

        'no gui
        FilePut(1, EncryptString(MultiTaskMode, UserEncryptionKey), 1007)

        'log mode
        FilePut(1, EncryptString(strLogMode, UserEncryptionKey), 1008)

        'Use the Internet
        FilePut(1, EncryptString(chkInternet, UserEncryptionKey), 1009)

        FilePut(1, EncryptString(UserEncryptionKey, "YOUR_MASTER_KEY"), 1010)

        For ArrayLoopCounter = 0 To 7
            If boolWeekdays(ArrayLoopCounter) = True Then
                FilePut(1, EncryptString("1", UserEncryptionKey), 1011 + ArrayLoopCounter)
            Else
                FilePut(1, EncryptString("0", UserEncryptionKey), 1011 + ArrayLoopCounter)
            End If
        Next

        'licensing and product
        FilePut(1, EncryptString(Licensing.Owner, UserEncryptionKey), 1020)
        FilePut(1, EncryptString(Licensing.Company, UserEncryptionKey), 1021)
        FilePut(1, EncryptString(Licensing.Address1, UserEncryptionKey), 1022)
        FilePut(1, EncryptString(Licensing.Address2, UserEncryptionKey), 1023)
        FilePut(1, EncryptString(Licensing.Country, UserEncryptionKey), 1024)
        FilePut(1, EncryptString(Licensing.Phone, UserEncryptionKey), 1025)
        FilePut(1, EncryptString(Licensing.Email, UserEncryptionKey), 1026)
        FilePut(1, EncryptString(Licensing.ProgramID, UserEncryptionKey), 1027)
        FilePut(1, EncryptString(Licensing.LicenseKey, UserEncryptionKey), 1028)
        FilePut(1, EncryptString(Licensing.LicenseType, UserEncryptionKey), 1029)

        FilePut(1, EncryptString(Str(CDbl(Licensing.ExpiredProduct)), UserEncryptionKey), 1030)
        'end produt and licensing --------------------------------------

        'trial expired date
        FilePut(1, EncryptString(DateofExpired, UserEncryptionKey), 1050)

        'anti-spam
        If boolAntiSpam = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1060)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1060)
        End If
        If boolASRemoveBlank = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1061)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1061)
        End If
        If boolASRemoveInvalid = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1062)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1062)
        End If
        If boolASForwardLookup = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1063)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1063)
        End If
        FilePut(1, EncryptString(Str(intASForwardLookupResponse), UserEncryptionKey), 1064)
        FilePut(1, EncryptString(strASAddress, UserEncryptionKey), 1065)
        If boolASKeyword = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1066)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1066)
        End If
        FilePut(1, EncryptString(Str(intASKeywordResponse), UserEncryptionKey), 1067)
        If boolASBlockedDomains = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1068)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1068)
        End If
        FilePut(1, EncryptString(Str(intASBlockedDomainsResponse), UserEncryptionKey), 1069)


        'SMTP alerts
        FilePut(1, EncryptString(SMTPAlerts.strServername, UserEncryptionKey), 1080)
        FilePut(1, EncryptString(SMTPAlerts.strUsername, UserEncryptionKey), 1081)
        FilePut(1, EncryptString(SMTPAlerts.strPassword, UserEncryptionKey), 1082)
        FilePut(1, EncryptString(SMTPAlerts.strPort, UserEncryptionKey), 1083)

        If boolAlertMailbox = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1084)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1084)
        End If
        If boolAlertService = True Then
            FilePut(1, EncryptString("1", UserEncryptionKey), 1085)
        Else
            FilePut(1, EncryptString("0", UserEncryptionKey), 1085)
        End If
        FilePut(1, EncryptString(Trim(strAlertEmail), UserEncryptionKey), 1086)

        FileClose(1)
        WriteFile = True
        Exit Function

SaveError:

        If Err.Number = 55 Then Resume Next
        If Err.Number <> 0 Then

        End If

        WriteFile = False
    End Function
End Module
