Imports Priritia.Strings

' 004: the Base64 encoder and decoder the engine uses on mail parts; 005: the string helpers of
' Priritia.Strings.Functions, those no program calls and the address and HTML ones the filters rest on.
Public Class StringsTests
    <Fact>
    Public Sub Base64EncodesAndDecodes()
        Dim b64 As New galrozaBase64
        b64.strClassPassword = "--GALROZA--"
        Assert.Equal("TWFu", b64.Encode("Man"))
        Assert.Equal("TWE", b64.Encode("Ma")) ' no "=" padding, as the encoder says
        Assert.Equal("Man is", b64.Decode(b64.Encode("Man is")))
        Assert.Equal("Man is", b64.Decode("TWFu" & vbCrLf & "IGlz")) ' a body wrapped in lines
    End Sub

    <Fact>
    Public Sub Base64RefusesAWrongClassPassword()
        Dim b64 As New galrozaBase64
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() b64.Encode("Man"))
        Assert.Contains("Invalid License Code", ex.Message)
    End Sub

    ReadOnly fn As New Functions

    <Fact>
    Public Sub AddressHelpers()
        Assert.True(fn.ValidateEmailaddress("bob.smith@example.com"))
        Assert.False(fn.ValidateEmailaddress("bob smith@example.com"))
        Assert.False(fn.ValidateEmailaddress("a@b@example.com"))
        Assert.False(fn.ValidateEmailaddress("bob@"))
        Assert.Equal("Bob.Smith@Example.com", fn.FixEmailAddress("mailto:<Bob...Smith.@@Example.com>"))
        Assert.Equal("example.com", fn.GetDomain("mail.example.com"))
        Assert.Equal("example.co.uk", fn.GetDomain("www.example.co.uk"))
        Assert.True(fn.isIPv4("10.0.0.1"))
        Assert.False(fn.isIPv4("mail.example.com"))
        Assert.False(fn.ValidateEmailaddress("bob"))
        Assert.False(fn.ValidateEmailaddress("bob@localhost"))
    End Sub

    <Fact>
    Public Sub FormattingHelpers()
        Assert.Equal("1,234.50", fn.FormatNumber("1234.5"))
        Assert.Equal("$1,234.50", fn.FormatMoney("1234.5"))
        Assert.Equal("$ 1,234.50", fn.FormatMoneySP("1234.5"))
        Assert.Equal("(555) 123-4567", fn.FormatPhone("555.123.4567"))
        Assert.Equal("1-555-123-4567", fn.FormatPhone("1-555-123-4567")) ' eleven digits stay as given
    End Sub

    <Fact>
    Public Sub CharacterFilters()
        Assert.Equal("1234.50", fn.KeepNum("-$1,234.50"))
        Assert.Equal("aBc", fn.KeepAlpha("a1-B'c"))
        Assert.Equal("aB'c", fn.KeepAlpha("a1-B'c", True))
        Assert.Equal("ac1", fn.RemoveAlpha("aBc1"))
        Assert.Equal("ab", fn.RemoveSpaces("a b"))
        Assert.Equal("Hello World", fn.RemoveHTMLTags("<b>Hello</b> <i>World</i>"))
        Assert.Equal("a < b", fn.RemoveHTMLTags("a < b"))
        Assert.Equal("a<b>c</b>", fn.RemoveHTMLComments("a <!-- x --> <b>c</b>"))
        Assert.Equal("ab", fn.RemoveHTMLComments("a <!-- x --><!-- y -->b"))
    End Sub
End Class
