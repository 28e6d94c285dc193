Option Explicit On
Imports Priritia
Imports Priritia.Strings
Imports Priritia.IO.Registry.LocalMachine
Imports Priritia.IO
Imports Priritia.IO.Network
Imports Priritia.Licensing
Imports System.Text
Namespace Priritia.Activation.Client
Public Class Tools

#Region "  Declarations "

    ''' <summary>
    ''' Caller-set value that VerifyPassword compares with strRealPassword; until the two match,
    ''' every method gated by VerifyPassword raises an error instead of doing its work.
    ''' </summary>
    Public strPassword As String
    ''' <summary>
    ''' Set once in the constructor and never changed afterwards; it is the value that strPassword
    ''' must equal.
    ''' </summary>
    Private strRealPassword As String
#End Region

#Region " Constructor "
    Public Sub New()
        strRealPassword = "--GALROZA--"
    End Sub

#End Region

#Region " Public "

    ''' <summary>
    ''' Gate called at the top of most methods. It returns True only when strPassword equals
    ''' strRealPassword under the = string comparison. Otherwise Err.Raise throws error 9999 with
    ''' the entry assembly's name as the source, so callers get an exception rather than a False
    ''' result.
    ''' </summary>
    Private Function VerifyPassword() As Boolean

        If strPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, System.Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
            Return False
        End If

    End Function
    ''' <summary>
    ''' Decides whether this machine still matches the fingerprint saved in product.act. An exact
    ''' match of the stored HWID with a freshly built CreateHWID, together with a case-insensitive
    ''' product ID match, returns True at once. Failing that, three partial hardware checks vote on
    ''' the result. If the file cannot be read, the result is False.
    ''' </summary>
    Public Function SameHardwareFile(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then
            Dim objCrypt As New Strings.Encryption
            Dim strHWID As String
            Dim objFile As Priritia.IO.FileAccess1D
            Dim strMessage() As String
            objCrypt.strClassPassword = "--GALROZA--"
            objCrypt.strEncryptionPassPhrase = "<encryption-passphrase>"

            strHWID = Me.CreateHWID
            objFile = New Priritia.IO.FileAccess1D
            ' Two slots, indexes 0 and 1, matching the layout SaveHWIDFile writes: the encrypted
            ' HWID first, then the encrypted product ID.
            strMessage = New String(1) {}
            ' Reads from the application startup folder with the same folder, name and final
            ' arguments that SaveHWIDFile uses to write the file, so the two methods must be
            ' changed together.
            If objFile.Read(System.Windows.Forms.Application.StartupPath & "\", "", "product.act", strMessage, -1) = True Then
                ' VB's And does not short-circuit, so both stored lines are decrypted even when
                ' the HWID comparison already fails.
                If objCrypt.Decrypt(strMessage(0)) = strHWID And LCase(objCrypt.Decrypt(strMessage(1))) = LCase(strProductID) Then
                    Return True
                Else
                    ' Tolerant path for a machine whose fingerprint changed in one part. Each
                    ' check receives the decrypted stored HWID and searches it for the piece of
                    ' hardware it reads now.
                    Dim arrSame() As Boolean = New Boolean() {Me.SameProcessor(objCrypt.Decrypt(strMessage(0))), Me.SameComputerName(objCrypt.Decrypt(strMessage(0))), Me.SameDiskController(objCrypt.Decrypt(strMessage(0)))}
                    Dim intNum, intCounter As Integer
                    For intNum = 0 To arrSame.GetLength(0) - 1
                        If arrSame(intNum) = True Then
                            intCounter += 1
                        End If
                    Next

                    ' At least two of the three checks must agree. For example, if the processor
                    ' and computer name match but the disk changed, the counter reaches 2 and the
                    ' result is True; a single match gives 1 and the result is False.
                    If intCounter > 1 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads ComputerName from HKLM and tests whether it appears inside the stored HWID. When no
    ''' branch returns, the function ends with the Boolean default of False.
    ''' </summary>
    Private Function SameComputerName(ByVal strHWID As String) As Boolean

        If VerifyPassword() = True Then
            Dim strTestRead As String
            Dim objRegistry As New Priritia.IO.Registry.LocalMachine
            objRegistry.strPassword = "--ARX--"
            ' Builds the search text in the same shapes CreateHWID gives the computer name:
            ' prefixed with "Win9x-" in one branch and with "-" in the other.
            If Trim(strHWID) = "--" Then
                strTestRead = "Win9x-" & Trim(objRegistry.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
            Else
                strTestRead = strTestRead & "-" & Trim(objRegistry.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName", ""))
            End If
            ' An empty reading is treated as a match, so a name that cannot be read never counts
            ' against the machine.
            If strTestRead = "" Then
                Return True
            ElseIf InStr(strHWID, strTestRead, CompareMethod.Text) > 0 Then
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Finds the first disk identifier, probing MultifunctionAdapter 0 to 9 in the same order as
    ''' CreateHWID, so it lands on the same adapter that was used when the HWID was built. An empty
    ''' result counts as a match; otherwise a case-insensitive substring test decides.
    ''' </summary>
    Private Function SameDiskController(ByVal strHWID As String) As Boolean
        If VerifyPassword() = True Then
            Dim i As Integer
            Dim strName As String
            Dim objRegistry As New Priritia.IO.Registry.LocalMachine
            objRegistry.strPassword = "--ARX--"
            ' Stops at the first adapter with a non-empty Identifier; if all ten are empty,
            ' strName stays empty and the check passes.
            For i = 0 To 9
                strName = objRegistry.Read("HARDWARE\DESCRIPTION\System\MultifunctionAdapter\" & Trim(Str(i)) & "\DiskController\0\DiskPeripheral\0", "Identifier")
                If strName <> "" Then
                    Exit For
                End If
            Next
            If strName = "" Then
                Return True
            ElseIf InStr(strHWID, strName, CompareMethod.Text) > 0 Then
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Tolerant CPU speed check. It reads the current ~MHz value and accepts the machine if any
    ''' speed within 50 MHz either side appears as text anywhere in the stored HWID. For example, a
    ''' current reading of 2394 with "2400" stored matches at i = 6. An unreadable speed counts as a
    ''' match.
    ''' </summary>
    Private Function SameProcessor(ByVal strHWID As String) As Boolean

        If VerifyPassword() = True Then
            Dim intCpuSpeed, i As Integer
            Dim strCpuSpeed As String
            Dim objRegistry As New Priritia.IO.Registry.LocalMachine
            objRegistry.strPassword = "--ARX--"
            strCpuSpeed = Trim(objRegistry.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "~MHz"))
            If strCpuSpeed = "" Then
                Return True
            End If
            ' Val takes the leading numeric part of the text, so a value with trailing text still
            ' converts, and non-numeric text gives 0.
            intCpuSpeed = CInt(Val(strCpuSpeed))
            ' Tries 101 candidate values, from speed-50 to speed+50 inclusive; the first one found
            ' in the HWID returns True.
            For i = -50 To 50
                ' Str gives non-negative numbers a leading space, which Trim removes before the
                ' search. The search is a plain substring test, so the digits may be found in any
                ' part of the HWID.
                If InStr(strHWID, Trim(Str(CInt(intCpuSpeed + i))), CompareMethod.Text) > 0 Then
                    Return True
                End If
            Next
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the challenge string from three parts: the last 5 characters of this machine's HWID
    ''' passed through ASCIIKey2Chr, the last 5 characters of strKey passed through ASCIIKey2Chr,
    ''' then the product number as text. VerifyResponseActCode rebuilds the same string, so the two
    ''' must stay in step.
    ''' </summary>
    Public Function GenerateChallengeActCode(ByVal intProductID2Digit As Integer, ByVal strKey As String) As String
        If VerifyPassword() = True Then
            Dim objGeneral As New Priritia.Licensing.General
            objGeneral.strPassword = "--ARX--"
            ' Trim(Str(n)) drops the leading space Str adds, so product 7 is appended as "7" and
            ' product 12 as "12".
            Return objGeneral.ASCIIKey2Chr(Right(Me.CreateHWID, 5)) & objGeneral.ASCIIKey2Chr(Right(strKey, 5)) & Trim(Str(intProductID2Digit))
        End If

    End Function
    ''' <summary>
    ''' Checks a response code against this machine. ChkBitInfoKey.VerifyLicenseKey must accept the
    ''' code, and it is passed intMajor and intMinor, which the comparison below expects it to fill.
    ''' The challenge string is then rebuilt as in GenerateChallengeActCode; its first 4 characters
    ''' must equal intMajor and its last 2 characters must equal intMinor, both read with Val.
    ''' </summary>
    Public Function VerifyResponseActCode(ByVal intProductID2Digit As Integer, ByVal strResponseCode As String, ByVal strActKey As String) As Boolean

        If VerifyPassword() = True Then
            Dim objActKey As New Priritia.Licensing.ChkBitInfoKey, intMajor, intMinor As Integer
            objActKey.strPassword = "--ARX--"
            ' A key rejected by ChkBitInfoKey ends the check before any HWID work is done.
            If objActKey.VerifyLicenseKey(strResponseCode, intProductID2Digit, intMajor, intMinor) = False Then
                Return False
            End If
            Dim objGeneral As New General
            Dim strReturn As String, intRVKID, intRMinor As Integer
            objGeneral.strPassword = "--ARX--"
            strReturn = objGeneral.ASCIIKey2Chr(Right(Me.CreateHWID, 5)) & objGeneral.ASCIIKey2Chr(Right(strActKey, 5)) & Trim(Str(intProductID2Digit))
            ' Val reads only the leading digits of the 4 characters, so a prefix that does not
            ' start with a digit yields 0.
            intRVKID = CInt(Val(Left(strReturn, 4)))
            ' The last two characters usually end with the product number; for a two-digit product
            ' such as 12, intRMinor is 12.
            intRMinor = CInt(Val(Right(strReturn, 2)))
            If intRVKID = intMajor And intRMinor = intMinor Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the machine fingerprint as disk identifier, CPU FeatureSet, CPU ~MHz and computer
    ''' name joined with "-", for example "DISKID-FEAT-2400-PC01". The string is encrypted into
    ''' storage, sent to the server during activation and searched by the Same* checks, so changing
    ''' its format breaks saved activations and the partial matches.
    ''' </summary>
    Private Function CreateHWID() As String
        If VerifyPassword() = True Then
            Dim objRegistry As New Priritia.IO.Registry.LocalMachine
            objRegistry.strPassword = "--ARX--"
            Dim strCpuName As String
            Dim i As Integer
            ' Uses the same adapter probe as SameDiskController, so both read the same disk
            ' identifier.
            For i = 0 To 9
                strCpuName = objRegistry.Read("HARDWARE\DESCRIPTION\System\MultifunctionAdapter\" & Trim(Str(i)) & "\DiskController\0\DiskPeripheral\0", "Identifier")
                If strCpuName <> "" Then
                    Exit For
                End If
            Next
            strCpuName = strCpuName & "-" & Trim(objRegistry.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "FeatureSet"))
            strCpuName = strCpuName & "-" & Trim(objRegistry.Read("HARDWARE\DESCRIPTION\System\CentralProcessor\0", "~MHz"))
            ' When the disk, feature set and speed readings are all empty, the string is just
            ' "--"; it is then replaced by "Win9x-" followed by the computer name.
            If Trim(strCpuName) = "--" Then
                strCpuName = "Win9x-" & Trim(objRegistry.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName"))
            Else
                strCpuName = strCpuName & "-" & Trim(objRegistry.Read("System\CurrentControlSet\Control\ComputerName\ComputerName", "ComputerName"))
            End If

            Return strCpuName
        End If

    End Function

    ''' <summary>
    ''' Stores the encrypted HWID in HKLM under a key for each product, in the value ClientHWID, and
    ''' returns the result of the registry write. It uses the fixed passphrase, not the session key,
    ''' so the value can be decrypted later without the server.
    ''' </summary>
    Private Function SaveHWID(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then
            Dim objRegistry As New Priritia.IO.Registry.LocalMachine
            objRegistry.strPassword = "--ARX--"
            Dim objCrypt As New Strings.Encryption
            objCrypt.strClassPassword = "--GALROZA--"
            objCrypt.strEncryptionPassPhrase = "<encryption-passphrase>"
            Dim strHWID As String = Me.CreateHWID

            ' The product ID becomes the last segment of the key path, so each product keeps its
            ' own ClientHWID value.
            Return objRegistry.Write("SOFTWARE\Priritia & Associates\Activation Server\" & strProductID, "ClientHWID", objCrypt.Encrypt(strHWID), strError)
        End If

    End Function

    ''' <summary>
    ''' Writes product.act in the startup folder with two encrypted lines, the HWID and then the
    ''' product ID. This is the layout SameHardwareFile reads back with the same fixed passphrase.
    ''' </summary>
    Private Function SaveHWIDFile(ByVal strProductID As String, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            Dim objCrypt As New Strings.Encryption
            Dim strHWID As String
            Dim objFile As Priritia.IO.FileAccess1D
            Dim strMessage() As String
            objCrypt.strClassPassword = "--GALROZA--"
            objCrypt.strEncryptionPassPhrase = "<encryption-passphrase>"

            strHWID = Me.CreateHWID
            objFile = New Priritia.IO.FileAccess1D
            strMessage = New String(1) {}
            strMessage(0) = objCrypt.Encrypt(strHWID)
            strMessage(1) = objCrypt.Encrypt(strProductID)
            Return objFile.Write(System.Windows.Forms.Application.StartupPath & "\", "", "product.act", strMessage, -1)
        End If


    End Function

    ''' <summary>
    ''' Copies the activation, server and contact details onto a new frmLegal and shows it modally.
    ''' This method does not call VerifyPassword, and it returns no value.
    ''' </summary>
    Public Function ShowLegalSoftwareDlg(ByVal strActivationKey As String, ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, ByVal strEmailAddress As String, ByVal strSecretKey As String)
        Dim objForm As New frmLegal
        objForm.strActivationKey = strActivationKey
        objForm.strProductID = strProductID
        objForm.strServer = strServer
        objForm.intPort = intPort
        objForm.strEmail = strEmailAddress
        objForm.strSecretKey = strSecretKey
        objForm.ShowDialog()
    End Function

    Public Function ShowRegisterDlg(ByVal strActivationKey As String, ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, Optional ByVal boolEncryption As Boolean = True)
        Dim objForm As frmRegister
        objForm = New frmRegister
        objForm.ShowDialog()
    End Function

    ''' <summary>
    ''' Passes the product, server and port to the form's ActInterfaceFull, with strUniqueID stored
    ''' as its strSecretKey, then shows the form modally.
    ''' </summary>
    Public Function ShowActivationDlg(ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, ByVal strUniqueID As String)
        If VerifyPassword() = True Then
            Dim Form As New frmActivate
            Form.ActInterfaceFull.strProductID = strProductID
            Form.ActInterfaceFull.strSecretKey = strUniqueID
            Form.ActInterfaceFull.strServer = strServer
            Form.ActInterfaceFull.intPort = intPort
            Form.ShowDialog()
        End If
    End Function

    ''' <summary>
    ''' Carries out the same connect, negotiate and product steps as Activate, but sends a single
    ''' STAS or STAI message and has no user interface. A "+OK" reply returns the server text with
    ''' message number 0. A "-ERR Deactivated." reply returns False with message number 16. Any
    ''' other reply or a failed send gives message number 17 or 18.
    ''' </summary>
    Public Function ActiveKey(ByVal strActivationKey As String, ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, ByVal strUniqueID As String, Optional ByRef strMessage As String = "", Optional ByRef intMessageNum As Integer = 0) As Boolean
        If VerifyPassword() = True Then
            Dim Network As New Communication
            Network.strClassPassword = "--GALROZA--"
            Dim Registry As New Priritia.IO.Registry.LocalMachine
            Registry.strPassword = "--ARX--"
            Dim Encrypt As New Strings.Encryption
            Encrypt.strClassPassword = "--GALROZA--"
            Encrypt.strEncryptionPassPhrase = "<encryption-passphrase>"
            Dim boolEncryption As Boolean
            Dim intSecurityLevel As Integer
            Dim strSecretKey, strServerMessage, strServerMessage2, strClientMessage, strSequence, strHWID As String
            strServerMessage2 = ""
            strServerMessage = ""
            Dim TcpClient As New System.Net.Sockets.TcpClient()
            If Connect(strProductID, strServer, intPort, TcpClient, Network, strMessage, intMessageNum) = False Then
                Return True
            End If
            If NegotiateSecurity(TcpClient, Network, intSecurityLevel, strSecretKey, strUniqueID, strMessage, intMessageNum) = False Then
                Return True
            End If
            ' With security level 0, message 40 is recorded but the exchange continues
            ' unencrypted.
            If intSecurityLevel = 0 Then 'not secure
                boolEncryption = False
                strMessage = "Action failed because: secure communications are unavailable."
                intMessageNum = 40
            Else
                boolEncryption = True
                ' From here on, payloads are encrypted with the session secret agreed in
                ' NegotiateSecurity instead of the fixed passphrase.
                Encrypt.strEncryptionPassPhrase = strSecretKey
            End If
            If SendProductID(strProductID, TcpClient, Network, boolEncryption, strSecretKey, strMessage, intMessageNum, False) = False Then
                Return True
            End If


            strHWID = CreateHWID()
            ' Appends the key length as a two-character field: a 9-character key gives "09" and a
            ' 25-character key gives "25". Keys of 100 characters or more give three digits.
            strSequence = Trim(Str(Len(strActivationKey)))
            If Len(strSequence) = 1 Then
                strSequence = "0" & strSequence
            End If
            Dim boolDone As Boolean = False
            If boolEncryption = True Then 'secure
                strClientMessage = Encrypt.Encrypt(strActivationKey & strHWID & strSequence)
                ' The encrypted text is encoded with ASCIIKey2Chr before sending; replies are
                ' decoded with ChrKey2ASCII in Activate.
                strClientMessage = Network.ASCIIKey2Chr(strClientMessage)
                boolDone = Network.SendData(TcpClient, "STAS " & strClientMessage & vbCrLf)
            Else 'not secure
                strClientMessage = Network.ASCIIKey2Chr(strActivationKey & strHWID & strSequence)
                boolDone = Network.SendData(TcpClient, "STAI " & strClientMessage & vbCrLf)
            End If
            If boolDone = True Then
                Network.GetData(TcpClient, strServerMessage)
                If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                    ' Mid from position 5 drops the four-character "+OK " prefix and keeps the
                    ' rest of the server text.
                    strMessage = Mid(strServerMessage, 5)
                    intMessageNum = 0
                    Return True
                Else
                    ' The check is case-insensitive and matches the marker anywhere in the reply.
                    If InStr(strServerMessage, "-ERR Deactivated.", CompareMethod.Text) > 0 Then
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                        intMessageNum = 16
                        Return False
                    Else
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                        intMessageNum = 17
                        Return True
                    End If
                End If
            Else
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed to communicate with the activation server, please try again later"
                intMessageNum = 18
                Return True
            End If

        End If
    End Function
    ''' <summary>
    ''' Main activation sequence: Connect, then NegotiateSecurity, then SendProductID, then an ACTS
    ''' (encrypted) or ACTI (plain) message carrying the key, the HWID and a two-digit length field.
    ''' Success requires the server to echo this machine's HWID; the HWID is then saved to both the
    ''' registry and product.act. boolUserInterface only chooses between message boxes and silent
    ''' output through strMessage and intMessageNum.
    ''' </summary>
    Public Function Activate(ByVal strActivationKey As String, ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, ByVal strUniqueID As String, Optional ByRef strMessage As String = "", Optional ByRef intMessageNum As Integer = 0, Optional ByVal boolUserInterface As Boolean = True) As Boolean
        If VerifyPassword() = True Then
            Dim Network As New Communication
            Network.strClassPassword = "--GALROZA--"
            Dim Registry As New Priritia.IO.Registry.LocalMachine
            Registry.strPassword = "--ARX--"
            Dim Encrypt As New Strings.Encryption
            Encrypt.strClassPassword = "--GALROZA--"
            Encrypt.strEncryptionPassPhrase = "<encryption-passphrase>"
            Dim boolEncryption As Boolean
            Dim intSecurityLevel As Integer
            Dim strSecretKey, strServerMessage, strServerMessage2, strClientMessage, strSequence, strHWID As String
            strServerMessage2 = ""
            strServerMessage = ""
            Dim TcpClient As New System.Net.Sockets.TcpClient()
            If Connect(strProductID, strServer, intPort, TcpClient, Network, strMessage, intMessageNum) = False Then
                Return False
            End If
            If NegotiateSecurity(TcpClient, Network, intSecurityLevel, strSecretKey, strUniqueID, strMessage, intMessageNum) = False Then
                Return False
            End If
            ' A security level of 0 means no session key was agreed, so the payload will travel
            ' unencrypted.
            If intSecurityLevel = 0 Then 'not secure
                boolEncryption = False
                If boolUserInterface = True Then
                    ' Only a Yes answer continues; No or Cancel returns False without setting a
                    ' message.
                    If MsgBox("Secure communications are unavailable, do you still want to attempt to activate", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, "Activation") = MsgBoxResult.Yes Then
                    Else
                        Return False
                    End If
                Else
                    strMessage = "Activation failed because: secure communications are unavailable."
                    intMessageNum = 40
                End If
            Else
                ' The session secret replaces the fixed passphrase for this exchange.
                boolEncryption = True
                Encrypt.strEncryptionPassPhrase = strSecretKey
            End If

            If SendProductID(strProductID, TcpClient, Network, boolEncryption, strSecretKey, strMessage, intMessageNum, False) = False Then
                Return False
            End If

            strHWID = CreateHWID()
            ' Same length field as in ActiveKey: a 9-character key gives "09".
            strSequence = Trim(Str(Len(strActivationKey)))
            If Len(strSequence) = 1 Then
                strSequence = "0" & strSequence
            End If
            Dim boolDone As Boolean = False
            If boolEncryption = True Then 'secure
                strClientMessage = Encrypt.Encrypt(strActivationKey & strHWID & strSequence)
                strClientMessage = Network.ASCIIKey2Chr(strClientMessage)
                boolDone = Network.SendData(TcpClient, "ACTS " & strClientMessage & vbCrLf)
            Else 'not secure
                strClientMessage = Network.ASCIIKey2Chr(strActivationKey & strHWID & strSequence)
                boolDone = Network.SendData(TcpClient, "ACTI " & strClientMessage & vbCrLf)
            End If

            If boolDone = True Then
                Network.GetData(TcpClient, strServerMessage)
                If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                    ' Drops the four-character "+OK " prefix and the last two characters. For
                    ' example, "+OK abc" followed by CR LF has length 9, so Mid takes 3 characters
                    ' from position 5 and yields "abc".
                    strServerMessage = Trim(Mid(strServerMessage, 5, Len(strServerMessage) - CInt(6)))
                    ' Reverses the ASCIIKey2Chr encoding the server applied; decryption then
                    ' follows only when a session key is in use.
                    strServerMessage = Network.ChrKey2ASCII(strServerMessage)
                    If boolEncryption = True Then
                        strServerMessage = Encrypt.Decrypt(strServerMessage)
                    End If
                    ' The server must return exactly the HWID that was sent. The extra non-empty
                    ' test keeps an empty echo from matching an empty HWID.
                    If (strServerMessage = strHWID) And (strServerMessage <> "") Then
                        Network.ClientDisconnect(TcpClient)
                        ' The connection is closed before saving. The results of both saves are
                        ' ignored, so activation reports success even if a write fails.
                        SaveHWID(strProductID, Encrypt.strEncryptionPassPhrase)
                        SaveHWIDFile(strProductID, Encrypt.strEncryptionPassPhrase)
                        If boolUserInterface = True Then
                            intMessageNum = 0
                            strMessage = "Activation was Successful!"
                            MsgBox("Activation was Successful!", MsgBoxStyle.Information, "Activation")
                        Else
                            strMessage = "Activation was Successful!"
                            intMessageNum = 0
                        End If
                        Return True
                    Else
                        Network.ClientDisconnect(TcpClient)
                        If boolUserInterface = True Then
                            strMessage = "Activation failed because:  response from the activation server was incorrect"
                            intMessageNum = 1
                            MsgBox("Activation failed because:  response from the activation server was incorrect", MsgBoxStyle.OkOnly, "Activation")
                        Else
                            strMessage = "Activation failed because:  response from the activation server was incorrect"
                            intMessageNum = 1
                        End If
                        Return False
                    End If
                ElseIf strServerMessage2 = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    If boolUserInterface = True Then
                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                        intMessageNum = 4
                        MsgBox("Activation failed because: " & Mid(strServerMessage, 5), MsgBoxStyle.Exclamation, "Activation")
                    Else
                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                        intMessageNum = 4
                    End If
                    Return False
                Else
                    Network.ClientDisconnect(TcpClient)
                    If boolUserInterface = True Then
                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                        intMessageNum = 2
                        MsgBox("Activation failed to communicate with the activation server, please try again later", MsgBoxStyle.Exclamation, "Activation")
                    Else
                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                        intMessageNum = 2
                    End If
                    Return False
                End If
            Else
                Network.ClientDisconnect(TcpClient)
                If boolUserInterface = True Then
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    intMessageNum = 3
                    MsgBox("Activation failed to communicate with the activation server, please try again later", MsgBoxStyle.Exclamation, "Activation")
                End If
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the TCP connection with 30-second send and receive timeouts, given in milliseconds,
    ''' and expects a "+OK" greeting. It returns True only after that greeting. Otherwise it
    ''' disconnects and sets message 10 for a server "-ERR", 11 for any other reply and 12 when the
    ''' connection cannot be made.
    ''' </summary>
    Private Function Connect(ByVal strProductID As String, ByVal strServer As String, ByVal intPort As Integer, ByRef TcpClient As System.Net.Sockets.TcpClient, ByVal Network As Communication, Optional ByRef strMessage As String = "", Optional ByRef intMessageNum As Integer = -1) As Boolean
        Dim strServerMessage, strServerMessage2 As String
        TcpClient.ReceiveTimeout = 30000
        TcpClient.SendTimeout = 30000
        If Network.ClientConnect(TcpClient, strServer, intPort) = True Then
            Network.GetData(TcpClient, strServerMessage)
            ' A "+OK" greeting falls through to Return True; any other reply is sorted into a
            ' "-ERR" refusal or a garbled answer.
            If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
            ElseIf strServerMessage2 = "-ERR" Then
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                intMessageNum = 10
                Return False
            Else
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed to communicate with the activation server, please try again later"
                intMessageNum = 11
                Return False
            End If
        Else
            Network.ClientDisconnect(TcpClient)
            strMessage = "Activation site is unavailable, please verify your have access to the Internet."
            intMessageNum = 12
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Security handshake with four steps in order: EHLO, PUBK, SSSK and PASS. Each step runs only
    ''' if the previous one succeeded. The EHLO reply supplies the security level, the minimum
    ''' client version and a notice flag. PUBK supplies a public key. SSSK sends a random session
    ''' secret, which is returned through strSecretKey. PASS sends strUniqueID. The function returns
    ''' True only when PASS is acknowledged, which can happen only when the security level is above
    ''' 0.
    ''' </summary>
    Private Function NegotiateSecurity(ByRef TcpClient As System.Net.Sockets.TcpClient, ByVal Network As Communication, ByRef intSecurityLevel As Integer, ByRef strSecretKey As String, ByVal strUniqueID As String, Optional ByRef strMessage As String = "", Optional ByRef intMessageNum As Integer = -1) As Boolean
        Dim boolServerVersions, boolServerPublicKey, boolSecretKey, boolVerified As Boolean
        Dim strServerMessage, strServerMessage2, strUserKey As String
        boolServerVersions = False
        boolServerPublicKey = False
        boolSecretKey = False
        If Network.SendData(TcpClient, "EHLO", True, strServerMessage) = True Then
            Network.GetData(TcpClient, strServerMessage)
            If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
            Else
                If strServerMessage2 = "-ERR" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                    intMessageNum = 30
                    Return False
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed to communicate with the activation server, please try again later"
                    intMessageNum = 31
                    Return False
                End If
            End If
            ' The reply body after "+OK " and before the last two characters is split on commas.
            ' For example, "+OK 1,2.0.0,0" gives level "1", minimum version "2.0.0" and flag "0".
            Dim arrVersion() As String = Trim(Mid(strServerMessage, 5, Len(strServerMessage) - CInt(6))).Split(","c)
            If arrVersion Is Nothing Then
                intSecurityLevel = 0
                boolServerVersions = True
            Else
                ' Values other than "0" or "1" leave intSecurityLevel as the caller passed it.
                Select Case arrVersion(0)
                    Case "0"
                        intSecurityLevel = 0
                    Case "1"
                        intSecurityLevel = 1
                    Case Else
                End Select
                Dim boolVersionOk As Boolean = False
                ' Compares the major, minor and build parts in turn, as strings. Any failure, such
                ' as a version with too few parts, is caught and leaves boolVersionOk False.
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString.Split("."c)(0) >= arrVersion(1).Split("."c)(0) Then
                        If System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString.Split("."c)(1) >= arrVersion(1).Split("."c)(1) Then
                            If System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString.Split("."c)(2) >= arrVersion(1).Split("."c)(2) Then
                                boolVersionOk = True
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
                boolServerVersions = True
                ' An incompatible version sets message 38 and clears boolServerVersions, so the
                ' PUBK, SSSK and PASS steps are skipped and the result is False.
                If boolVersionOk = False Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "This activation client is no longer compatible. Your client version is " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString & ".  You must have version " & arrVersion(1) & " or higher to continue. Please update your software package."
                    intMessageNum = 38
                    boolServerVersions = False
                Else
                    boolServerVersions = True
                End If
                ' When the third field is "1", an information box is shown; this happens even when
                ' the caller is running without a user interface.
                If arrVersion(2) = "1" Then
                    MsgBox("This software is being activated by an trial version of the GALROZA Activation Server, for more details on this software refer to http://www.vendor.example", MsgBoxStyle.Information, "Activation")
                End If

            End If
        End If

        ' The public key is requested only after a version check that passed and only with a
        ' security level above 0.
        If (boolServerVersions = True) And (intSecurityLevel > 0) Then
            If Network.SendData(TcpClient, "PUBK", True, strServerMessage) = True Then
                Network.GetData(TcpClient, strServerMessage)
                If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                    ' Same trimming as the EHLO reply: the four-character prefix and the last two
                    ' characters are removed before decoding.
                    strUserKey = Trim(Mid(strServerMessage, 5, Len(strServerMessage) - CInt(6)))
                    strUserKey = Network.ChrKey2ASCII(strUserKey)
                    boolServerPublicKey = True
                Else
                    If strServerMessage2 = "-ERR" Then
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                        intMessageNum = 32
                    Else
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                        intMessageNum = 33
                    End If
                End If
            End If
        End If

        If (boolServerPublicKey = True) And (intSecurityLevel > 0) Then
            Dim Encrypt As New EncryptionRSA
            Encrypt.strClassPassword = "--GALROZA--"
            ' SetPublicKey must accept the key sent by the server; otherwise message 36 is set and
            ' the level is reset to 0.
            If Encrypt.SetPublicKey(strUserKey) = True Then
                ' Eight bytes from RNGCryptoServiceProvider form a UInt64, which is reduced modulo
                ' 10^15 and then increased by 1. For example, 1234567890123456789 becomes
                ' 567890123456789 + 1 = 567890123456790, so the secret is a decimal string from 1
                ' to 10^15.
                Dim arrRandom(7) As Byte
                Using objRandom As New System.Security.Cryptography.RNGCryptoServiceProvider
                    objRandom.GetBytes(arrRandom)
                End Using
                Dim strPass As String = ((BitConverter.ToUInt64(arrRandom, 0) Mod 1000000000000000UL) + 1UL).ToString()
                ' This value becomes the session passphrase that ActiveKey and Activate use for
                ' Strings.Encryption.
                strSecretKey = strPass
                ' SSSK is sent only when the RSA encryption call reports success; otherwise
                ' message 37 is set.
                If Encrypt.Encrypt(strPass) Then
                    If Network.SendData(TcpClient, "SSSK " & Network.ASCIIKey2Chr(strPass), True, strServerMessage) = True Then
                        Network.GetData(TcpClient, strServerMessage)
                        If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                            boolSecretKey = True
                        Else
                            If strServerMessage2 = "-ERR" Then
                                Network.ClientDisconnect(TcpClient)
                                strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                                intMessageNum = 34
                                ' When the secret is refused, the key and level are cleared so
                                ' that the PASS step below is skipped.
                                strSecretKey = ""
                                intSecurityLevel = 0
                            Else
                                Network.ClientDisconnect(TcpClient)
                                strMessage = "Activation failed to communicate with the activation server, please try again later"
                                intMessageNum = 35
                                strSecretKey = ""
                                intSecurityLevel = 0
                            End If
                        End If
                    End If
                Else
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because the security negotiation failed"
                    intMessageNum = 37
                    strSecretKey = ""
                    intSecurityLevel = 0

                End If


            Else
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed because the public security key is invalid"
                intMessageNum = 36
                strSecretKey = ""
                intSecurityLevel = 0
            End If
        End If

        ' Final step, reached only with an accepted secret and a level above 0. A unique ID of
        ' Nothing or "" is rejected with messages 43 and 44; in those two cases the level is not
        ' reset, but boolVerified stays False.
        If boolSecretKey = True And intSecurityLevel > 0 Then
            If strUniqueID Is Nothing Then
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed because the server unique identifier is null"
                intMessageNum = 43
                strSecretKey = ""
            Else
                If strUniqueID = "" Then
                    Network.ClientDisconnect(TcpClient)
                    strMessage = "Activation failed because the server unique identifier is null"
                    intMessageNum = 44
                    strSecretKey = ""
                Else

                    Dim Encrypt As New EncryptionRSA
                    Encrypt.strClassPassword = "--GALROZA--"
                    ' The RSA object is created again with the same public key for this step.
                    If Encrypt.SetPublicKey(strUserKey) = True Then
                        If Encrypt.Encrypt(strUniqueID) Then
                            If Network.SendData(TcpClient, "PASS " & Network.ASCIIKey2Chr(strUniqueID), True, strServerMessage) = True Then
                                Network.GetData(TcpClient, strServerMessage)
                                If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                                    boolSecretKey = True
                                    boolVerified = True
                                Else
                                    If strServerMessage2 = "-ERR" Then
                                        Network.ClientDisconnect(TcpClient)
                                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                                        intMessageNum = 39
                                        strSecretKey = ""
                                        intSecurityLevel = 0
                                    Else
                                        Network.ClientDisconnect(TcpClient)
                                        strMessage = "Activation failed to communicate with the activation server, please try again later"
                                        intMessageNum = 40
                                        strSecretKey = ""
                                        intSecurityLevel = 0
                                    End If
                                End If
                            End If
                        Else
                            Network.ClientDisconnect(TcpClient)
                            strMessage = "Activation failed because the security negotiation failed"
                            intMessageNum = 41
                            strSecretKey = ""
                            intSecurityLevel = 0
                        End If
                    Else
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed because the server unique identifier is invalid"
                        intMessageNum = 42
                        strSecretKey = ""
                        intSecurityLevel = 0
                    End If
                End If
            End If
        End If

        ' True only when the PASS step received "+OK"; every other path, including a level 0
        ' server, returns False.
        Return boolVerified

    End Function

    Private Function SendProductID(ByVal strProductID As String, ByRef TcpClient As System.Net.Sockets.TcpClient, ByVal Network As Communication, ByVal boolEncryption As Boolean, ByVal strSecretKey As String, Optional ByRef strMessage As String = "", Optional ByRef intMessageNum As Integer = -1, Optional ByVal boolInside As Boolean = False) As Boolean
        If VerifyPassword() = True Then
            Dim boolSuccess As Boolean = False
            Dim Encrypt As New Strings.Encryption
            Encrypt.strClassPassword = "--GALROZA--"
            ' The session secret is used as the passphrase here; when boolEncryption is False it
            ' is never used, so an empty secret does no harm on that path.
            Encrypt.strEncryptionPassPhrase = strSecretKey
            Dim strServerMessage, strServerMessage2, strClientMessage As String
            strServerMessage = ""
            strServerMessage2 = ""
            If boolInside = False Then
                If boolEncryption = True Then
                    boolSuccess = Network.SendData(TcpClient, "PRDS " & Network.ASCIIKey2Chr(Encrypt.Encrypt(strProductID)) & vbCrLf)
                Else
                    boolSuccess = Network.SendData(TcpClient, "PRDI " & Network.ASCIIKey2Chr(strProductID) & vbCrLf)
                End If
            Else
                If boolEncryption = True Then
                    boolSuccess = Network.SendData(TcpClient, "SPID " & Network.ASCIIKey2Chr(Encrypt.Encrypt(strProductID)) & vbCrLf)
                Else
                    boolSuccess = Network.SendData(TcpClient, "IPID " & Network.ASCIIKey2Chr(strProductID) & vbCrLf)
                End If
            End If


            If boolSuccess = True Then
                Network.GetData(TcpClient, strServerMessage)
                If Network.isCode("+OK", strServerMessage, strServerMessage2) Then
                    Return True
                Else
                    If strServerMessage2 = "-ERR" Then
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed because: " & Mid(strServerMessage, 5)
                        intMessageNum = 13
                        Return False
                    Else
                        Network.ClientDisconnect(TcpClient)
                        strMessage = "Activation failed to communicate with the activation server"
                        intMessageNum = 14
                        Return False
                    End If
                End If
            Else
                Network.ClientDisconnect(TcpClient)
                strMessage = "Activation failed to communicate with the activation server, please try again later"
                intMessageNum = 15
                Return False
            End If
        End If
    End Function
#End Region


End Class
End Namespace
