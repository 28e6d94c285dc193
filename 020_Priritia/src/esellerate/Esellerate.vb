' Runs a purchase through the COM purchase control and returns True only when it reports 0; other
' codes return False, and only -2 also tells the user.
Namespace esellerate
Public Class Esellerate

  Public Function PurchaseSoftware(ByVal strAppGeneratedProdID As String, ByVal strPubID As String, ByVal strEsellerID As String, ByVal strErrorURL As String, Optional ByVal strCouponID As String = "", Optional ByVal strPreviewID As String = "") As Boolean

    Dim MyeSell350 As ESELLERATECONTROL350Lib.eSellerClass
    Dim ret As Integer = -1
    Dim ValidKey As Boolean = False

    MyeSell350 = New ESELLERATECONTROL350Lib.eSellerClass

    ' Arguments are positional: coupon and preview IDs default to empty, and the app-generated
    ' product ID goes last.
    ret = MyeSell350.Purchase(strPubID, strEsellerID, strPreviewID, "http://www.priritia.example/", "", "", 0, "", "", strCouponID, "", strAppGeneratedProdID)

    ' Codes -1, -3 and any unlisted value fall through silently, leaving ValidKey False.
    Select Case ret
      Case 0     'No Error
        ValidKey = True

      Case -1    'Face value of the coupon transaction was less than the purchase amount
      Case -2    ' eSellerate Purchase Engine dll was not found!
        Dim answer
        MsgBox("The eSellerate Purchase engine was not found!!", 16, "Purchase")
        answer = MsgBox("If this program pursists, please contact Priritia & Associates via email at register@priritia.example along with your registration information and the problem experienced.  We will respond as soon as possible.", 64, "Activation")

      Case -3
    End Select

    ' The reference is dropped before returning.
    MyeSell350 = Nothing
    Return ValidKey

  End Function

End Class
End Namespace
