' Wraps one call to the eSellerate purchase control, reducing its integer return code to a Boolean
' and showing message boxes when the purchase engine is missing.
Imports System

Namespace Priritia.Components
Public Class Esellerate
    Inherits Object

    Public Function PurchaseSoftware(ByVal strAppGeneratedProdID As Object, ByVal strPubID As String, ByVal strEsellerID As String, ByVal strErrorURL As String, Optional ByVal strCouponID As String = "", Optional ByVal strPreviewID As String = "") As Boolean
        Dim eSellerControl As ESELLERATECONTROL350Lib.eSellerClass
        Dim blnSuccess As Boolean
        Dim intReturn As Integer = -1

        blnSuccess = False

        eSellerControl = New ESELLERATECONTROL350Lib.eSellerClass

        ' The product ID arrives as Object and is converted with CStr; the coupon and preview IDs
        ' default to empty strings.
        intReturn = eSellerControl.Purchase(strPubID, strEsellerID, strPreviewID, "http://www.fabrikam.example/", "", "", 0, "", "", strCouponID, "", CStr(strAppGeneratedProdID))


        ' Only a return of 0 gives True; -3, -1 and any unlisted code return False silently, and
        ' -2 also shows two dialogs.
        Select Case intReturn
            Case -3
            Case -2
                MsgBox("The eSellerate Purchase engine was not found!!", MsgBoxStyle.Critical, "Purchase")
                MsgBox("If this program pursists, please contact Fabrikam Software via email at support@fabrikam.example along with your registration information and the problem experienced.  We will respond as soon as possible.", MsgBoxStyle.Information, "Activation")
            Case -1
            Case 0
                blnSuccess = True
        End Select

        eSellerControl = Nothing
        PurchaseSoftware = blnSuccess
    End Function

End Class
End Namespace
