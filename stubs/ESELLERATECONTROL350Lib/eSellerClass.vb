' Stand-in for the eSellerate purchase engine's eSellerClass (a billing service, not to be had
' here). No purchase is ever made: Purchase answers -1, the value 020's callers start from and
' treat as not bought (a payment short of the price). Only a test's own call may set Answer.
Public Class eSellerClass
    Public Shared Answer As Integer = -1

    Public Function Purchase(ByVal strPubID As String, ByVal strEsellerID As String, ByVal strPreviewID As String, ByVal strURL As String, ByVal strArg5 As String, ByVal strArg6 As String, ByVal intArg7 As Integer, ByVal strArg8 As String, ByVal strArg9 As String, ByVal strCouponID As String, ByVal strArg11 As String, ByVal strProductID As String) As Integer
        Return Answer
    End Function
End Class
