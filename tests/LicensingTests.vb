Imports Priritia.Licensing

' 010: the licence-key checks, the trial window and the licensing helpers. Keys of the product's own
' licence are never made here: the ChkBitKey input is the test's own string with the check letters
' the code computes; the date and info keys come from their classes with a seed of the test's own.
Public Class LicensingTests
    <Fact>
    Public Sub LicenseKeyCheckLettersAndLength()
        Dim chk As New ChkBitKey With {.strPassword = "--ARX--"}
        ' 23 letters summing to 1836; 1836 Mod 99 = 54, written as "F" (5) and "E" (4).
        Assert.True(chk.VerifyLicenseKey("TESTTESTTESTTESTTESTTESFE"))
        Assert.False(chk.VerifyLicenseKey("TESTTESTTESTTESTTESTTESFF"))
        Assert.False(chk.VerifyLicenseKey("TESTTESTTESTTESTTESTTESF"))
    End Sub

    <Fact>
    Public Sub TrialWindow()
        Dim tp As New TimePeriod With {.strPassword = "--ARX--"}
        Dim today = Date.Today.ToOADate, build = today - 100, left As Double, expired As Boolean, info As String = ""
        Assert.True(tp.IsValid(30, build, today - 5, left, expired, info))
        Assert.Equal(25, left)
        Assert.Equal("You have 25 days to evaluate this product.", info)
        Assert.True(tp.IsValid(30, build, today - 30, left, expired, info)) ' the last day still counts
        Assert.False(tp.IsValid(30, build, today - 31, left, expired, info))
        Assert.True(expired)
        Assert.StartsWith("This product has expired.", info)
        Assert.False(tp.IsValid(30, build, today - 5, left, expired, info)) ' once marked expired, stays so
        expired = False
        Assert.False(tp.IsValid(30, build, today + 5, left, expired, info)) ' a start in the future
        Assert.StartsWith("Your date is incorrect", info)
        Assert.False(expired)
    End Sub

    <Fact>
    Public Sub DateKeyCarriesItsExpiry()
        Dim dk As New ChkBitDateKey With {.strPassword = "--GALROZA--"}
        Dim key = dk.MakeLicenseKey(Date.Today.AddDays(10), 97), expires As Date
        Assert.True(dk.VerifyLicenseKey(key, Date.Today, expires, 97))
        Assert.Equal(Date.Today.AddDays(10), expires)
        Assert.False(dk.VerifyLicenseKey(key, Date.Today, expires, 98))
        Assert.False(dk.VerifyLicenseKey(key.Substring(1), Date.Today, expires, 97))
        Assert.Equal(10, dk.CalculateDaysLeft(key, 97))
        Assert.StartsWith("Your Activation Key will expire in 10 days.", dk.DisplayLicExpireWarning(key, 97, "site", 30, False))
        Assert.Null(dk.DisplayLicExpireWarning(key, 97, "site", 5, False)) ' not yet within the warning days
        Dim old = dk.MakeLicenseKey(Date.Today.AddDays(-3), 97)
        Assert.Equal(-1, dk.CalculateDaysLeft(old, 97))
        Assert.StartsWith("Your Activation Key expired", dk.DisplayLicExpireWarning(old, 97, "site", 30, False))
    End Sub

    <Fact>
    Public Sub InfoKeyCarriesItsNumbers()
        Dim ik As New ChkBitInfoKey With {.strPassword = "--ARX--"}
        Dim key = ik.MakeLicenseKey(1234, 7, 97), four, two As Integer
        Assert.Equal(30, key.Length)
        Assert.True(ik.VerifyLicenseKey(key, 97, four, two))
        Assert.Equal(1234, four)
        Assert.Equal(7, two)
        Assert.False(ik.VerifyLicenseKey(key, 98))
        Assert.False(ik.VerifyLicenseKey(key.Substring(1), 97))
        Assert.Equal("", ik.MakeLicenseKey(123, 7, 97)) ' needs four digits
    End Sub

    <Fact>
    Public Sub GeneralHelpers()
        Dim g As New General With {.strPassword = "--ARX--"}
        Assert.Equal("6566", g.ASCIIKey2Chr("AB"))
        Assert.Equal("AB", g.ChrKey2ASCII("6566"))
        Dim d = Date.Today
        Assert.Equal(0, g.CompareDates(d, d))
        Assert.Equal(5, g.CompareDates(d, d.AddDays(5)))
        Assert.Equal(-1, g.CompareDates(d, d.AddDays(-1)))

        ' The date file, fetched by URL into %TEMP% and read back as an OLE date.
        Dim src = IO.Path.Combine(IO.Path.GetTempPath(), "date-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(src & "/temp")
        IO.File.WriteAllText(src & "/date.txt", "39000" & vbCrLf)
        Environment.SetEnvironmentVariable("TEMP", src & "/temp")
        Assert.Equal(39000, g.VerifyCurrentDateOA(New Uri(src).AbsoluteUri, "/date.txt"))
        Assert.Equal(0, g.VerifyCurrentDateOA(New Uri(src).AbsoluteUri, "/missing.txt"))
    End Sub

    <Fact>
    Public Sub RandomKeyLetters()
        Dim r As New Priritia.Licensing.Random With {.strPassword = "--ARX--"}
        Dim key = r.MakeLicenseKey(8)
        Assert.Matches("^[A-I]{8}$", key)
    End Sub
End Class
