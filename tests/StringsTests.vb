Imports Priritia.Strings

' 004: the Base64 encoder and decoder the engine uses on mail parts.
Public Class StringsTests
    <Fact>
    Public Sub Base64EncodesAndDecodes()
        Dim b64 As New galrozaBase64
        b64.strClassPassword = "--GALROZA--"
        Assert.Equal("TWFu", b64.Encode("Man"))
        Assert.Equal("TWE", b64.Encode("Ma")) ' no "=" padding, as the encoder says
        Assert.Equal("Man is", b64.Decode(b64.Encode("Man is")))
    End Sub

    <Fact>
    Public Sub Base64RefusesAWrongClassPassword()
        Dim b64 As New galrozaBase64
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() b64.Encode("Man"))
        Assert.Contains("Invalid License Code", ex.Message)
    End Sub
End Class
