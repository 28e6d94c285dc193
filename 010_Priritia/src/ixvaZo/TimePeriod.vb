Namespace ixvaZo
Public Class TimePeriod
    Public strPassword As String
    Private strRealPassword As String = "<LIBRARY_PASSWORD>"

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, Reflection.Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
        End If
    End Function

    ''' <summary>
    ''' Dates are OLE Automation day numbers. Date.Today has no time part, so every comparison is
    ''' made in whole days.
    ''' </summary>
    Public Function VerifyTimePeriod(ByVal dblDateofBuildOA As Double, ByVal dblDateExpiresOA As Double, Optional ByRef dblTimeLeft As Double = 0) As Boolean
        If VerifyPassword() = False Then Exit Function

        Try
            If Date.Today.ToOADate < dblDateofBuildOA Then
                MsgBox("Your date is incorrect, please verify your date and restart the console.", MsgBoxStyle.Exclamation, "Licensing")
                Return False
            End If

            If Date.Today.ToOADate > dblDateExpiresOA Then
                Return False
            End If

            ' On success dblTimeLeft gets the days until expiry: an expiry of 45000 with today at
            ' 44990 gives 10. On the expiry day itself the result is still True, with 0 left.
            Dim dblDateDiffOA As Double = dblDateExpiresOA - Date.Today.ToOADate
            dblTimeLeft = dblDateDiffOA

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsValid(ByVal dblTrialPeriod As Double, ByVal dblBuildDate As Double, ByVal dblStartDate As Double, Optional ByRef dblDaysLeft As Double = 0, Optional ByRef boolExpired As Boolean = False, Optional ByRef strInfo As String = "") As Boolean
        If VerifyPassword() = False Then Exit Function
        Dim _dblDaysLeft As Double

        ' boolExpired is also read as input, so a caller that passes True gets False without any
        ' date check.
        If boolExpired = True Then
            strInfo = "This product has expired.  For more information go to http://www.licensing.example/software/connector/license.htm"
            Return False
        End If

        ' The expiry is dblStartDate plus dblTrialPeriod. On failure the function exits with its
        ' default False and leaves dblDaysLeft unchanged.
        If Me.VerifyTimePeriod(dblBuildDate, dblStartDate + dblTrialPeriod, _dblDaysLeft) = False Then
            strInfo = "This product has expired.  For more information go to http://www.licensing.example/software/connector/license.htm"
            boolExpired = True
            Exit Function
        End If

        dblDaysLeft = _dblDaysLeft

        ' More than 30 days remaining is taken as a wrong system clock rather than a valid trial.
        If dblDaysLeft > 30 Then
            strInfo = "Your date is incorrect, please verify your date and restart the software."
            Return False
        End If

        strInfo = "You have " & Trim(Str(dblDaysLeft)) & " days to evaluate this product."
        Return True
    End Function

    Public Sub New()
        ' Sets the culture of the calling thread, which lasts after the constructor returns and
        ' affects culture-sensitive conversions, such as CDbl, that later run on that thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US") ' for VB dates
    End Sub
End Class
End Namespace
