Imports Priritia.Components

' 017 activation client and 020 purchase, against the stand-ins: the billing engine answers unpaid,
' the licence server refuses.
Public Class LicenceTests
    <Fact>
    Public Sub PurchaseIsNotMadeAndOnlyAZeroAnswerCountsAsBought()
        Dim eSoft As New Esellerate
        Assert.False(eSoft.PurchaseSoftware("", "YOUR_PUBLISHER_ID", "YOUR_SKU_ID", "http://www.vendor.example", "", ""))
        ESELLERATECONTROL350Lib.eSellerClass.Answer = 0
        Try
            Assert.True(eSoft.PurchaseSoftware("", "YOUR_PUBLISHER_ID", "YOUR_SKU_ID", "http://www.vendor.example", "", ""))
        Finally
            ESELLERATECONTROL350Lib.eSellerClass.Answer = -1
        End Try
    End Sub
End Class
