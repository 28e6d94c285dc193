Imports Priritia.Licensing
Imports Priritia.Activation.Client
'License functions for retrieving license status and information
Module LicenseMod
    ''' <summary>Verify if the given activation key is valid 
    ''' and how long the user has left to evaluate the product</summary>
    Function VerifyEvaluation(Optional ByRef boolActivated As Boolean = False) As String
        Dim myChkBitKey As ChkBitKey = New ChkBitKey
        myChkBitKey.strPassword = "--ARX--"
        Dim dtimedate As TimePeriod = New TimePeriod
        dtimedate.strPassword = "--ARX--"
        'Check to see if the first key is valid
        If Trim(FileMain.Licensing.LicenseKey).Length <> 25 Then
            FileMain.Licensing.LicenseKey = ""
            '                   -CC-
            'Check if the product is expired and it was once enabled
            If Val(FileMain.Licensing.ExpiredProduct) = 1 Then
                Return "Product Has Expired"
            End If
            '                   -CC-
            Dim doubTimeUsed As Double
            Dim vntBoolFirstRun As Object
            Dim strValue As String
            doubTimeUsed = 0
            vntBoolFirstRun = False
            If dtimedate.IsValid(30, DateofBuild, FileMain.Variables.DateofTrialStart, doubTimeUsed, vntBoolFirstRun, strValue) = False Then
                boolActivated = False
                'system modification, save the changes
                VerifyEvaluation = "Product Has Expired" : FileMain.Licensing.ExpiredProduct = "1"  'force the trial to end and notify the user
                Dim strError As String = ""
                If FileMain.Write(AppPath, strError, -1) = False Then MsgBox("Unable to access data files, the error is below:" + vbCrLf + vbCrLf + strError, 16, "File Access") : End
            Else
                boolActivated = False
                If doubTimeUsed > 30 Then
                    Return "This product has expired or your date is incorrect."
                ElseIf doubTimeUsed = 0 Then
                    Return "This product has expired."
                Else
                    Return Trim(Str(doubTimeUsed)) + " Days left to evaluate this product."
                End If
            End If
        Else
            'check to see if the product is activated properly
            'activation file checking subroutine
            Dim myActTools As New Tools
            Dim strAppName As String = "Pop_Connector_V4"
            myActTools.strPassword = "--GALROZA--"
            If myActTools.SameHardwareFile(strAppName, "") = False Then
                VerifyEvaluation = "Reactivation Required"
                MsgBox("Hardware changes detected, you will need to reactivate this software.", 48, "Activation")
            Else 'passes both criteria
                boolActivated = True
                Return "Activated"
            End If
        End If
    End Function
   


End Module
