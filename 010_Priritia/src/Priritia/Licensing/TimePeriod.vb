Imports System.Globalization
Namespace Priritia.Licensing
Public Class TimePeriod


    'Time Modules

    Public strPassword As String
    Dim strRealPassword As String = "--ARX--"

    Public Sub New()
        System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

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


    Public Function VerifyTimePeriod(ByVal dblDateofBuildOA As Double, ByVal dblDateExpiresOA As Double, Optional ByRef dblTimeLeft As Double = 0) As Boolean

        'Verifies timeframe for a software package
        If VerifyPassword() Then : Else : Exit Function : End If

        Try

            ' - Checks if the date submitted is a later date than current (Verifies the date is VALID)
            If Today.ToOADate < dblDateofBuildOA Then
                MsgBox("Your date is incorrect, please verify your date and restart the console.", 48, "Licensing")
                Return False
            End If

            ' - Checks if the days left in your trial license has expired, if it has returns the program as expired
            If Today.ToOADate > dblDateExpiresOA Then
                Return False
            End If

            'Set the time left
            Dim dblTempTestTime As Double = dblDateExpiresOA - Date.Today.ToOADate
            dblTimeLeft = dblTempTestTime

            Return True


        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Function IsValid(ByVal dblTrialPeriod As Double, ByVal dblBuildDate As Double, ByVal dblStartDate As Double, Optional ByRef dblDaysLeft As Double = 0, Optional ByRef boolExpired As Boolean = False, Optional ByRef strInfo As String = "") As Boolean


        'If verified then can go on, if not, we return false

        If VerifyPassword() Then : Else : Exit Function : End If

        'Already marked as expired
        If boolExpired = True Then
            strInfo = "This product has expired.  For more information go to http://www.vendor.example/us/software/connector/license.htm"
            Return False
        End If

        If Not VerifyTimePeriod(dblBuildDate, dblStartDate + dblTrialPeriod, dblDaysLeft) Then
            strInfo = "This product has expired.  For more information go to http://www.vendor.example/us/software/connector/license.htm"
            boolExpired = True

        Else

            If dblDaysLeft > 30 Then
                strInfo = "Your date is incorrect, please verify your date and restart the software."
                Return False
            End If

            strInfo = "You have " & Trim(Str(dblDaysLeft)) & " days to evaluate this product."
            Return True

        End If

    End Function


End Class
End Namespace
