Imports Priritia.IO.Network


''' <summary>
''' Client side of a line-based update protocol: GetUpdates asks the server which of a product's
''' files are out of date, and DoUpdates downloads each file named in that list into the application
''' folder.
''' </summary>
Public Class galrozaUpdate
    ''' <summary>
    ''' Returns True with strUpdateList filled with file names the server says need updating. If the
    ''' server can't be reached it still returns True, and the list is left as it was passed in.
    ''' Returns False if the greeting, HELO, PROD or LIST exchange fails.
    ''' </summary>
    Public Function GetUpdates(ByVal strServer As String, ByVal intPort As Integer, ByVal strProductID As String, ByVal strAppLocation As String, ByRef strUpdateList() As String) As Boolean
        Dim objCom As New Communication

        objCom.strClassPassword = "--GALROZA--" ' Pre-Installation Password
        Dim objTcpClient As New Net.Sockets.TcpClient
        ' Both timeouts are 15000 ms, so a silent server makes each send or receive give up after
        ' 15 seconds.
        objTcpClient.SendTimeout = 15000
        objTcpClient.ReceiveTimeout = 15000

        Dim strData As String
        Dim strData2 As String
        Dim RetVal As Boolean

        ' Are we able to connect to the server?
        If objCom.ClientConnect(objTcpClient, strServer, intPort) Then
            ' On connect, the update server will send us it's welcome response.
            If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Exit Function ' abort here if there's a connection error


            ' Exit Function returns the Boolean default, False, so a missing welcome counts as
            ' failure, just as the later Return False lines do.
            If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Exit Function


            ' Introduce ourselves to the server.
            If objCom.SendData(objTcpClient, "HELO") Then
                If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
            Else
                Call objCom.ClientDisconnect(objTcpClient)
                Return False
            End If

            ' PROD tells the server which product the LIST, ITEM and VERC commands that follow
            ' refer to, so it must come before them.
            If objCom.SendData(objTcpClient, "PROD " & strProductID) Then
                If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
            Else
                Call objCom.ClientDisconnect(objTcpClient)
                Return False
            End If
            ' Send the request to list available updates.
            If objCom.SendData(objTcpClient, "LIST") Then
                If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
            Else
                Call objCom.ClientDisconnect(objTcpClient)
                Return False
            End If
            Dim i As Integer
            Dim strResult As String
            Dim c As Integer
            c = 0
            ' c is the next free slot. It only advances when the server confirms an update, so
            ' names the server declines get overwritten and don't leave gaps.
            ReDim strUpdateList(0)

            ' The count follows the three-character status, so "+OK 5" gives "5". Val then yields
            ' 5 and ITEM is asked for 0 to 4. A non-numeric count gives 0, and the loop does not
            ' run.
            strResult = Mid(strData, 4).Trim
            RetVal = True

            ' Cycle through the available updates sent by the update server.
            For i = 0 To Val(strResult) - 1
                If objCom.SendData(objTcpClient, "ITEM " & Trim(Str(i))) Then
                    ' Each break out of the loop keeps RetVal True, so the caller gets success
                    ' with whatever list was built up to that point.
                    If Not objCom.GetData(objTcpClient, strData) Then RetVal = True : Exit For
                    If Not objCom.isCode("+OK", strData, strData2) Then RetVal = True : Exit For
                Else
                    RetVal = True
                    Exit For
                End If
                ' The reply text after the status is taken as a path relative to strAppLocation.
                strUpdateList(c) = Mid(strData, 4).Trim()

                ' Command the Update Server to give us data on this update.
                Dim strUpdateVersion As String
                Dim intPos As Integer
                Dim intDots As Integer

                Try
                    strUpdateVersion = FileVersionInfo.GetVersionInfo((strAppLocation & Trim(strUpdateList(c))).Replace("\", System.IO.Path.DirectorySeparatorChar)).FileVersion ' Mono reads a version by its own separator only
                Catch ex As Exception
                    strUpdateVersion = "0.0.0.0"
                End Try

                intPos = 0
                intDots = 0
                For intPos = 1 To Len(strUpdateVersion)
                    If (Mid(strUpdateVersion, intPos, 1) = ".") Then
                        intDots = 1 + intDots
                    End If
                Next intPos

                If (intDots <> 3) Then
                    strUpdateVersion = "0.0.0.0"
                End If

                If objCom.SendData(objTcpClient, "VERC " & strUpdateList(c) & " " & strUpdateVersion) Then
                    If Not objCom.GetData(objTcpClient, strData) Then RetVal = True : Exit For
                    ' "+NO" means the local copy is current. Its slot is blanked so the next ITEM
                    ' reuses it.
                    If objCom.isCode("+NO", strData, strData2) Then
                        ' We have the latest version of that update. Zero out that array member.
                        strUpdateList(c) = ""
                    ElseIf objCom.isCode("+OK", strData, strData2) Then
                        ' We have an update that needs to be done. Move the counter so that it will remain in the array.
                        c = c + 1
                        ' Growing the array by one leaves a fresh trailing slot holding Nothing.
                        ' For example, items A (+OK), B (+NO), C (+OK) give {A, C, Nothing}, and
                        ' DoUpdates skips the empty last element.
                        ReDim Preserve strUpdateList(c)
                    Else
                        RetVal = True
                        Exit For
                    End If
                Else
                    RetVal = True
                    Exit For
                End If
            Next
        Else
            RetVal = True ' If there's no connection available on the specified server, indicate success!
        End If

        ' Quit, kind sir!
        Call objCom.SendData(objTcpClient, "QUIT")
        ' QUIT and the disconnect also run on the no-connection path, where nothing was opened.
        Call objCom.ClientDisconnect(objTcpClient)
        Return RetVal

    End Function

    ''' <summary>
    ''' Expects strUpdateList as produced by GetUpdates, skipping empty entries. Each file goes
    ''' through VERC then DOWN, and is then written to strAppLocation plus its name. Any protocol
    ''' failure or unsafe name stops the whole run with False.
    ''' </summary>
    Public Function DoUpdates(ByVal strServer As String, ByVal intPort As Integer, ByVal strProductID As String, ByVal strAppLocation As String, ByVal strUpdateList() As String, Optional ByRef thisProgressbar As ProgressBar = Nothing) As Boolean
        Dim objCom As New Communication

        objCom.strClassPassword = "--GALROZA--" ' Pre-Installation Password

        Dim objTcpClient As New Net.Sockets.TcpClient
        objTcpClient.SendTimeout = 15000
        objTcpClient.ReceiveTimeout = 15000

        ' The bar only moves while Value is below Maximum - 5. Steps are at most 5, so the bar
        ' never goes past Maximum.
        If Not thisProgressbar Is Nothing AndAlso thisProgressbar.Value < thisProgressbar.Maximum - 5 Then thisProgressbar.Value += 3

        Dim strData As String
        Dim strData2 As String
        ' Are we able to connect to the server?
        If objCom.ClientConnect(objTcpClient, strServer, intPort) Then
            ' On connect, the update server will send us it's welcome response.
            If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Exit Function ' abort here if there's a connection error


            ' As in GetUpdates, Exit Function returns False.
            If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Exit Function


            ' Introduce ourselves to the server.
            If objCom.SendData(objTcpClient, "HELO") Then
                If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
            Else
                Call objCom.ClientDisconnect(objTcpClient)
                Return False
            End If
            If Not thisProgressbar Is Nothing AndAlso thisProgressbar.Value < thisProgressbar.Maximum - 5 Then thisProgressbar.Value += 3

            If objCom.SendData(objTcpClient, "PROD " & strProductID) Then
                If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
            Else
                Call objCom.ClientDisconnect(objTcpClient)
                Return False
            End If

            Dim c As Integer
            Dim i As Integer
            Dim strResult As String

            c = 0
            strResult = Mid(strData, 4).Trim

            ' Progress advances once per list entry, including empty ones, before the emptiness
            ' test.
            For i = 0 To CType(strUpdateList, System.Array).Length - 1
                If Not thisProgressbar Is Nothing AndAlso thisProgressbar.Value < thisProgressbar.Maximum - 5 Then thisProgressbar.Value += 5
                If Not strUpdateList(i) = "" Then
                    ' Names come from the server, so one that resolves outside strAppLocation
                    ' aborts the run before anything is requested or written.
                    If Not IsInsideFolder(strAppLocation, strUpdateList(i)) Then
                        Call objCom.ClientDisconnect(objTcpClient)
                        Return False
                    End If

                    Dim strUpdateVersion As String
                    strUpdateVersion = ""

                    strUpdateVersion = ""


                    Try
                        ' VERC is resent with the current local version right before DOWN,
                        ' presumably so the server knows which file DOWN refers to. Only "+OK"
                        ' lets the download go ahead here.
                        strUpdateVersion = FileVersionInfo.GetVersionInfo((strAppLocation & Trim(strUpdateList(i))).Replace("\", System.IO.Path.DirectorySeparatorChar)).FileVersion ' Mono reads a version by its own separator only
                    Catch ex As Exception
                        strUpdateVersion = "0.0.0.0"
                    End Try

                    ' Unlike GetUpdates, the dot count is not checked, and only an empty or
                    ' Nothing version is replaced.
                    If strUpdateVersion = "" Then strUpdateVersion = "0.0.0.0"

                    If objCom.SendData(objTcpClient, "VERC " & strUpdateList(i) & " " & strUpdateVersion) Then
                        If Not objCom.GetData(objTcpClient, strData) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                        If Not objCom.isCode("+OK", strData, strData2) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                    Else
                        Call objCom.ClientDisconnect(objTcpClient)
                        Return False
                    End If
                    If objCom.SendData(objTcpClient, "DOWN") Then
                        Dim strRequestLineNBR As String
                        ' Cleared so the terminator test below doesn't match text left over from
                        ' the VERC reply.
                        strData = ""
                        ' keep getting the data until the line just with a '.' at the end of a transmittion is recieved.
                        While InStr(strData, vbCrLf & "." & vbCrLf, CompareMethod.Text) < 1
                            ' The reply may arrive in several chunks. They are joined until a line
                            ' holding only "." ends the transfer.
                            If Not objCom.GetData(objTcpClient, strRequestLineNBR) Then Call objCom.ClientDisconnect(objTcpClient) : Return False
                            strData = strData & strRequestLineNBR

                        End While

                        If objCom.isCode("+OK", strData, strData2) Then
                            ' Read the Binary File
                            Dim coder As New XceedBinaryEncodingLib.XceedBinaryEncoding
                            Dim bytFile() As Byte
                            Dim i2 As Integer
                            coder.License("<XCEED_LICENSE_KEY>")
                            coder.EncodingFormat = New XceedBinaryEncodingLib.XceedBase64EncodingFormatClass
                            'This section reads the File from the connected computer and Process it.
                            i2 = 0
                            ReDim bytFile(0)
                            ' Drops the first line (the status line), so only the encoded body
                            ' remains.
                            strData = Mid(strData, InStr(strData, vbCrLf) + 2)
                            ' Removes the terminator so it isn't fed to the Base64 decoder.
                            strData = strData.Replace(vbCrLf & "." & vbCrLf, "")

                            ' CreateDirectory only makes strAppLocation itself. Subfolders in the
                            ' update name are left to the write below.
                            If Not System.IO.Directory.Exists(strAppLocation) Then System.IO.Directory.CreateDirectory(strAppLocation)
                            ReDim bytFile(i2)
                            ' The body is decoded from Base64 into the file's bytes, replacing the
                            ' placeholder array.
                            bytFile = coder.FromString(strData)
                            ' Writes the bytes to strAppLocation plus the update name, the same
                            ' path whose version was read earlier.
                            coder.WriteFile(bytFile, XceedBinaryEncodingLib.EXBFileProcessing.exbFlush, True, strAppLocation & strUpdateList(i), False)
                        Else
                            Call objCom.ClientDisconnect(objTcpClient)
                            Return False
                        End If
                    Else
                        Call objCom.ClientDisconnect(objTcpClient)
                        Return False
                    End If
                End If
            Next i
        Else
            Call objCom.ClientDisconnect(objTcpClient)
            Return False
        End If

        ' Quit, kind sir!
        Call objCom.SendData(objTcpClient, "QUIT")
        Call objCom.ClientDisconnect(objTcpClient)
        Return True
    End Function

    ''' <summary>
    ''' True only when strFolder &amp; strName resolves to a path strictly inside strFolder. Any
    ''' exception, such as invalid path characters, gives False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strFolder As String, ByVal strName As String) As Boolean
        Try
            ' Rooted names like "\x" or "C:\x" are rejected outright. The trimmed form is checked
            ' too, so leading spaces can't hide a root.
            If System.IO.Path.IsPathRooted(strName) OrElse System.IO.Path.IsPathRooted(strName.Trim()) Then Return False
            Dim strBase As String
            If strFolder = "" Then
                ' An empty folder means the current directory. A separator is added so the prefix
                ' test matches whole folder names.
                strBase = System.IO.Path.GetFullPath(".").TrimEnd("\"c, "/"c) & System.IO.Path.DirectorySeparatorChar
            Else
                strBase = System.IO.Path.GetFullPath(strFolder)
            End If
            Dim strTarget As String = System.IO.Path.GetFullPath(strFolder & strName)
            ' With base "C:\App\", "bin\a.dll" resolves to "C:\App\bin\a.dll" and passes.
            ' "..\a.dll" resolves to "C:\a.dll" and fails. A name resolving to the base itself
            ' fails the length test.
            Return strTarget.Length > strBase.Length AndAlso strTarget.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
