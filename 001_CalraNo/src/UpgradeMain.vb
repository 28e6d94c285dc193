Option Strict Off
Option Explicit On
Imports elmeZa
Module SecurityMod
    ''' <summary>
    ''' Builds the digit string that EncryptString and DecryptString step through as per-character
    ''' shifts, so a given key always yields the same digits. For key "aB1", reading backwards gives
    ''' "1", "66", "97", so Built is "16697". Padding makes it "166970". The mirror loop appends
    ''' "17", "69", "66" to reach "166970176966". Its length, 12, is then appended, giving
    ''' "16697017696612".
    ''' </summary>
    Private Function MakeEncryptString(ByVal Key As String) As String
        Dim i As Short
        Dim Built As String
        Dim Ch As String

        If Key = "" Then
            MakeEncryptString = 0
        Else
            ' Walks the key from its last character to its first. A character that is a single
            ' digit is kept, and any other character is replaced by its decimal character code, so
            ' the result holds only digits.
            For i = Len(Key) To 1 Step -1
                Ch = Mid(Key, i, 1)

                ' Val parses the character and Str/Trim turn it back into text; only the digits 0
                ' to 9 survive this round trip unchanged.
                If Trim(Str(Val(Ch))) <> Ch Then
                    Ch = Trim(Str(Asc(Ch)))
                End If

                Built = Built & Ch
            Next i
            ' Key now holds the unpadded digit string, and the mirror loop below counts back from
            ' its length.
            Key = Built
            ' An odd digit count is padded with "0" so the halving loop covers every pair.
            If (Len(Built) / 2) <> Int(Len(Built) / 2) Then
                Built = Built & "0"
            End If

            ' The upper bound is fixed when the loop starts, so appending to Built inside it does
            ' not extend the loop. Each pass appends one digit from the front and the matching
            ' digit from the back of the unpadded string.
            For i = 0 To (Len(Built) / 2) - 1
                Ch = Mid(Built, i + 1, 1)
                Built = Built & Ch
                Ch = Mid(Built, Len(Key) - i, 1)
                Built = Built & Ch
            Next i

            ' The total length is appended as decimal digits, so keys of different length end in
            ' different digits.
            Built = Built & Trim(Str(Len(Built)))
            MakeEncryptString = Built
        End If

    End Function

    ''' <summary>
    ''' Shifts each character code up by one digit of the key's digit string, stepping through the
    ''' digits and wrapping to the first after the last. With key "aB1" (digits "16697017696612")
    ''' and input "A", the text "AaB1" becomes codes 65+1, 97+6, 66+6 and 49+9, which is "BgH:".
    ''' </summary>
    Public Function EncryptString(ByVal InputStr As String, ByVal Keystr As String) As String
        Dim i As Integer
        Dim Count As Short
        Dim MakeStr As String
        Dim CurrentCharCode As Integer
        Dim CurrentChar As String
        Dim Encrypted As String

        Count = 1
        MakeStr = MakeEncryptString(Keystr)

        ' The key itself is encrypted as a trailer, which DecryptString decodes first to check
        ' that the right key was given.
        InputStr = InputStr & Keystr

        For i = 1 To Len(InputStr)
            ' For texts of at least 200 characters, Windows messages are pumped every half percent
            ' of the length so the UI stays responsive. Shorter texts give a step of zero and skip
            ' this.
            If Int(Len(InputStr) * 0.005) <> 0 Then
                If i Mod Int(Len(InputStr) * 0.005) = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
            CurrentChar = Mid(InputStr, i, 1)
            ' Each digit adds 0 to 9 to the code, so the output has exactly one character per
            ' character of input plus key.
            CurrentCharCode = Asc(CurrentChar) + Val(Mid(MakeStr, Count, 1))
            Encrypted = Encrypted & Chr(CurrentCharCode)

            If Count <> Len(MakeStr) Then
                Count = Count + 1
            Else
                Count = 1
            End If
        Next i

        EncryptString = Encrypted
    End Function

    ''' <summary>
    ''' Reverses EncryptString in two passes. It first decodes only the trailing key-length
    ''' characters and returns an empty string unless they spell the key. It then decodes the whole
    ''' text and drops the trailer. An empty result can therefore mean a wrong key, an input shorter
    ''' than the key, or an empty original text.
    ''' </summary>
    Public Function DecryptString(ByVal InputStr As String, ByVal Keystr As String) As String
        Dim DecryptChar As Short
        Dim CurrentChar As String
        Dim CurrentCharCode As Short
        Dim Count As Short
        Dim TestKey As String
        Dim MakeStr As String
        Dim i As Integer

        Count = 1
        MakeStr = MakeEncryptString(Keystr)

        If Len(InputStr) < Len(Keystr) Then
            DecryptString = ""
            Exit Function
        End If

        For i = 1 To Len(Keystr)
            ' Finds the digit that encryption used at this index: the index modulo the
            ' digit-string length, with a remainder of 0 meaning the last digit. With "BgH:" and
            ' key "aB1", i = 1 points at index 2 and digit 6, turning "g" (103) back into "a"
            ' (97).
            DecryptChar = (((Len(InputStr) - Len(Keystr)) + i) Mod Len(MakeStr))
            If DecryptChar = 0 Then
                DecryptChar = Len(MakeStr)
            End If
            CurrentChar = Mid(InputStr, ((Len(InputStr) - Len(Keystr)) + i), 1)
            TestKey = TestKey & Chr(Asc(CurrentChar) - Val(Mid(MakeStr, DecryptChar, 1)))
        Next i
        If TestKey <> Keystr Then
            DecryptString = ""
            Exit Function
        End If
        ' TestKey is reused as the output buffer for the full decode.
        TestKey = ""

        For i = 1 To Len(InputStr)
            If Int(Len(InputStr) * 0.005) <> 0 Then
                If i Mod Int(Len(InputStr) * 0.005) = 1 Then
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
            CurrentChar = Mid(InputStr, i, 1)
            ' The same cycling digit is subtracted as was added, starting from the first digit at
            ' the first character.
            CurrentCharCode = (Asc(CurrentChar) - Val(Mid(MakeStr, Count, 1))) Mod 256

            If CurrentCharCode < 1 Then
                CurrentCharCode = CurrentCharCode + 255
            End If
            TestKey = TestKey & Chr(CurrentCharCode)

            If Count <> Len(MakeStr) Then
                Count = Count + 1
            Else
                Count = 1
            End If
        Next i

        ' Drops the decoded key trailer, leaving only the original text.
        TestKey = Left(TestKey, Len(TestKey) - Len(Keystr))
        DecryptString = TestKey
    End Function
