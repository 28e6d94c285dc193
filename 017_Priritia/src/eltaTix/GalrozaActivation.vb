Option Strict Off
Option Explicit On 

Namespace eltaTix
''' <summary>
''' Wraps hardware fingerprinting, activation challenge and response codes, local registry and file
''' records of the fingerprint, and a line-based TCP dialogue with an activation server. Callers
''' must set strPassword before calling any method that calls VerifyPassword.
''' </summary>
Public Class GalrozaActivation
    ''' <summary>
    ''' Set by the caller before any other use. Every method that checks it compares it with
    ''' strRealPassword through VerifyPassword.
    ''' </summary>
    Public strPassword As String
    Private strRealPassword As String = "--GALROZA--"

    '*************************************************
    '* PURPOSE : Verify password
    '*************************************************
    Private Function VerifyPassword() As Boolean
        ' The comparison is exact, since Option Compare is not set and so defaults to binary. A
        ' password that differs only in case is rejected.
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            ' Err.Raise throws, so a wrong password reaches the caller as error 9999, with the
            ' entry assembly's name as the source. The guarded callers' "= False Then Exit
            ' Function" pattern does not swallow it.
            Err.Raise(9999, System.Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Generate Challenge Activation Code
    '* EXAMPLE:  code = act.GenerateChallengeActCode(intProductID2Digit, strSerialKey)
    '* COMMENTS:
    '*************************************************
    Function GenerateChallengeActCode(ByVal intProductID2Digit As Integer, ByVal strKey As String) As String
        ' The challenge is built from three parts: the last five characters of this machine's
        ' fingerprint, the last five characters of the serial key, and the product ID as decimal
        ' text.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim license As New ixvaZo.General()
        license.strPassword = "--GALROZA--"
        ' Str puts a leading space before a non-negative number, and Trim removes it. For example,
        ' Str(48) is " 48" and becomes "48", so a two-digit product ID adds exactly two characters
        ' at the end.
        GenerateChallengeActCode = license.ASCIIKey2Chr(Right(CreateHWID(), 5)) & license.ASCIIKey2Chr(Right(strKey, 5)) & Trim(Str(intProductID2Digit))
    End Function

    '*************************************************
    '* PURPOSE:  Verify Response Activation Code
    '* EXAMPLE: bln = act.VerifyResponseActCode(intProductID2Digit, code, strActKey)
    '* COMMENTS: 
    '*************************************************
    Function VerifyResponseActCode(ByVal intProductID2Digit As Integer, ByVal strResponseCode As String, ByVal strActKey As String) As Boolean
        ' intDate4Digit and intDateRange2Digit start at 0. They are passed to VerifyLicenseKey and
        ' then compared below, so any value that call gives them decides the result.
        Dim intDate4Digit, intBirthDate, intDate As Integer
        Dim intDateRange2Digit As Integer
        Dim strValidateKey As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        ' The response code is first checked by the license-key checker against the product ID.
        ' Only if it passes is the local rebuild compared.
        Dim KeyChk As New ixvaZo.ChkBitInfoKey
        KeyChk.strPassword = "--GALROZA--"
        ' A failed check returns False at once, and no fingerprint is read.
        If KeyChk.VerifyLicenseKey(strResponseCode, intProductID2Digit, intDate4Digit, intDateRange2Digit) = False Then
            VerifyResponseActCode = False
            Exit Function
        End If

        Dim license As New ixvaZo.General()
        license.strPassword = "--GALROZA--"
        ' This rebuilds the same string GenerateChallengeActCode would produce, with strActKey in
        ' place of the serial key. A response only matches if it was made for this machine and
        ' this key.
        strValidateKey = license.ASCIIKey2Chr(Right(CreateHWID(), 5)) _
            & license.ASCIIKey2Chr(Right(strActKey, 5)) _
            & Trim(Str(intProductID2Digit))

        ' Val reads leading digits and stops at the first other character. For example,
        ' Val("12ab") is 12 and Val("ab12") is 0, so the first four characters only count if they
        ' begin with digits.
        intBirthDate = Val(Left(strValidateKey, 4))
        ' The last two characters hold the trimmed product ID when that ID has two digits. For
        ' example, with product 48 the value here is 48.
        intDate = Val(Right(strValidateKey, 2))
        ' Both parts must match: the leading four-digit value and the trailing two-digit value
        ' returned by the key check.
        If intBirthDate = intDate4Digit And intDate = intDateRange2Digit Then
            VerifyResponseActCode = True
        Else
            VerifyResponseActCode = False
        End If
    End Function

    '*************************************************
    '* PURPOSE: Can Write Local Machine Registry
    '* EXAMPLE: If act.LocalMachineAccessable = True Then
    '* COMMENTS: 
    '*************************************************
    Function LocalMachineAccessable() As Boolean
        ' This method probes write access by writing the value "1" under a fixed software subkey.
        ' The value is left in place afterwards.
        Const strSubKey As String = "SOFTWARE\Priritia & Associates\"
        Const RegKey As String = "RegAccessable"
        Dim RegValue As String = "1"
        Dim strErr As String = ""

        ' VerifyPassword is not called here, and neither ShowLegalSoftwareDlg nor ShowRegisterDlg
        ' calls it. These three work without strPassword being set.
        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        ' The result is whatever the registry Write returns. Its error text goes into strErr,
        ' which is not passed back to the caller.
        LocalMachineAccessable = LocalMachine.Write(strSubKey, RegKey, RegValue, strErr)
    End Function

    '*************************************************
    '* PURPOSE: Return Computer Hardware ID
    '* EXAMPLE:  strHardwareID = act.CreateHWID
    '* COMMENTS: 
    '*************************************************
    Private Function CreateHWID() As String
        Dim i As Integer
        Dim strID As String

        ' Every caller of CreateHWID has already checked the password. This repeat check does not
        ' change the outcome when the password is right.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        'Read diskcontroller0
        For i = 0 To 9
            ' The loop scans multifunction adapter indexes 0 through 9 and keeps the first
            ' nonblank disk identifier. If none is found, strID holds whatever the last read
            ' returned.
            strID = LocalMachine.Read("HARDWARE\DESCRIPTION\System\MultifunctionAdapter\" & Trim(Str(i)) & "\DiskController\0\DiskPeripheral\0", "Identifier", "")
            ' Exiting early means only the lowest-numbered adapter with a disk identifier is used.
            ' SameDiskController scans in the same order, so the two agree.
            If strID <> "" Then Exit For
        Next

        ' The fingerprint has the form disk-featureset-MHz-name. For example, disk "DISKA",
        ' feature set "ABC", 2400 MHz and name "PC1" give "DISKA-ABC-2400-PC1".
        strID = strID & "-" & Trim(LocalMachine.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "FeatureSet", ""))
        strID = strID & "-" & Trim(LocalMachine.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "~MHz", ""))
        ' The value is "--" only when all three hardware parts are blank. In that case the machine
        ' is identified as "Win9x-" followed by the computer name.
        If Trim(strID) = "--" Then
            ' SameComputerName tests for this same "--" and uses the same "Win9x-" prefix, so both
            ' must be changed together.
            strID = "Win9x" & "-" & Trim(LocalMachine.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
        Else
            strID = strID & "-" & Trim(LocalMachine.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
        End If

        ' Comparisons elsewhere are exact string matches against this value, so any change to its
        ' format makes stored fingerprints stop matching.
        CreateHWID = strID
    End Function

    '*************************************************
    '* PURPOSE: Save Hardware ID to Local Machine Registry 
    '* EXAMPLE:  blnResult = act.SaveHWID (strProductID, strError)
    '* COMMENTS: 
    '*************************************************
    Function SaveHWID(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean
        ' The fingerprint is stored encrypted under a per-product registry subkey, in the value
        ' ClientHWID. HWIDBlank and SameHardware(strProductID) read that same value.
        Dim HWID As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        ' The same passphrase is set in every method that encrypts or decrypts. A value written by
        ' one method is therefore read back with matching settings by another.
        Dim galrozaFunction As New calvoRio.FunctionString
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        HWID = CreateHWID()
        ' Success is whatever the registry Write returns. Its error text goes back to the caller
        ' through the ByRef strError.
        SaveHWID = LocalMachine.Write("SOFTWARE\Priritia & Associates\Activation Server\" & strProductID, "ClientHWID", galrozaFunction.Encrypt(HWID, False), strError)
    End Function

    '*************************************************
    '* PURPOSE: Determine if the current hardware is that same as was used for installation
    '* EXAMPLE:  blnResult = act.SameHardwareFile(strProductID, strErr)
    '* COMMENTS: This is stores the Hardware ID in the file product.act located in the directory where the application was started (application.startuppath)...uninstalation is then necessary to delete this file...act.SaveHWIDFile should be used instead
    '*************************************************
    Function SameHardwareFile(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean
        Dim HWID, HWIDFile() As String
        Dim intLoop, intCount As Integer
        Dim boolChk() As Boolean
        Dim boolResult As Boolean

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim galrozaFunction As New calvoRio.FunctionString()
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        HWID = CreateHWID()
        Dim galrozaFile As New galrozaFile.FileAccess1D
        ' ReDim HWIDFile(1) makes two slots, index 0 and index 1, to match the two lines the file
        ' holds.
        ReDim HWIDFile(1)
        ' If the file cannot be read, the method returns False with no partial checks.
        If galrozaFile.Read(Application.StartupPath & "\", "", "product.act", HWIDFile, -1) = True Then
            ' Debug.WriteLine runs only in builds with DEBUG defined. Release builds do not print
            ' the decrypted fingerprint.
            Debug.WriteLine(galrozaFunction.Decrypt(HWIDFile(0), False))
            ' An exact match needs both an identical fingerprint and the same product ID. The
            ' product ID is compared case-insensitively through LCase.
            boolResult = galrozaFunction.Decrypt(HWIDFile(0), False) = HWID And LCase(galrozaFunction.Decrypt(HWIDFile(1), False)) = LCase(strProductID)
            ' An exact match returns True at once. Otherwise the stored fingerprint is checked
            ' piece by piece against the current hardware.
            If boolResult = True Then
                SameHardwareFile = True
            Else
                ' Three slots hold the results for processor, computer name and disk controller.
                ' Their order does not affect the count.
                ReDim boolChk(2)
                ' Each check is given the decrypted stored fingerprint, not the current one. Each
                ' check then reads its own live value from the registry.
                boolChk(0) = SameProcessor(galrozaFunction.Decrypt(HWIDFile(0), False))
                boolChk(1) = SameComputerName(galrozaFunction.Decrypt(HWIDFile(0), False))
                boolChk(2) = SameDiskController(galrozaFunction.Decrypt(HWIDFile(0), False))
                'cant completely check diskcontroller if you dont encapsulate the ide card with the hdd slightly different hdd show up differently
                'process to see if just processor is new, but by if have 2 working compare you will grow your physical number scheme for each computer
                For intLoop = 0 To boolChk.GetLength(0) - 1
                    ' The loop counts how many of the three checks passed. intCount is a local and
                    ' starts at 0.
                    If boolChk(intLoop) = True Then
                        intCount = intCount + 1
                    End If
                Next intLoop
                ' Passing two of the three checks is enough. For example, a new processor with the
                ' same name and disk counts 2 and returns True, while only a matching name counts
                ' 1 and returns False.
                If intCount > 1 Then
                    SameHardwareFile = True 'last 2 computers are the same hardware
                Else
                    SameHardwareFile = False
                End If
            End If
        Else
            ' A missing or unreadable product.act counts as different hardware.
            SameHardwareFile = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Verify if the Computers Name is Same
    '* EXAMPLE:  If act.SameComputerName(strDigit13) = True Then
    '* COMMENTS:  Can be Bypassed by Changing The Computers Name to the same as it was during the SaveHWID
    '*************************************************
    Private Function SameComputerName(ByVal strHWID As String) As Boolean
        Dim strName As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        ' This mirrors the Win9x branch of CreateHWID. When the stored fingerprint is "--", the
        ' expected name carries the "Win9x-" prefix.
        If Trim(strHWID) = "--" Then
            strName = "Win9x" & "-" & Trim(LocalMachine.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
        Else
            ' strName starts empty, so this gives "-" followed by the current computer name. That
            ' is the same separator CreateHWID puts before the name.
            strName = strName & "-" & Trim(LocalMachine.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
        End If

        ' An empty name is treated as a match, so a machine where this cannot be worked out is not
        ' counted against.
        If strName = "" Then 'won't do much to prevent copying softwar if we pass this check for now
            SameComputerName = True
        Else
            ' CompareMethod.Text makes the substring search case-insensitive. For example, "-pc1"
            ' is found in "DISKA-ABC-2400-PC1".
            If InStr(strHWID, strName, CompareMethod.Text) > 0 Then
                SameComputerName = True
            End If
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Verify if the Disk Controller 0 is Same
    '* EXAMPLE:  If act.SameDiskController(strDigit13) = True Then
    '* COMMENTS:  Can be Bypassed by Taking the Same Computer and Disk Controller
    '*************************************************
    Private Function SameDiskController(ByVal strHWID As String) As Boolean
        Dim i As Integer
        Dim strDisk As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        'Identify Disk
        For i = 0 To 9
            ' The disk scan repeats the adapter scan in CreateHWID, 0 through 9 with the first
            ' nonblank identifier, so the same disk is compared.
            strDisk = LocalMachine.Read("HARDWARE\DESCRIPTION\System\MultifunctionAdapter\" & Trim(Str(i)) & "\DiskController\0\DiskPeripheral\0", "Identifier", "")
            If strDisk <> "" Then Exit For
        Next

        ' No readable disk identifier is treated as a match.
        If strDisk = "" Then 'won't do much to prevent copying softwar if we pass this check for now
            SameDiskController = True
        Else
            ' The match is case-insensitive containment of the current identifier anywhere in the
            ' stored fingerprint. When it is not found, the result stays at its default of False.
            If InStr(strHWID, strDisk, CompareMethod.Text) > 0 Then
                SameDiskController = True
            End If
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Verify if the Processor Specifications Are Same
    '* EXAMPLE:  If act.SameProcessor(HWID) = True Then
    '* COMMENTS:  Cannot be Bypassed by Changing The Computers Name
    '*************************************************
    Private Function SameProcessor(ByVal strHWID As String) As Boolean
        Dim strCPU As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim LocalMachine As New galrozaReg.LocalMachine
        LocalMachine.strPassword = "--GALROZA--"
        ' Only the clock speed is compared, not the feature set.
        strCPU = Trim(LocalMachine.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "~MHz", ""))
        ' An unreadable or blank speed counts as the same processor.
        If strCPU = "" Then
            SameProcessor = True
        Else
            Dim intCPU As Integer
            ' Val takes the leading digits of the registry text, which gives the current speed in
            ' MHz as an integer.
            intCPU = Val(strCPU)
            ' The loop allows for speed drift. For a current reading of 2400, it searches the
            ' stored fingerprint for each of "2350" through "2450" and accepts the first one
            ' found.
            For intCount As Integer = -50 To 50
                ' A match anywhere in the fingerprint counts, not only in the MHz part. The search
                ' is case-insensitive containment.
                If InStr(strHWID, Trim(Str(intCPU + intCount)), CompareMethod.Text) > 0 Then
                    SameProcessor = True
                    Exit Function
                End If
            Next
            ' None of the 101 candidate speeds appeared in the stored fingerprint.
            SameProcessor = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Save Hardware ID to File (Too Easily Found)
    '* EXAMPLE:  blnResult = act.SaveHWIDFile (strProductID, strError)
    '* COMMENTS: Checks to see if the computer has the same Hardware as the computer that was used to install the software
    '*************************************************
    Function SaveHWIDFile(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean
        ' The fingerprint written here is the same one CreateHWID builds for the registry copy.
        ' Only the storage location differs.
        Dim HWID13digit As String
        ' The two-element array fixes the file layout SameHardwareFile expects: fingerprint first,
        ' product ID second.
        Dim HWIDFile(1) As String

        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim galrozaFunction As New calvoRio.FunctionString
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        ' The fingerprint is built fresh at save time, so the file records the hardware as it is
        ' at the moment of the call.
        HWID13digit = CreateHWID()
        Dim galrozaFile As New galrozaFile.FileAccess1D
        ' Both lines are encrypted separately, so SameHardwareFile decrypts each line on its own.
        HWIDFile(0) = galrozaFunction.Encrypt(HWID13digit, False)
        HWIDFile(1) = galrozaFunction.Encrypt(strProductID, False)

        ' The file is written to the application startup folder as product.act. The result of that
        ' write is returned.
        SaveHWIDFile = galrozaFile.Write(Application.StartupPath & "\", "", "product.act", HWIDFile, -1)
    End Function

    '*************************************************
    '* PURPOSE:  Show user legal software agreement
    '* EXAMPLE:  act.ShowLegalSoftwareDlg()
    '* COMMENTS: System.Reflection.Assembly.GetEntryAssembly.GetName.ToString can be used instead of Application.ProductName
    '*           this determines the start point strAppPathName
    '*************************************************
    Function ShowLegalSoftwareDlg(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        ByVal strEmailAddress As String, _
                        Optional ByVal boolEncryption As Boolean = True)
        ' The activation settings are copied onto the legal-agreement form's fields before it is
        ' shown, so the form has them once it opens.
        Dim Form As New eltaTix.frmLegal()
        Form.strActivationKey = strActivationKey
        Form.strProductID = strProductID
        Form.strServer = strServer
        Form.intPort = intPort
        Form.boolEncryption = boolEncryption
        Form.strEmail = strEmailAddress
        ' ShowDialog blocks until the form closes. The function has no return type, so under
        ' Option Strict Off it returns Nothing.
        Form.ShowDialog()
    End Function

    '*************************************************
    '* PURPOSE:  Show register software registration dialog
    '* EXAMPLE:  act.ShowRegisterDlg()
    '* COMMENTS: 
    '*************************************************
    Function ShowRegisterDlg(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        Optional ByVal boolEncryption As Boolean = True)
        ' Only frmRegister is shown, modally. No settings are set on it here.
        Dim Form As New eltaTix.frmRegister()
        Form.ShowDialog()
    End Function

    '*************************************************
    '* PURPOSE:  This is used to activate, verify where transfering to new avtivation key
    '* EXAMPLE:  act.ActiveKey(txtSerialKey.Text, "481", strServer, 4000, False, strError)
    '* COMMENTS: not for full use as the server code does not yet exist
    '*************************************************
    Function ActiveKey(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        Optional ByVal boolEncryption As Boolean = True, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = 0) As Boolean

        ' ActiveKey runs the shared sequence: Connect reads the greeting, SendProductID sends the
        ' product, then one command carries key, fingerprint and key length.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Network As New galvoNix.galrozaNetwork
        Dim NetworkStream As System.Net.Sockets.NetworkStream
        Dim LocalMachine As New galrozaReg.LocalMachine
        Dim TcpClient As System.Net.Sockets.TcpClient
        Dim galrozaFunction As New calvoRio.FunctionString
        Dim blnSent As Boolean
        Dim strSnd, strHWID, strLength, strReceive, strCode As String

        Network.strClassPassword = "--GALROZA--"
        LocalMachine.strPassword = "--GALROZA--"
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        strCode = ""
        strReceive = ""
        ' A new TcpClient is made on each call. Connect then sets its timeouts before it connects.
        TcpClient = New System.Net.Sockets.TcpClient

        ' On failure, Connect has already disconnected and filled strMessage and intMessageNum
        ' with a code from 10 to 12.
        If Connect(strProductID, strServer, intPort, TcpClient, NetworkStream, Network, strMessage, intMessageNum) = False Then
            ActiveKey = False : Exit Function
        End If

        ' SendProductID reports codes 13 to 15 on failure and also disconnects first.
        If SendProductID(strProductID, TcpClient, NetworkStream, Network, boolEncryption, strMessage, intMessageNum) = False Then
            ActiveKey = False : Exit Function
        End If

        ' The fingerprint goes in the payload so the server can tie the key to this machine.
        strHWID = CreateHWID()
        ' The length is sent as the final two characters so the receiver can tell where the key
        ' ends. For example, a 9-character key gives "9".
        strLength = Trim(Str(Len(strActivationKey)))
        ' The one-digit length becomes "09". A length of 100 or more stays at three digits, which
        ' breaks the two-digit layout.
        If Len(strLength) = 1 Then strLength = "0" & strLength 'Force Length indicator to two digits
        blnSent = False
        If boolEncryption = True Then
            ' In encrypted mode the payload is encrypted first and then passed through
            ' ASCIIKey2Chr. The plain mode applies only ASCIIKey2Chr.
            strSnd = galrozaFunction.Encrypt(strActivationKey & strHWID & strLength, False)
            strSnd = Network.ASCIIKey2Chr(strSnd)
            blnSent = Network.SendData(TcpClient, "STAS " & strSnd & vbCrLf, False)
        Else
            ' Each command ends with CRLF, which marks the end of the line for the server.
            strSnd = Network.ASCIIKey2Chr(strActivationKey & strHWID & strLength)
            blnSent = Network.SendData(TcpClient, "STAI " & strSnd & vbCrLf, False)
        End If

        If blnSent = True Then
            ' The method waits for one reply. The 30-second receive timeout set in Connect
            ' applies.
            Network.GetData(TcpClient, strReceive, -1, 0)
            System.Windows.Forms.Application.DoEvents()
            ' isCode checks for the reply prefix and gives back the code it found through strCode.
            ' The branch below uses that value.
            If Network.isCode("+OK", strReceive, strCode) = True Then
                System.Windows.Forms.Application.DoEvents()
                ' Mid from position 5 skips the four-character "+OK " prefix. For example, "+OK
                ' done" gives "done".
                strMessage = Mid(strReceive, 5)
                intMessageNum = 0
                ActiveKey = True
            Else
                System.Windows.Forms.Application.DoEvents()
                Debug.WriteLine(strCode)
                ' An "-ERR" reply carries the server's reason after the prefix and is reported as
                ' code 16. Any other reply is code 17.
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strReceive, 5)
                    ' Codes 16 to 18 come from this command step. Codes 10 to 15 come from Connect
                    ' and SendProductID, so a caller can tell which step failed.
                    intMessageNum = 16
                    ActiveKey = False
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    ' Code 17 means a reply arrived that was neither "+OK" nor "-ERR".
                    intMessageNum = 17
                    ActiveKey = False
                End If
            End If
        Else
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation failed to communicate with the activation server, please try again later"
            ' Code 18 means the command could not be sent at all.
            intMessageNum = 18
            ActiveKey = False
        End If
    End Function

    '*************************************************
    '* PURPOSE: Determine if the Hardware ID is empty
    '* COMMENTS: 
    '*************************************************
    Function HWIDBlank(ByVal strProductID As String) As Boolean
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Local As New galrozaReg.LocalMachine()
        Local.strPassword = "--GALROZA--"
        Dim galrozaFunction As New calvoRio.FunctionString()
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        ' This reads the same per-product ClientHWID value that SaveHWID writes. Whether the text
        ' decrypts is not checked.
        Dim strValue As String = Local.Read("SOFTWARE\Priritia & Associates\Activation Server\" & strProductID, "ClientHWID", "")
        ' Trim makes a value of spaces only count as blank, the same as a missing value.
        If Trim(strValue) = "" Then
            HWIDBlank = True
        Else
            HWIDBlank = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  Determine if the current hardware is that same as was used for installation
    '* EXAMPLE:  blnResult = act.SameHardware(strProductID)
    '* COMMENTS: 
    '*************************************************
    Function SameHardware(ByVal strProductID As String) As Boolean
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Local As New galrozaReg.LocalMachine()
        Local.strPassword = "--GALROZA--"
        Dim galrozaFunction As New calvoRio.FunctionString()
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        ' This is the local check. The stored encrypted fingerprint is decrypted and compared with
        ' a freshly built one.
        Dim strHWID As String = Local.Read("SOFTWARE\Priritia & Associates\Activation Server\" & strProductID, "ClientHWID", "")
        ' An empty value returns False without trying to decrypt it.
        If strHWID <> "" Then
            strHWID = galrozaFunction.Decrypt(strHWID, False)
        Else
            ' A product that has never been saved counts as different hardware.
            SameHardware = False : Exit Function
        End If

        ' The comparison is exact and case-sensitive, so any change in disk, feature set, speed or
        ' name gives False. The tolerant check is in SameHardwareFile.
        If CreateHWID() = strHWID Then
            SameHardware = True
        Else
            SameHardware = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  This is used to activate computers that have already been activated
    '* EXAMPLE:  act.SameHardware(txtSerialKey.Text, "481", strServer, 4000, False, strError)
    '* COMMENTS: 
    '*************************************************
    Function SameHardware(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        Optional ByVal boolEncryption As Boolean = True, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = 0) As Boolean

        ' This server-side overload follows ActiveKey step for step. Only the command names HWIS
        ' and HWII differ.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Network As New galvoNix.galrozaNetwork
        Dim NetworkStream As System.Net.Sockets.NetworkStream
        Dim TcpClient As System.Net.Sockets.TcpClient
        Dim galrozaFunction As New calvoRio.FunctionString
        Dim LocalMachine As New galrozaReg.LocalMachine

        Network.strClassPassword = "--GALROZA--"
        LocalMachine.strPassword = "--GALROZA--"
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"

        Dim blnSent As Boolean
        Dim strSnd, strHWID, strLength, strCode, strReceive As String
        strCode = ""
        strReceive = ""
        TcpClient = New System.Net.Sockets.TcpClient

        ' Failure codes 10 to 15 come back unchanged from Connect and SendProductID.
        If Connect(strProductID, strServer, intPort, TcpClient, NetworkStream, Network, strMessage, intMessageNum) = False Then
            SameHardware = False : Exit Function
        End If

        If SendProductID(strProductID, TcpClient, NetworkStream, Network, boolEncryption, strMessage, intMessageNum) = False Then
            SameHardware = False : Exit Function
        End If

        ' The payload layout is the same as in ActiveKey: key, then fingerprint, then the
        ' two-digit key length.
        strHWID = CreateHWID()
        strLength = Trim(Str(Len(strActivationKey)))
        If Len(strLength) = 1 Then strLength = "0" & strLength 'Force Length indicator to two digits
        blnSent = False
        If boolEncryption = True Then
            ' Encryption comes before ASCIIKey2Chr, the same order as in the other commands.
            strSnd = galrozaFunction.Encrypt(strActivationKey & strHWID & strLength, False)
            strSnd = Network.ASCIIKey2Chr(strSnd)
            ' The HWIS command is sent for encrypted mode and HWII for plain mode.
            blnSent = Network.SendData(TcpClient, "HWIS " & strSnd & vbCrLf, False)
        Else
            strSnd = Network.ASCIIKey2Chr(strActivationKey & strHWID & strLength)
            blnSent = Network.SendData(TcpClient, "HWII " & strSnd & vbCrLf, False)
        End If


        If blnSent = True Then
            Network.GetData(TcpClient, strReceive, -1, 0)
            System.Windows.Forms.Application.DoEvents()
            ' Only "+OK" counts as success. Text after the prefix is passed back in strMessage.
            If Network.isCode("+OK", strReceive, strCode) = True Then
                System.Windows.Forms.Application.DoEvents()
                ' The server text starts at position 5, after "+OK ".
                strMessage = Mid(strReceive, 5)
                intMessageNum = 0
                SameHardware = True
            Else
                System.Windows.Forms.Application.DoEvents()
                Debug.WriteLine(strCode)
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strReceive, 5)
                    intMessageNum = 16
                    SameHardware = False
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    intMessageNum = 17
                    SameHardware = False
                End If
            End If
        Else
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation failed to communicate with the activation server, please try again later"
            intMessageNum = 18
            SameHardware = False
        End If
    End Function

    '*************************************************
    '* PURPOSE: Determine if the key has ever been used before
    '* EXAMPLE: blnUnique = act.UniqueKey(txtSerialKey.Text, "481", strServer, 4000)
    '* COMMENTS:
    '*************************************************
    Function UniqueKey(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        Optional ByVal boolEncryption As Boolean = True, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = 0) As Boolean
        ' UniqueKey sends only the activation key, with no fingerprint or length, after the usual
        ' connect and product steps.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Network As New galvoNix.galrozaNetwork
        Dim NetworkStream As System.Net.Sockets.NetworkStream
        Dim TcpClient As System.Net.Sockets.TcpClient
        Dim galrozaFunction As New calvoRio.FunctionString

        Network.strClassPassword = "--GALROZA--"
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"

        Dim blnSent As Boolean
        Dim strCode, strReceive As String
        strCode = ""
        strReceive = ""
        TcpClient = New System.Net.Sockets.TcpClient

        If Connect(strProductID, strServer, intPort, TcpClient, NetworkStream, Network, strMessage, intMessageNum) = False Then
            UniqueKey = False : Exit Function
        End If

        If SendProductID(strProductID, TcpClient, NetworkStream, Network, boolEncryption, strMessage, intMessageNum) = False Then
            UniqueKey = False : Exit Function
        End If

        ' strActivationKey is ByVal, so reassigning it here does not change the caller's variable.
        If boolEncryption = True Then
            strActivationKey = galrozaFunction.Encrypt(strActivationKey, False)
        End If
        ' ASCIIKey2Chr is applied in both modes. In encrypted mode it comes after encryption.
        strActivationKey = Network.ASCIIKey2Chr(strActivationKey)
        blnSent = False
        If boolEncryption = True Then
            ' UNIS marks an encrypted key and UNIQ a plain one.
            blnSent = Network.SendData(TcpClient, "UNIS " & strActivationKey & vbCrLf, False)
        Else
            blnSent = Network.SendData(TcpClient, "UNIQ " & strActivationKey & vbCrLf, False)
        End If

        If blnSent = True Then
            Network.GetData(TcpClient, strReceive, -1, 0)
            System.Windows.Forms.Application.DoEvents()
            ' On "+OK" the key is reported as unused. strMessage is left as it was.
            If Network.isCode("+OK", strReceive, strCode) = True Then
                ' This method disconnects on success. ActiveKey and SameHardware return with the
                ' connection still open.
                Network.ClientDisconnect(TcpClient)
                intMessageNum = 0
                UniqueKey = True
            Else
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strReceive, 5)
                    intMessageNum = 16
                    UniqueKey = False
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    intMessageNum = 17
                    UniqueKey = False
                End If
            End If
        Else
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation failed to communicate with the activation server, please try again later"
            intMessageNum = 18
            UniqueKey = False
        End If
    End Function

    '*************************************************
    '* PURPOSE:  This is used to activate, verify where transfering to new avtivation key
    '* EXAMPLE:  act.Activate(txtSerialKey.Text, "481", strServer, 4000, False, strError)
    '* COMMENTS: 
    '*************************************************
    Function Activate(ByVal strActivationKey As String, _
                        ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        Optional ByVal boolEncryption As Boolean = True, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = 0, _
                        Optional ByVal boolUserInterface As Boolean = True) As Boolean

        ' Activate does what ActiveKey does, then checks the server's reply against this machine's
        ' fingerprint and saves the fingerprint on success.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim Network As New galvoNix.galrozaNetwork
        Dim NetworkStream As System.Net.Sockets.NetworkStream
        Dim LocalMachine As New galrozaReg.LocalMachine
        Dim TcpClient As System.Net.Sockets.TcpClient
        Dim galrozaFunction As New calvoRio.FunctionString
        Dim blnSent As Boolean
        Dim strSnd, strHWID, strLength, strReceive, strCode As String

        Network.strClassPassword = "--GALROZA--"
        LocalMachine.strPassword = "--GALROZA--"
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        strCode = ""
        strReceive = ""
        TcpClient = New System.Net.Sockets.TcpClient

        If Connect(strProductID, strServer, intPort, TcpClient, NetworkStream, Network, strMessage, intMessageNum) = False Then
            Activate = False : Exit Function
        End If

        If SendProductID(strProductID, TcpClient, NetworkStream, Network, boolEncryption, strMessage, intMessageNum) = False Then
            Activate = False : Exit Function
        End If

        ' strHWID is kept because the server is expected to send back this same fingerprint.
        strHWID = CreateHWID()
        strLength = Trim(Str(Len(strActivationKey)))
        If Len(strLength) = 1 Then strLength = "0" & strLength 'Force Length indicator to two digits
        blnSent = False
        If boolEncryption = True Then
            strSnd = galrozaFunction.Encrypt(strActivationKey & strHWID & strLength, False)
            strSnd = Network.ASCIIKey2Chr(strSnd)
            ' ACTS marks an encrypted payload and ACTI a plain one.
            blnSent = Network.SendData(TcpClient, "ACTS " & strSnd & vbCrLf, False)
        Else
            strSnd = Network.ASCIIKey2Chr(strActivationKey & strHWID & strLength)
            blnSent = Network.SendData(TcpClient, "ACTI " & strSnd & vbCrLf, False)
        End If

        If blnSent = True Then
            Network.GetData(TcpClient, strReceive, -1, 0)
            System.Windows.Forms.Application.DoEvents()
            ' Under boolUserInterface, results go to message boxes. Otherwise they go into
            ' strMessage and intMessageNum, which here use codes 0 to 2 instead of 16 to 18.
            If Network.isCode("+OK", strReceive, strCode) = True Then
                System.Windows.Forms.Application.DoEvents()
                ' The four-character "+OK " prefix and the two trailing CRLF characters are
                ' removed. For example, "+OK XYZ" plus CRLF has length 9, and Mid(…, 5, 3) gives
                ' "XYZ".
                strReceive = Trim(Mid(strReceive, 5, Len(strReceive) - 6)) 'code added to this str by network class and remove the cr lf remaining
                ' The reply is undone in the reverse order of the request. ChrKey2ASCII runs
                ' first, then decryption in encrypted mode.
                strReceive = Network.ChrKey2ASCII(strReceive)
                If boolEncryption = True Then
                    strReceive = galrozaFunction.Decrypt(strReceive, False)
                End If
                ' The reply must equal the local fingerprint exactly and must not be empty, so a
                ' blank reply cannot pass even when the fingerprint is blank.
                If strReceive = strHWID And strReceive <> "" Then
                    Network.ClientDisconnect(TcpClient)
                    ' The fingerprint is saved both to the registry and to product.act. The
                    ' results of those two saves do not affect the True return.
                    SaveHWID(strProductID)
                    SaveHWIDFile(strProductID)
                    ' With no user interface, success is reported as message number 0.
                    If boolUserInterface = True Then
                        MsgBox("Activation was Successful!", MsgBoxStyle.Information, "Activation")
                    Else
                        strMessage = "Activation was Successful!"
                        intMessageNum = 0
                    End If
                    Activate = True
                Else
                    Network.ClientDisconnect(TcpClient)
                    If boolUserInterface = True Then
                        ' A wrong or missing echo of the fingerprint is reported as failure code
                        ' 1, the same as a server "-ERR".
                        MsgBox("Activation failed because:  response from the activation server was incorrect", MsgBoxStyle.OkOnly, "Activation")
                    Else
                        strMessage = "Activation failed because:  response from the activation server was incorrect"
                        intMessageNum = 1
                    End If
                    Activate = False
                End If
            Else
                System.Windows.Forms.Application.DoEvents()
                Debug.WriteLine(strCode)
                ' strCode comes from isCode. "-ERR" carries a server reason, and any other code is
                ' treated as a communication failure, code 2.
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    If boolUserInterface = True Then
                        MsgBox("Activation failed because: " & Mid(strReceive, 5), MsgBoxStyle.Exclamation, "Activation")
                    Else
                        strMessage = "Activation failed because: " & Mid(strReceive, 5)
                        intMessageNum = 1
                    End If
                    Activate = False
                Else
                    ' Code 2 means the reply was neither "+OK" nor "-ERR".
                    Network.ClientDisconnect(TcpClient)
                    If boolUserInterface = True Then
                        MsgBox("Activation failed to communicate with the activation server, please try again later", MsgBoxStyle.Exclamation, "Activation")
                    Else
                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                        intMessageNum = 2
                    End If
                    Activate = False
                End If
            End If
        Else
            ' In this send-failure branch without a user interface, strMessage and intMessageNum
            ' are left unchanged.
            Network.ClientDisconnect(TcpClient)
            If boolUserInterface = True Then
                MsgBox("Activation failed to communicate with the activation server, please try again later", MsgBoxStyle.Exclamation, "Activation")
            End If
            Activate = False
        End If
    End Function

    '*************************************************
    '* PURPOSE: Connect to the activation server
    '*************************************************
    Private Function Connect(ByVal strProductID As String, _
                        ByVal strServer As String, _
                        ByVal intPort As Integer, _
                        ByRef TcpClient As System.Net.Sockets.TcpClient, _
                        ByRef NetworkStream As System.Net.Sockets.NetworkStream, _
                        ByVal Network As galvoNix.galrozaNetwork, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = -1) As Boolean

        ' Connect is shared by all four server commands and leaves the client connected only when
        ' it returns True.
        If VerifyPassword() = False Then
            Exit Function
        End If

        ' The timeouts are given in milliseconds, so 30000 is 30 seconds, for each send and each
        ' receive on this client.
        TcpClient.ReceiveTimeout = 30000
        TcpClient.SendTimeout = 30000
        Dim strReceive, strCode As String
        ' ClientConnect opens the socket. On failure the method reports code 12.
        If Network.ClientConnect(TcpClient, strServer, intPort, "") = True Then
            Dim lngStartByte As Long = 0
            ' The server speaks first. Its greeting must start with "+OK" before any command is
            ' sent.
            Network.GetData(TcpClient, strReceive, -1, lngStartByte)
            System.Windows.Forms.Application.DoEvents()
            ' The empty Then branch means a "+OK" greeting falls through to Connect = True at the
            ' end.
            If Network.isCode("+OK", strReceive, strCode) = True Then
            Else
                ' An "-ERR" greeting gives code 10 with the server's reason. Anything else gives
                ' code 11.
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strReceive, 5)
                    intMessageNum = 10
                    Connect = False : Exit Function
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    intMessageNum = 11
                    Connect = False : Exit Function
                End If
            End If
        Else
            ' Every failure path disconnects before returning, so callers do not need to close the
            ' client themselves.
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation site is unavailable, please verify your have access to the Internet."
            intMessageNum = 12
            Connect = False : Exit Function
        End If

        ' This is reached only after a successful connection and a "+OK" greeting.
        Connect = True
    End Function

    '*************************************************
    '* PURPOSE: Send the product id to the server
    '*************************************************
    Private Function SendProductID(ByVal strProductID As String, _
                        ByRef TcpClient As System.Net.Sockets.TcpClient, _
                        ByRef NetworkStream As System.Net.Sockets.NetworkStream, _
                        ByVal Network As galvoNix.galrozaNetwork, _
                        ByVal boolEncryption As Boolean, _
                        Optional ByRef strMessage As String = "", _
                        Optional ByRef intMessageNum As Integer = -1) As Boolean
        ' blnSent starts False, so a failed send takes the code 15 path.
        Dim blnSent As Boolean = False
        Dim strReceive, strCode As String
        Dim lngStartByte As Long

        ' Each failure below disconnects and returns False, with codes 13 to 15.
        If VerifyPassword() = False Then
            Exit Function
        End If

        Dim galrozaFunction As New calvoRio.FunctionString
        galrozaFunction.strClassPassword = "--GALROZA--"
        galrozaFunction.strEncryptionPassPhrase = "<encryption-passphrase>"
        strCode = ""
        strReceive = ""

        ' The product ID is encoded the same way as the later payloads: encrypted and then
        ' ASCIIKey2Chr when encrypting, ASCIIKey2Chr alone otherwise.
        If boolEncryption = True Then
            ' PRDS marks the encrypted form.
            blnSent = Network.SendData(TcpClient, "PRDS " & Network.ASCIIKey2Chr(galrozaFunction.Encrypt(strProductID, False)) & vbCrLf, False)
        Else
            ' PRDI marks the plain form. The later command must use the same mode, since each
            ' caller passes its own boolEncryption to both steps.
            blnSent = Network.SendData(TcpClient, "PRDI " & Network.ASCIIKey2Chr(strProductID) & vbCrLf, False)
        End If

        If blnSent = True Then
            lngStartByte = 0
            Network.GetData(TcpClient, strReceive, -1, lngStartByte)
            System.Windows.Forms.Application.DoEvents()
            ' Only a "+OK" reply lets the caller go on to its command. The empty Then branch falls
            ' through to True.
            If Network.isCode("+OK", strReceive, strCode) = True Then
            Else
                ' "-ERR" gives code 13 with the server's reason. Any other reply gives code 14.
                If strCode = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strReceive, 5)
                    intMessageNum = 13
                    SendProductID = False : Exit Function
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server"
                    intMessageNum = 14
                    SendProductID = False : Exit Function
                End If
            End If
        Else
            ' Code 15 means the product ID could not be sent.
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation failed to communicate with the activation server, please try again later"
            intMessageNum = 15
            SendProductID = False : Exit Function
        End If

        ' True leaves the connection open so the caller can send its command next.
        SendProductID = True
    End Function
End Class
End Namespace
