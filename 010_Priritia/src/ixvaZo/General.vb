Namespace ixvaZo
Public Class General
    Public strPassword As String
    Private strRealPassword As String = "<LIBRARY_PASSWORD>"

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            Return True
        Else
            ' Raising here means the False branch in each caller's check is never reached with a
            ' wrong password; the error propagates to the code that called the public method.
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
        End If
    End Function

    ''' <summary>
    ''' Joins the decimal character code of every character with no separator, so "AB" becomes
    ''' "6566". Codes of different lengths can't be told apart afterwards.
    ''' </summary>
    Public Function ASCIIKey2Chr(ByVal strLicenseKey As String) As String
        If VerifyPassword() = False Then Exit Function
        Dim strTemp As String

        Dim i As Integer
        For i = 1 To Len(strLicenseKey)
            strTemp = strTemp & Trim(Str(Asc(Mid(strLicenseKey, i, 1))))
        Next

        Return strTemp
    End Function

    ''' <summary>
    ''' Reverses ASCIIKey2Chr by reading fixed two-digit groups, so it round-trips only when every
    ''' code has exactly two digits, e.g. "6566" gives "AB". Trim removes a decoded space, code 32,
    ''' from the output.
    ''' </summary>
    Public Function ChrKey2ASCII(ByVal strASCIIKey As String) As String
        If VerifyPassword() = False Then Exit Function

        Dim strTemp As String
        Dim strKey As String
        Dim k As Integer
        For k = 1 To Len(strASCIIKey) Step 2
            strKey = Mid(strASCIIKey, k, 2)
            strKey = Chr(Val(strKey))
            strTemp = strTemp & Trim(strKey)
        Next

        Return strTemp
    End Function

    Public Function VerifyCurrentDateOA(ByVal strURL As String, ByVal strFilename As String) As Double
        If VerifyPassword() = False Then Exit Function

        Dim webVerDate As New System.Net.WebClient
        ' The TEMP path is joined to strFilename with no separator, and so is strURL, so
        ' strFilename must begin with its own separator.
        Dim tempDir As String = Environ("TEMP")
        Try
            ' Deletes any earlier copy first so that stale content from a previous run is never
            ' read after a failed download.
            If Trim(Dir(tempDir & strFilename)) <> "" Then Kill(tempDir & strFilename)
        Catch ex As Exception
            Return 0
        End Try

        Try
            webVerDate.DownloadFile(strURL & strFilename, tempDir & strFilename)
        Catch ex As Exception
            If Trim(Dir(tempDir & strFilename)) <> "" Then Kill(tempDir & strFilename)
            Return 0
        End Try

        Try
            ' Only the first line is read, and CDbl parses it as an OLE Automation date. Any
            ' failure returns 0, and a blank line also ends with the default 0. File number 1 is
            ' fixed, so it must not be open elsewhere.
            FileOpen(1, tempDir & strFilename, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Dim strRead As String = LineInput(1)
            FileClose(1)
            If Trim(strRead) <> "" Then
                Dim dblDate As Double = CDbl(strRead)
                Return dblDate
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function CompareDates(ByVal date1 As Date, ByVal date2 As Date) As Integer
        If VerifyPassword() = False Then Exit Function
        Dim intDays As Integer

        ' Both CompareTo and Date.Compare compare the full values, including the time of day.
        If date2.CompareTo(date1) = 0 Then CompareDates = 0
        If date2.CompareTo(date1) <> -1 Then
            Do Until Date.Compare(date1.AddDays(intDays), date2) = 0
                If Date.Compare(date1.AddDays(intDays), date2) = 0 Then
                    Exit Do
                Else
                    intDays += 1
                End If
            Loop
        Else
            CompareDates = -1
            Exit Function
        End If

        If date1.CompareTo(date2) <> -1 Then
            Do Until Date.Compare(date2.AddDays(intDays), date1) = 0
                If Date.Compare(date2.AddDays(intDays), date1) = 0 Then
                    Exit Do
                Else
                    intDays += 1
                End If
            Loop
        Else
            CompareDates = -1
            Exit Function
        End If

        CompareDates = intDays
    End Function
End Class
End Namespace