End Module
''' <summary>
''' Moves settings from older files in the startup folder into elmeZa file objects, deleting each
''' old file once its content is written.
''' </summary>
Public Class classFileUpgrade

    ''' <summary>
    ''' Runs the four conversions in fixed order and stops at the first that returns False. The
    ''' result stays False unless all four report True.
    ''' </summary>
    Public Function UpgradeFileSystem(ByVal strPath As String) As Boolean

        If UpdateMainFile(strPath) = True Then
            If UpdateKeywordFile(strPath) = True Then
                If UpdateDNSFile(strPath) = True Then
                    If UpdateBlockedFile(strPath) = True Then
                        UpgradeFileSystem = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' An absent old main file counts as already upgraded. Otherwise the old data is loaded and
    ''' written to strPath, and only then is the old file deleted. A failed load or write leaves the
    ''' file in place and returns False.
    ''' </summary>
    Private Function UpdateMainFile(ByVal strPath As String) As Boolean

        If Dir(System.Windows.Forms.Application.StartupPath & "\POP3CNT.ini") = "" Then
            UpdateMainFile = True
        Else
            Dim file As New elmeZa.FileAccess()
            If LoadOldMainFile(file) = True Then
                If file.Write(strPath, "") = True Then
                    Try
                        Kill(System.Windows.Forms.Application.StartupPath & "\POP3CNT.ini")
                        UpdateMainFile = True
                    Catch ex As Exception
                        MsgBox("Failed to update the file version." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Unable to Update")
                    End Try
                End If
            Else
                UpdateMainFile = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the old random-access settings file record by record into the given FileAccess object.
    ''' If any read or conversion throws, it shows the error and returns False. It uses file number
    ''' 1, so no other handle with that number may be open during the call.
    ''' </summary>
    Private Function LoadOldMainFile(ByVal File As FileAccess) As Boolean

        Dim strMaxAccounts As String
        Dim temp As String
        Dim i As Short
        Dim AccFilePos As Object
        Dim j As Object
        Dim strCode As String
        Dim Code As Short

        i = 0
        AccFilePos = 1
        Try
            FileOpen(1, System.Windows.Forms.Application.StartupPath & "\POP3CNT.ini", OpenMode.Random)
            ' Record 1010 holds the per-install code, encrypted with a fixed key; every other
            ' record is decrypted with that code.
            FileGet(1, strCode, 1010)
            strCode = DecryptString(strCode, "*TheWorldISNotEnough*")
            ' A missing record, or one that fails the key check, decrypts to empty. A new
            ' 64-letter code is then generated and stored so later reads use the same code.
            If Trim(strCode) = "" Then
                strCode = ""
                Randomize(Timer)
                While Len(strCode) < 64
                    ' Random values from 1 to 255 are kept only inside the letter ranges tested
                    ' below, so the loop runs until 64 letters are collected.
                    Code = Int(Rnd() * 255 + 1)
                    If (Code > 65 And Code < 91) Or (Code > 97 And Code < 123) Then
                        strCode = strCode & Chr(Code)
                        FilePut(1, EncryptString(strCode, "*TheWorldISNotEnough*"), 1010)
                    End If
                End While
            End If
            ' Records 1 to 100 hold account names. Each account's other fields sit at fixed
            ' offsets from its name record, from 101 up to 701. Blank names are skipped and i
            ' advances only for filled slots, so accounts are packed from index 0.
            While Not AccFilePos > 100
                'read account name
                FileGet(1, File.POPaccounts(i).AccountName, AccFilePos)
                File.POPaccounts(i).AccountName = DecryptString(File.POPaccounts(i).AccountName, strCode)
                If Trim(File.POPaccounts(i).AccountName) <> "" Then
                    'read Mail server, username, password, keep mail on host, local user email, remote user domain, Shared Pop 
                    FileGet(1, File.POPaccounts(i).MailServer, AccFilePos + 101)
                    File.POPaccounts(i).MailServer = DecryptString(File.POPaccounts(i).MailServer, strCode)
                    FileGet(1, File.POPaccounts(i).Username, AccFilePos + 201)
                    File.POPaccounts(i).Username = DecryptString(File.POPaccounts(i).Username, strCode)
                    FileGet(1, File.POPaccounts(i).Password, AccFilePos + 301)
                    File.POPaccounts(i).Password = DecryptString(File.POPaccounts(i).Password, strCode)
                    FileGet(1, temp, AccFilePos + 401)
                    temp = DecryptString(temp, strCode)
                    ' A blank flag becomes 0, which converts to False. Other numeric text converts
                    ' to True, and text that is neither numeric nor True/False throws and fails
                    ' the load.
                    If Trim(temp) = "" Then
                        temp = 0
                    End If
                    File.POPaccounts(i).boolSharedPop = CType(temp, Boolean)
                    FileGet(1, File.POPaccounts(i).LocalUserEmail, AccFilePos + 501)
                    File.POPaccounts(i).LocalUserEmail = DecryptString(File.POPaccounts(i).LocalUserEmail, strCode)
                    FileGet(1, File.POPaccounts(i).RemoteUserDomain, AccFilePos + 601)
                    File.POPaccounts(i).RemoteUserDomain = DecryptString(File.POPaccounts(i).RemoteUserDomain, strCode)
                    FileGet(1, temp, AccFilePos + 701)
                    temp = DecryptString(temp, strCode)
                    If Trim(temp) = "" Then
                        temp = "0"
                    End If
                    ' Val returns 0 for non-numeric text, so only a nonzero number turns this flag
                    ' on.
                    File.POPaccounts(i).KeepMailonHost = Not CBool(Val(temp) = 0)
                    i = i + 1
                End If
                AccFilePos = AccFilePos + 1
            End While

            ' Records 997 to 1009 hold global settings, most of which get a default when they
            ' decrypt to blank.
            FileGet(1, File.Variables.strPOPTimeOut, 997)
            File.Variables.strPOPTimeOut = DecryptString(File.Variables.strPOPTimeOut, strCode)
            If Trim(File.Variables.strPOPTimeOut) = "" Then File.Variables.strPOPTimeOut = "60"
            FileGet(1, File.Variables.strSMTPTimeOut, 998)
            File.Variables.strSMTPTimeOut = DecryptString(File.Variables.strSMTPTimeOut, strCode)
            If Trim(File.Variables.strSMTPTimeOut) = "" Then File.Variables.strSMTPTimeOut = "60"
            'read postmaster email
            FileGet(1, File.Variables.PostMaster, 999)
            File.Variables.PostMaster = DecryptString(File.Variables.PostMaster, strCode)
            If Trim(File.Variables.PostMaster) = "" Then File.Variables.PostMaster = "Administrator"
            'read smtp servername, username, password, port, domain
            FileGet(1, File.SMTPRouting.strServername, 1000)
            File.SMTPRouting.strServername = DecryptString(File.SMTPRouting.strServername, strCode)
            FileGet(1, File.SMTPRouting.strUsername, 1001)
            File.SMTPRouting.strUsername = DecryptString(File.SMTPRouting.strUsername, strCode)
            FileGet(1, File.SMTPRouting.strPassword, 1002)
            File.SMTPRouting.strPassword = DecryptString(File.SMTPRouting.strPassword, strCode)
            FileGet(1, File.SMTPRouting.strPort, 1003)
            File.SMTPRouting.strPort = DecryptString(File.SMTPRouting.strPort, strCode)
            FileGet(1, File.SMTPRouting.strLocalDomain, 1004)
            File.SMTPRouting.strLocalDomain = DecryptString(File.SMTPRouting.strLocalDomain, strCode)
            FileGet(1, strMaxAccounts, 1005) 'Maximum Accounts
            strMaxAccounts = DecryptString(File.Schedule.ChkInterval, strCode)
            If Trim(strMaxAccounts) = "" Then
                strMaxAccounts = "10"
            End If

            File.Schedule.ChkInterval = Int(Val(strMaxAccounts))

            FileGet(1, File.Variables.chkSystemAdmin, 1006)
            File.Variables.chkSystemAdmin = DecryptString(File.Variables.chkSystemAdmin, strCode)
            If File.Variables.chkSystemAdmin = "" Then File.Variables.chkSystemAdmin = "0"
            FileGet(1, File.Variables.strLogMode, 1008)
            File.Variables.strLogMode = DecryptString(File.Variables.strLogMode, strCode)
            If File.Variables.strLogMode = "" Then File.Variables.strLogMode = "2"
            FileGet(1, File.Variables.chkInternet, 1009)
            File.Variables.chkInternet = DecryptString(File.Variables.chkInternet, strCode)
            If File.Variables.chkInternet = "" Then File.Variables.chkInternet = "0"
            ' Records 1011 to 1018 hold eight day flags; blank or "0" means off and anything else
            ' means on.
            For j = 0 To 7
                FileGet(1, temp, 1011 + j)
                temp = DecryptString(temp, strCode)
                If Trim(temp) = "" Or Trim(temp) = "0" Then
                    File.Schedule.boolWeekdays(j) = False
                Else
                    File.Schedule.boolWeekdays(j) = True
                End If
            Next j

            ' Records 1020 to 1030 hold licensing fields, copied as decrypted text except the
            ' last, which is stored as its numeric value.
            FileGet(1, File.Licensing.Owner, 1020)
            File.Licensing.Owner = DecryptString(File.Licensing.Owner, strCode)
            FileGet(1, File.Licensing.Company, 1021)
            File.Licensing.Company = DecryptString(File.Licensing.Company, strCode)
            FileGet(1, File.Licensing.Address1, 1022)
            File.Licensing.Address1 = DecryptString(File.Licensing.Address1, strCode)
            FileGet(1, File.Licensing.Address2, 1023)
            File.Licensing.Address2 = DecryptString(File.Licensing.Address2, strCode)
            FileGet(1, File.Licensing.Country, 1024)
            File.Licensing.Country = DecryptString(File.Licensing.Country, strCode)
            FileGet(1, File.Licensing.Phone, 1025)
            File.Licensing.Phone = DecryptString(File.Licensing.Phone, strCode)
            FileGet(1, File.Licensing.Email, 1026)
            File.Licensing.Email = DecryptString(File.Licensing.Email, strCode)
            FileGet(1, File.Licensing.ProgramID, 1027)
            File.Licensing.ProgramID = DecryptString(File.Licensing.ProgramID, strCode)
            FileGet(1, File.Licensing.LicenseKey, 1028)
            File.Licensing.LicenseKey = DecryptString(File.Licensing.LicenseKey, strCode)
            FileGet(1, File.Licensing.LicenseType, 1029)
            File.Licensing.LicenseType = DecryptString(File.Licensing.LicenseType, strCode)
            FileGet(1, File.Licensing.ExpiredProduct, 1030)
            File.Licensing.ExpiredProduct = Val(Trim(DecryptString(File.Licensing.ExpiredProduct, strCode)))

            FileClose(1)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once when Keywords.ini is absent. Otherwise SpamFile's reader is given the
    ''' new object's domain list, the object is written to strPath, and the old file is deleted only
    ''' after a successful write. Only a failed delete returns False.
    ''' </summary>
    Private Function UpdateKeywordFile(ByVal strPath As String) As Boolean

        If Dir(System.Windows.Forms.Application.StartupPath & "\Keywords.ini") = "" Then
            UpdateKeywordFile = True
            Exit Function
        End If
        Dim file As New elmeZa.FilterKeywords()
        Dim file1 As New SpamFile()
        file1.FilterKWFileRead(file.variables.strDomains)
        If file.Write(strPath) = True Then
            Try
                Kill(System.Windows.Forms.Application.StartupPath & "\Keywords.ini")
            Catch ex As Exception
                Return False
            End Try
        End If

        UpdateKeywordFile = True
    End Function

    ''' <summary>
    ''' Follows the same pattern as the keyword upgrade for AcceptD.ini, using SpamFile's
    ''' FilterFLFileRead.
    ''' </summary>
    Private Function UpdateDNSFile(ByVal strPath As String) As Boolean

        If Dir(System.Windows.Forms.Application.StartupPath & "\AcceptD.ini") = "" Then
            UpdateDNSFile = True
            Exit Function
        End If
        Dim file As New elmeZa.FilterDNS()
        Dim file1 As New SpamFile()
        file1.FilterFLFileRead(file.variables.strDomains)
        If file.Write(strPath) = True Then
            Try
                Kill(System.Windows.Forms.Application.StartupPath & "\AcceptD.ini")
            Catch ex As Exception
                Return False
            End Try
        End If

        UpdateDNSFile = True
    End Function

    ''' <summary>
    ''' Follows the same pattern for BlockedD.ini, with the new file written to MainMod.AppPath.
    ''' </summary>
    Private Function UpdateBlockedFile(ByVal strPath As String) As Boolean

        If Dir(System.Windows.Forms.Application.StartupPath & "\BlockedD.ini") = "" Then
            UpdateBlockedFile = True
            Exit Function
        End If
        Dim file As New elmeZa.FilterBlockedDomains()
        Dim file1 As New SpamFile()
        file1.FilterBDFileRead(file.variables.strDomains)
        If file.Write(MainMod.AppPath) Then
            Try
                Kill(System.Windows.Forms.Application.StartupPath & "\BlockedD.ini")
            Catch ex As Exception
                Return False
            End Try
        End If

        UpdateBlockedFile = True
    End Function

End Class
