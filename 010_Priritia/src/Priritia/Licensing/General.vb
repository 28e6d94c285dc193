Imports System.IO
Imports System.Net
Namespace Priritia.Licensing
Public Class General
    'Basic Functions that allow the licensing dll to process.

    Public strPassword As String

    Private strRealPassword As String = "--ARX--"


    'Substructures
    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, System.Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
            VerifyPassword = False
            Exit Function
        End If
    End Function


    Public Function ASCIIKey2Chr(ByVal strLicenseKey As String) As String
        'Creates an ASCII compatible string
        If VerifyPassword() Then : Else : Exit Function : End If
        Dim strTempCounter As String
        For intCountA = 1 To Len(strLicenseKey)
            strTempCounter = strTempCounter & Trim(Str(Asc(Mid(strLicenseKey, intCountA, 1))))
        Next
        ASCIIKey2Chr = strTempCounter
    End Function

    Public Function ChrKey2ASCII(ByVal strASCIIKey As String) As String
        If VerifyPassword() Then : Else : Exit Function : End If
        Dim strTempCounter As String
        For intCountA = 1 To Len(strASCIIKey) Step 2

            'Get Two Number Sets
            strTempCounter = Mid(strASCIIKey, intCountA, 2)
            strTempCounter = Chr(Val(strTempCounter))
            ChrKey2ASCII = ChrKey2ASCII & Trim(strTempCounter)

        Next
    End Function

    Public Function VerifyCurrentDateOA(ByVal strURL As String, ByVal strFilename As String) As Double

        If VerifyPassword() Then : Else : Exit Function : End If
        Dim request As Net.WebClient = New Net.WebClient

        Dim temp As String = Environ("TEMP")

        'Clean out old date files
        Try

            If Not Trim(Dir(temp & strFilename)) = "" Then
                Kill(temp & strFilename)
            End If

        Catch ex As Exception

            Return 0

        End Try


        'Attempt to download the date file

        Try

            request.DownloadFile(strURL & strFilename, temp & strFilename)

        Catch ex As Exception

            If Not Trim(Dir(temp & strFilename)) = "" Then
                Kill(temp & strFilename)
            End If
            Return 0


        End Try


        'Open the downloaded date file for verification
        Try

            'Open the created file
            FileOpen(1, temp & strFilename, OpenMode.Input, OpenAccess.Read, OpenShare.LockRead)

            'Get the number
            Dim strTempDate As String = LineInput(1)
            FileClose(1)

            'Confirms that the stored value is what we want
            If Not Trim(strTempDate) = "" Then
                Dim dblDateOA As Double = strTempDate
                Return dblDateOA
            End If

        Catch ex As Exception
            Return 0
        End Try

    End Function

    Public Function CompareDates(ByVal date1 As DateTime, ByVal date2 As DateTime) As Integer
        'Returns the integer difference between the given dates

        If VerifyPassword() Then : Else : Exit Function : End If
        Dim intYrCtr As Integer

        'Same Date?
        If date2.CompareTo(date1) = 0 Then CompareDates = 0

        'Verify that the settings of the date added are correct
        If date2.CompareTo(date1) <> -1 Then
            Do While date1.AddDays(intYrCtr) <> date2
                If date1.AddDays(intYrCtr) = date2 Then Exit Do
                intYrCtr = intYrCtr + 1
            Loop
        Else
            'This works for the opposite case, as in the case of the day just passed.
            CompareDates = -1
            Exit Function
        End If

        If date1.CompareTo(date2) <> -1 Then
            Do While date2.AddDays(intYrCtr) <> date1
                If date2.AddDays(intYrCtr) = date1 Then Exit Do
                intYrCtr = intYrCtr + 1
            Loop
        Else
            'date1 before date2: the days counted above stand.
        End If


        CompareDates = intYrCtr

    End Function

End Class
End Namespace
