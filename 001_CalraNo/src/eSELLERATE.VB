Option Strict Off
Option Explicit On


Module Esellerate
    Public Function PurchaseSoftware(ByRef strAppGeneratedProdID As Object, ByRef intVersiontoBuy As Short) As Boolean
        Dim strDownloadedPath As String
        Dim esPagrchaser As ESELLERATECONTROL350Lib.eSellerClass
        Dim blnReturn As Boolean

        Dim intError As Integer

        intError = -1

        blnReturn = False

        esPagrchaser = New ESELLERATECONTROL350Lib.eSellerClass

        If intVersiontoBuy = 1 Then 'purchase Std version
        Else 'pruchase pro version
            intError = esPagrchaser.Purchase("YOUR_VENDOR_ID", "YOUR_PRODUCT_ID", "", "http://www.example-software.example/", "", "", 0, "", "", strDownloadedPath, "", strAppGeneratedProdID)
        End If

        Select Case intError
            Case -3 'registration restricted to 1 per day
            Case -2 'Purchase Engine Not Found
                MsgBox("The eSellerate Purchase engine was not found!!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Purchase")
                MsgBox("If this program pursists, please contact Example Software & Associates via email at register@example-software.example along with your registration information and the problem experienced.  We will respond as soon as possible.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Activation")
            Case -1 'Purchase Failed
            Case 0 'purchase OK
                blnReturn = True
        End Select

        esPagrchaser = Nothing

        PurchaseSoftware = blnReturn

    End Function

End Module
