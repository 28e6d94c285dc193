Option Strict Off
Option Explicit On 
Imports galrozaFile
Imports galrozaSec
''' <summary>
''' Groups the settings migration steps. ImportFilesV3 moves the old configuration files from a
''' fixed default install folder into the application folder. The nested UpgradeV01 then rewrites
''' those files, in that folder, into the newer formats.
''' </summary>
Public Class UpgradeFS

    ''' <summary>
    ''' Returns True in three cases: nothing needed moving, the user declined, or every file found
    ''' was copied and deleted. Any exception from Dir, FileCopy or Kill shows a warning and returns
    ''' False. That can leave some files already moved and others still in the old folder.
    ''' </summary>
    Public Function ImportFilesV3(ByVal strAppPath As String) As Boolean

        Try

            ' If the application runs from the old folder, source and destination name the same
            ' files, so the whole move is skipped. The test compares path text only, so another
            ' spelling of the same folder, such as one with a trailing backslash, does not match.
            If Not strAppPath = "C:\Program Files\GALROZA POP3 Connector for Exchange" Then

                ' The main settings file marks an earlier installation. The user is asked only
                ' when it exists, and the optional filter files are looked for only after it has
                ' been moved.
                If Not Dir("C:\Program Files\GALROZA POP3 Connector for Exchange\POP3CNT.INI") = "" Then

                    If MsgBox("Do you want to import your existing settings from a previous version?", vbYesNo + vbQuestion, "Import") = vbYes Then

                        ' Each file is copied before its original is deleted, so a copy that
                        ' throws leaves the original in place.
                        FileCopy("C:\Program Files\GALROZA POP3 Connector for Exchange\POP3CNT.ini", strAppPath & "\POP3CNT.ini")
                        Kill("C:\Program Files\GALROZA POP3 Connector for Exchange\POP3CNT.ini")

                        ' The four filter files are optional. Each is moved only if present, and a
                        ' missing one is not an error.
                        If Not Dir("C:\Program Files\GALROZA POP3 Connector for Exchange\AcceptD.INI") = "" Then
                            FileCopy("C:\Program Files\GALROZA POP3 Connector for Exchange\AcceptD.ini", strAppPath & "\AcceptD.ini")
                            Kill("C:\Program Files\GALROZA POP3 Connector for Exchange\AcceptD.ini")
                        End If

                        If Not Dir("C:\Program Files\GALROZA POP3 Connector for Exchange\BlockedD.ini") = "" Then
                            FileCopy("C:\Program Files\GALROZA POP3 Connector for Exchange\BlockedD.ini", strAppPath & "\BlockedD.ini")
                            Kill("C:\Program Files\GALROZA POP3 Connector for Exchange\BlockedD.ini")
                        End If

                        If Not Dir("C:\Program Files\GALROZA POP3 Connector for Exchange\Keywords.ini") = "" Then
                            FileCopy("C:\Program Files\GALROZA POP3 Connector for Exchange\Keywords.ini", strAppPath & "\Keywords.ini")
                            Kill("C:\Program Files\GALROZA POP3 Connector for Exchange\Keywords.ini")
                        End If

                        If Not Dir("C:\Program Files\GALROZA POP3 Connector for Exchange\rcptFilt.ini") = "" Then
                            FileCopy("C:\Program Files\GALROZA POP3 Connector for Exchange\rcptFilt.ini", strAppPath & "\rcptFilt.ini")
                            Kill("C:\Program Files\GALROZA POP3 Connector for Exchange\rcptFilt.ini")
                        End If

                    End If

                End If

            End If
            ImportFilesV3 = True

        Catch ex As Exception

            MsgBox("Import Failed", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Import")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Converts one folder's settings from the old random-access layout, where fields are encrypted
    ''' with the OldSecurity string cipher, into the files written by FileAccess and the three
    ''' filter classes. Old files are deleted only after their replacement has been written.
    ''' </summary>
    Public Class UpgradeV01
        ''' <summary>
        ''' Its password is set in the constructor and its pass phrase in LoadOldMainFile. The
        ''' reading code below decrypts with a local OldSecurity object instead.
        ''' </summary>
        Private Security As New Priritia.Strings.Encryption

        Public Sub New()
            Me.Security.strClassPassword = "--GALROZA--"
        End Sub

        ''' <summary>
        ''' Runs the four conversions in a fixed order. AndAlso stops at the first step that returns
        ''' False, and the function then ends without a Return, giving the Boolean default False.
        ''' Steps already done stay done. A rerun passes over them because each step returns True
        ''' once its old file is gone.
        ''' </summary>
        Public Function UpgradeFileSystem(ByVal strPath As String) As Boolean

            If Me.UpdateMainFile(strPath) AndAlso _
            Me.UpdateKeywordFile(strPath) AndAlso _
            Me.UpdateDNSFile(strPath) AndAlso _
            Me.UpdateBlockedFile(strPath) Then
                Return True
            End If

        End Function

        ''' <summary>
        ''' Returns True when there is no old main file. Otherwise it fills a new FileAccess from
        ''' the old file, writes the new format, and deletes the old file only after Write succeeds.
        ''' If Write returns False, or Kill throws (a message is shown), control falls to End
        ''' Function and returns False, leaving the old file in place.
        ''' </summary>
        Private Function UpdateMainFile(ByVal strPath As String) As Boolean

            'Main File
            If Not Dir(strPath & "\POP3CNT.ini") = "" Then

                Dim NewMain As New FileAccess

                If Me.LoadOldMainFile(NewMain, strPath) Then
                    If NewMain.Write(strPath) Then
                        Try
                            Kill(strPath & "\POP3CNT.ini")
                            Return True
                        Catch ex As Exception
                            MsgBox("Failed to update the file version." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Unable to Update")
                        End Try
                    End If
                Else
                    Return False
                End If

            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Reads the old main file as random-access records. Records 1 to 100 hold account names;
        ''' account n has its server, user, password, shared flag, local e-mail, remote domain
        ''' holder and keep-mail flag at n+101, n+201 and so on up to n+701. Records 997 to 1009
        ''' hold global settings, 1010 the installation key, 1011 to 1018 the weekdays and 1020 to
        ''' 1030 the licence. Every field except the key is decrypted with the key itself.
        ''' </summary>
        Private Function LoadOldMainFile(ByVal File As FileAccess, ByVal strPath As String) As Boolean

            Dim strWeekday As String, strChkInterval As String, strSharePopSetting As String
            ' intLoop first counts account name records from 1 and is later reused as the weekday
            ' index.
            Dim intLoop As Object, tmpbyte As Short, arrayLoop As Short
            Dim Keystr As String
            Dim objSecurity As New UpgradeFS.UpgradeV01.OldSecurity
            Dim strKeepMailSetting As String
            Security.strEncryptionPassPhrase = "<PASSPHRASE>"

            arrayLoop = 0
            intLoop = 1

            Try

                ' File number 1 is also used by the SpamFile readers. UpgradeFileSystem calls the
                ' steps one after another, and each step closes the number before the next one
                ' opens it.
                FileOpen(1, strPath & "\POP3CNT.ini", OpenMode.Random)

                ' The key record is encrypted with a fixed pass phrase rather than with a key.
                ' DecryptString returns empty when the record is too short or fails its key check,
                ' and that sends control into the generation branch below.
                FileGet(1, Keystr, 1010)
                Keystr = objSecurity.DecryptString(Keystr, "<PASSPHRASE>")

                If Trim(Keystr) = "" Then 'key not present generate a new one

                    Keystr = ""

                    Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
                    Dim rndByte(0) As Byte

                    ' Each random byte plus one gives 1 to 256, and only 66 to 90 or 98 to 122 are
                    ' kept, so the letters A and a never appear. For example, byte 71 becomes 72,
                    ' which is kept as H; byte 200 becomes 201, which is dropped and drawn again.
                    Do While Len(Keystr) < 64 '64-character key length
                        rng.GetBytes(rndByte)
                        tmpbyte = CShort(rndByte(0) + 1)
                        If (tmpbyte > 65 And tmpbyte < 91) Or (tmpbyte > 97 And tmpbyte < 123) Then 'only letters from the alphabet
                            Keystr = Keystr & Chr(tmpbyte)
                            ' The partial key is encrypted and written back to record 1010 after
                            ' every accepted letter, so when the loop ends the record holds all 64
                            ' letters.
                            FilePut(1, objSecurity.EncryptString(Keystr, "<PASSPHRASE>"), 1010)
                        End If
                    Loop

                End If

                ' All 100 name records are scanned. Empty or undecodable names are skipped, and
                ' the accounts found are packed from index 0 upward. With names in records 1 and
                ' 5, for example, they land at indexes 0 and 1, and arrayLoop ends at 2.
                ' POPaccounts must have room for every account found, or the exception ends in the
                ' Catch.
                Do While Not intLoop > 100

                    FileGet(1, File.POPaccounts(arrayLoop).AccountName, intLoop)
                    ' The other fields of an account are read only when its decrypted name is not
                    ' blank.
                    File.POPaccounts(arrayLoop).AccountName = objSecurity.DecryptString(File.POPaccounts(arrayLoop).AccountName, Keystr)

                    If Not Trim(File.POPaccounts(arrayLoop).AccountName) = "" Then

                        'read each POP3 account and its settings
                        FileGet(1, File.POPaccounts(arrayLoop).MailServer, intLoop + 101)
                        File.POPaccounts(arrayLoop).MailServer = objSecurity.DecryptString(File.POPaccounts(arrayLoop).MailServer, Keystr)
                        FileGet(1, File.POPaccounts(arrayLoop).Username, intLoop + 201)
                        File.POPaccounts(arrayLoop).Username = objSecurity.DecryptString(File.POPaccounts(arrayLoop).Username, Keystr)
                        FileGet(1, File.POPaccounts(arrayLoop).Password, intLoop + 301)
                        File.POPaccounts(arrayLoop).Password = objSecurity.DecryptString(File.POPaccounts(arrayLoop).Password, Keystr)
                        FileGet(1, strSharePopSetting, intLoop + 401)
                        strSharePopSetting = objSecurity.DecryptString(strSharePopSetting, Keystr)

                        If Trim(strSharePopSetting) = "" Then
                            ' Empty text becomes 0 before it is assigned to the shared flag on the
                            ' next lines, under Option Strict Off.
                            strSharePopSetting = 0
                        End If

                        File.POPaccounts(arrayLoop).boolSharedPop = strSharePopSetting
                        FileGet(1, File.POPaccounts(arrayLoop).LocalUserEmail, intLoop + 501)
                        File.POPaccounts(arrayLoop).LocalUserEmail = objSecurity.DecryptString(File.POPaccounts(arrayLoop).LocalUserEmail, Keystr)
                        FileGet(1, File.POPaccounts(arrayLoop).strRemoteUserDomainHolder, intLoop + 601)
                        File.POPaccounts(arrayLoop).strRemoteUserDomainHolder = objSecurity.DecryptString(File.POPaccounts(arrayLoop).strRemoteUserDomainHolder, Keystr)
                        FileGet(1, strKeepMailSetting, intLoop + 701)
                        strKeepMailSetting = objSecurity.DecryptString(strKeepMailSetting, Keystr)

                        If Trim(strKeepMailSetting) = "" Then
                            strKeepMailSetting = "0"
                        End If

                        ' Val reads the leading number, so "1" or "2x" sets the flag while "0",
                        ' "abc" or empty clears it.
                        File.POPaccounts(arrayLoop).KeepMailonHost = Not Val(strKeepMailSetting) = 0
                        arrayLoop = CShort(arrayLoop + 1)

                    End If

                    intLoop = intLoop + 1

                Loop

                ' Timeouts and postmaster fall back to 60, 60 and Administrator when they decrypt
                ' to blank.
                FileGet(1, File.Variables.strPOPTimeOut, 997)
                File.Variables.strPOPTimeOut = objSecurity.DecryptString(File.Variables.strPOPTimeOut, Keystr)

                If Trim(File.Variables.strPOPTimeOut) = "" Then
                    File.Variables.strPOPTimeOut = "60"
                End If

                FileGet(1, File.Variables.strSMTPTimeOut, 998)
                File.Variables.strSMTPTimeOut = objSecurity.DecryptString(File.Variables.strSMTPTimeOut, Keystr)

                If Trim(File.Variables.strSMTPTimeOut) = "" Then
                    File.Variables.strSMTPTimeOut = "60"
                End If

                FileGet(1, File.Variables.PostMaster, 999)
                File.Variables.PostMaster = objSecurity.DecryptString(File.Variables.PostMaster, Keystr)

                If Trim(File.Variables.PostMaster) = "" Then
                    File.Variables.PostMaster = "Administrator"
                End If

                ' The routing fields have no defaults, so an empty record stays empty.
                FileGet(1, File.SMTPRouting.strServername, 1000)
                File.SMTPRouting.strServername = objSecurity.DecryptString(File.SMTPRouting.strServername, Keystr)
                FileGet(1, File.SMTPRouting.strUsername, 1001)
                File.SMTPRouting.strUsername = objSecurity.DecryptString(File.SMTPRouting.strUsername, Keystr)
                FileGet(1, File.SMTPRouting.strPassword, 1002)
                File.SMTPRouting.strPassword = objSecurity.DecryptString(File.SMTPRouting.strPassword, Keystr)
                FileGet(1, File.SMTPRouting.strPort, 1003)
                File.SMTPRouting.strPort = objSecurity.DecryptString(File.SMTPRouting.strPort, Keystr)
                FileGet(1, File.SMTPRouting.strLocalDomain, 1004)
                File.SMTPRouting.strLocalDomain = objSecurity.DecryptString(File.SMTPRouting.strLocalDomain, Keystr)
                FileGet(1, strChkInterval, 1005)
                strChkInterval = objSecurity.DecryptString(strChkInterval, Keystr)

                If Trim(strChkInterval) = "" Then
                    strChkInterval = "10"
                End If

                ' Val takes the leading number and Int drops any fraction, so "15.7" gives 15 and
                ' text with no leading digits gives 0.
                File.Schedule.ChkInterval = CInt(Int(Val(strChkInterval)))
                FileGet(1, File.Variables.chkSystemAdmin, 1006)
                File.Variables.chkSystemAdmin = objSecurity.DecryptString(File.Variables.chkSystemAdmin, Keystr)

                ' Unlike the checks above, this one and the two below do not trim, so text made
                ' only of spaces is kept as it is.
                If File.Variables.chkSystemAdmin = "" Then
                    File.Variables.chkSystemAdmin = "0"
                End If

                FileGet(1, File.Variables.strLogMode, 1008)
                File.Variables.strLogMode = objSecurity.DecryptString(File.Variables.strLogMode, Keystr)

                If File.Variables.strLogMode = "" Then
                    File.Variables.strLogMode = "2"
                End If
                FileGet(1, File.Variables.chkInternet, 1009)
                File.Variables.chkInternet = objSecurity.DecryptString(File.Variables.chkInternet, Keystr)

                If File.Variables.chkInternet = "" Then
                    File.Variables.chkInternet = "0"
                End If

                ' Fills boolWeekdays indexes 0 to 7 from records 1011 to 1018, so the array needs
                ' at least eight elements. After trimming, empty or "0" means False. Any other
                ' text means True, including "00", because the comparison is on text.
                For intLoop = 0 To 7 'read the weekdays
                    FileGet(1, strWeekday, 1011 + intLoop)
                    strWeekday = objSecurity.DecryptString(strWeekday, Keystr)
                    If Trim(strWeekday) = "" Or Trim(strWeekday) = "0" Then
                        File.Schedule.boolWeekdays(intLoop) = False
                    Else
                        File.Schedule.boolWeekdays(intLoop) = True
                    End If
                Next intLoop

                'read licensing information
                FileGet(1, File.Licensing.Owner, 1020)
                File.Licensing.Owner = objSecurity.DecryptString(File.Licensing.Owner, Keystr)
                FileGet(1, File.Licensing.Company, 1021)
                File.Licensing.Company = objSecurity.DecryptString(File.Licensing.Company, Keystr)
                FileGet(1, File.Licensing.Address1, 1022)
                File.Licensing.Address1 = objSecurity.DecryptString(File.Licensing.Address1, Keystr)
                FileGet(1, File.Licensing.Address2, 1023)
                File.Licensing.Address2 = objSecurity.DecryptString(File.Licensing.Address2, Keystr)
                FileGet(1, File.Licensing.Country, 1024)
                File.Licensing.Country = objSecurity.DecryptString(File.Licensing.Country, Keystr)
                FileGet(1, File.Licensing.Phone, 1025)
                File.Licensing.Phone = objSecurity.DecryptString(File.Licensing.Phone, Keystr)
                FileGet(1, File.Licensing.Email, 1026)
                File.Licensing.Email = objSecurity.DecryptString(File.Licensing.Email, Keystr)
                FileGet(1, File.Licensing.ProgramID, 1027)
                File.Licensing.ProgramID = objSecurity.DecryptString(File.Licensing.ProgramID, Keystr)
                FileGet(1, File.Licensing.LicenseKey, 1028)
                File.Licensing.LicenseKey = objSecurity.DecryptString(File.Licensing.LicenseKey, Keystr)
                FileGet(1, File.Licensing.LicenseType, 1029)
                File.Licensing.LicenseType = objSecurity.DecryptString(File.Licensing.LicenseType, Keystr)
                FileGet(1, File.Licensing.ExpiredProduct, 1030)
                ' ExpiredProduct gets the numeric value of the trimmed text, so blank gives 0.
                File.Licensing.ExpiredProduct = Val(Trim(objSecurity.DecryptString(File.Licensing.ExpiredProduct, Keystr)))
                FileClose(1)

                LoadOldMainFile = True

            Catch ex As Exception

                ' The file is closed again here so that a failure after opening does not leave
                ' number 1 open for the next step.
                FileClose(1)
                MsgBox(ex.ToString)
                ' unable to open the file; setting return value accordingly

                LoadOldMainFile = False

            End Try

        End Function

        ''' <summary>
        ''' Moves the keyword list from Keywords.ini into FilterKeywords and deletes the old file
        ''' after a successful Write. It returns False only when reading fails or Kill throws. If
        ''' Write returns False, the old file stays and True is still returned, so a later run tries
        ''' again.
        ''' </summary>
        Private Function UpdateKeywordFile(ByVal strPath As String) As Boolean

            If Not Dir(strPath & "\Keywords.ini") = "" Then

                Dim Primary As New FilterKeywords
                Dim Old As New SpamFile

                ' FilterKWFileRead fills the existing strDomains array in place, up to 2000
                ' entries or its length, whichever is smaller.
                If Not Old.FilterKWFileRead(Primary.variables.strDomains, strPath) Then Return False

                If Primary.Write(strPath) Then
                    Try
                        Kill(strPath & "\Keywords.ini")
                    Catch ex As Exception
                        Return False
                    End Try
                End If

            End If

            Return True

        End Function

        ''' <summary>
        ''' Same pattern as UpdateKeywordFile, moving the accepted-domain list from AcceptD.ini into
        ''' FilterDNS.
        ''' </summary>
        Private Function UpdateDNSFile(ByVal strPath As String) As Boolean

            If Not Dir(strPath & "\AcceptD.ini") = "" Then

                Dim Primary As New FilterDNS
                Dim Old As New SpamFile

                If Not Old.FilterFLFileRead(Primary.variables.strDomains, strPath) Then Return False

                If Primary.Write(strPath) Then
                    Try
                        Kill(strPath & "\AcceptD.ini")
                    Catch ex As Exception
                        Return False
                    End Try
                End If

            End If

            Return True

        End Function

        ''' <summary>
        ''' Same pattern again, moving the blocked-domain list from BlockedD.ini into
        ''' FilterBlockedDomains.
        ''' </summary>
        Private Function UpdateBlockedFile(ByVal strPath As String) As Boolean

            If Not Dir(strPath & "\BlockedD.ini") = "" Then

                Dim Primary As New FilterBlockedDomains
                Dim Old As New SpamFile

                If Not Old.FilterBDFileRead(Primary.variables.strDomains, strPath) Then Return False

                If Primary.Write(strPath) Then
                    Try
                        Kill(strPath & "\BlockedD.ini")
                    Catch ex As Exception
                        Return False
                    End Try
                End If

            End If

            Return True

        End Function

        ''' <summary>
        ''' Reads and writes the old list files, where each entry is one random-access record and
        ''' record k maps to array index k - 1, for at most 2000 entries.
        ''' </summary>
        Private Class SpamFile

            ''' <summary>
            ''' Loads entries into the caller's array. Any error jumps to the handler, which closes
            ''' file 1, shows the error text and returns False.
            ''' </summary>
            Public Function FilterBDFileRead(ByRef strDomains() As String, ByVal strPath As String) As Boolean
                Dim Loops As Short
                On Error GoTo ErrorHandler
                FileOpen(1, strPath & "\BlockedD.ini", OpenMode.Random)
                For Loops = 1 To Math.Min(2000, strDomains.Length)
                    FileGet(1, strDomains(Loops - 1), Loops)
                Next Loops
                FileClose(1)
                Return True

' The success path returns before this label, so the handler runs only after an error.
ErrorHandler:
                FileClose(1)
                ' unable to open the file; setting return value accordingly,
                If Not Err.Number = 0 Then
                    MsgBox("Read Engine Error: " & Err.Description)
                End If
                Return False

            End Function

            ''' <summary>
            ''' Deletes any existing file and recreates it, then writes exactly 2000 records, so
            ''' strDomains must have at least 2000 elements.
            ''' </summary>
            Public Function FilterBDFileWrite(ByVal strDomains() As String, ByVal strPath As String) As Boolean

                Dim Loops As Short

                If Not Dir(strPath & "\BlockedD.ini") = "" Then
                    Kill(strPath & "\BlockedD.ini")
                End If

                FileOpen(1, strPath & "\BlockedD.ini", OpenMode.Random)

                For Loops = 1 To 2000
                    FilePut(1, strDomains(Loops - 1), Loops)
                Next Loops

                FileClose(1)

            End Function

            ''' <summary>
            ''' Same as FilterBDFileRead, for AcceptD.ini.
            ''' </summary>
            Public Function FilterFLFileRead(ByRef strDomains() As String, ByVal strPath As String) As Boolean
                Dim Loops As Short
                On Error GoTo ErrorHandler
                FileOpen(1, strPath & "\AcceptD.ini", OpenMode.Random)
                For Loops = 1 To Math.Min(2000, strDomains.Length)
                    FileGet(1, strDomains(Loops - 1), Loops)
                Next Loops
                FileClose(1)
                Return True

ErrorHandler:
                FileClose(1)
                ' unable to open the file; setting return value accordingly,
                If Not Err.Number = 0 Then
                    MsgBox("Read Engine Error: " & Err.Description)
                End If
                Return False

            End Function

            ''' <summary>
            ''' Same as FilterBDFileWrite, for AcceptD.ini.
            ''' </summary>
            Public Function FilterFLFileWrite(ByVal strDomains() As String, ByVal strpath As String) As Boolean

                Dim Loops As Short

                If Not Dir(strpath & "\AcceptD.ini") = "" Then
                    Kill(strpath & "\AcceptD.ini")
                End If

                FileOpen(1, strpath & "\AcceptD.ini", OpenMode.Random)

                For Loops = 1 To 2000
                    FilePut(1, strDomains(Loops - 1), Loops)
                Next Loops

                FileClose(1)

            End Function

            ''' <summary>
            ''' Same as FilterBDFileRead, for Keywords.ini.
            ''' </summary>
            Public Function FilterKWFileRead(ByRef strDomains() As String, ByVal strPath As String) As Boolean
                Dim Loops As Short
                On Error GoTo ErrorHandler
                FileOpen(1, strPath & "\Keywords.ini", OpenMode.Random)
                For Loops = 1 To Math.Min(2000, strDomains.Length)
                    FileGet(1, strDomains(Loops - 1), Loops)
                Next Loops
                FileClose(1)
                Return True

ErrorHandler:
                FileClose(1)
                ' unable to open the file; setting return value accordingly,
                If Not Err.Number = 0 Then
                    MsgBox("Read Engine Error: " & Err.Description)
                End If
                Return False

            End Function

            ''' <summary>
            ''' Same as FilterBDFileWrite, for Keywords.ini.
            ''' </summary>
            Public Function FilterKWFileWrite(ByVal strDomains() As String, ByVal strPath As String) As Boolean

                Dim Loops As Short

                If Not Dir(strPath & "\Keywords.ini") = "" Then
                    Kill(strPath & "\Keywords.ini")
                End If

                FileOpen(1, strPath & "\Keywords.ini", OpenMode.Random)

                For Loops = 1 To 2000
                    FilePut(1, strDomains(Loops - 1), Loops)
                Next Loops

                FileClose(1)

            End Function

        End Class

        ''' <summary>
        ''' A character-shift cipher. A digit string built from the key supplies one shift per
        ''' character, cycling through the digits. The key is appended to the plain text before
        ''' encryption so that decryption can check it.
        ''' </summary>
        Private Class OldSecurity
            ''' <summary>
            ''' Reads the key from its last character to its first, keeping digits and replacing any
            ''' other character by its decimal code. The result is padded to even length, then a
            ''' pair of digits is appended for each index, and finally the total length. For key
            ''' "a1": "1" then "97" gives "197", padded to "1970". Pairs add "17" and "99", giving
            ''' "19701799", then 8 is appended for "197017998". An empty key yields "0", so every
            ''' shift is zero.
            ''' </summary>
            Private Function MakeEncryptString(ByVal Key As String) As String

                Dim strTemp As String, Loops As Short, tmpKey As String

                If Key = "" Then
                    MakeEncryptString = 0
                    Exit Function
                End If

                Loops = CShort(Len(Key))
                Do While Loops >= 1

                    strTemp = Mid(Key, Loops, 1)

                    ' A character counts as a digit only if Val of it prints back to the same
                    ' text. A space or a dot prints back as "0", so it is replaced by "32" or
                    ' "46".
                    If Not Trim(Str(Val(strTemp))) = strTemp Then
                        strTemp = Trim(Str(Asc(strTemp)))
                    End If

                    tmpKey = tmpKey & strTemp
                    Loops -= 1

                Loop

                Key = tmpKey
                If Len(tmpKey) / 2 <> Int(Len(tmpKey) / 2) Then tmpKey = tmpKey & "0"

                For Loops = 0 To CShort(Len(tmpKey) / 2 - 1)
                    strTemp = Mid(tmpKey, Loops + 1, 1)
                    tmpKey = tmpKey & strTemp
                    strTemp = Mid(tmpKey, Len(Key) - Loops, 1)
                    tmpKey = tmpKey & strTemp
                Next Loops

                tmpKey = tmpKey & Trim(Str(Len(tmpKey)))
                MakeEncryptString = tmpKey

            End Function

            ''' <summary>
            ''' Adds the next digit of the cipher string to each character code of the input plus
            ''' key. With "197017998", for example, A (65) becomes B (66) and the next character is
            ''' shifted by 9. After the last digit the sequence starts again from the first.
            ''' </summary>
            Public Function EncryptString(ByVal InputStr As String, ByVal Keystr As String) As String

                Dim Temp1 As String, i As Integer, Temp2 As String, Temp3 As String, StartPos As Short

                StartPos = 1
                Temp1 = MakeEncryptString(Keystr)
                InputStr = InputStr & Keystr
                For i = 1 To Len(InputStr)
                    Temp2 = Mid(InputStr, i, 1)
                    Temp3 = Temp3 & Chr(Asc(Temp2) + Val(Mid(Temp1, StartPos, 1)))
                    If StartPos <> Len(Temp1) Then
                        StartPos += 1
                    Else
                        StartPos = 1
                    End If
                Next i
                EncryptString = Temp3

            End Function

            ''' <summary>
            ''' Returns empty when the input is shorter than the key, or when its last characters do
            ''' not decrypt to the key. Otherwise it subtracts the shifts and strips the key text
            ''' from the end.
            ''' </summary>
            Public Function DecryptString(ByVal InputStr As String, ByVal Keystr As String) As String

                Dim Temp1 As String, i As Integer, Temp2 As String, Temp3 As String, keypos As Short, StartPos As Short
                Dim tempstring As String

                StartPos = 1
                Temp1 = MakeEncryptString(Keystr)

                If Len(InputStr) < Len(Keystr) Then
                    DecryptString = ""
                    Exit Function
                End If

                'check to see if string was encrypted with this key, if not then wrong key was used and bail out
                For i = 1 To Len(Keystr)

                    ' Position p of the whole string uses digit p Mod the cipher length, with 0
                    ' meaning the last digit, which is the same digit EncryptString used there.
                    ' With a 12-character input, a 2-character key and 9 digits, positions 11 and
                    ' 12 use digits 2 and 3.
                    keypos = CShort((Len(InputStr) - Len(Keystr) + i) Mod Len(Temp1))
                    If keypos = 0 Then keypos = CShort(Len(Temp1))
                    tempstring = Mid(InputStr, Len(InputStr) - Len(Keystr) + i, 1)
                    Temp3 = Temp3 & Chr(Asc(tempstring) - Val(Mid(Temp1, keypos, 1)))

                Next i

                If Not Temp3 = Keystr Then
                    DecryptString = ""
                    Exit Function
                End If

                Temp3 = ""
                For i = 1 To Len(InputStr)
                    Temp2 = Mid(InputStr, i, 1)
                    Dim tempVal As Short
                    ' Results below 1 are raised by 255, so a code of 5 shifted down by 9 gives -4
                    ' and then 251.
                    tempVal = CShort((Asc(Temp2) - Val(Mid(Temp1, StartPos, 1))) Mod 256)
                    If tempVal < 1 Then tempVal += CShort(255)
                    Temp3 = Temp3 & Chr(tempVal)
                    If StartPos <> Len(Temp1) Then
                        StartPos += 1
                    Else
                        StartPos = 1
                    End If
                Next i

                'get rid of key at end of string before returning results
                Temp3 = Left(Temp3, Len(Temp3) - Len(Keystr))
                DecryptString = Temp3

            End Function

        End Class

    End Class

End Class
