Imports Priritia.IO.Database

' 015: the filter statistics the engine writes (XMLReporting) and the XML writer under it (XMLDesigner).
Public Class DatabaseTests
    ReadOnly folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "db-" & Guid.NewGuid.ToString("N"))).FullName

    <Fact>
    Public Sub ReportWrittenAndReadBack()
        Dim engine As New XMLReporting
        Dim reports(1) As XMLReporting.Report
        reports(0).strName = "Keyword" : reports(0).longNumNumerator = 2 : reports(0).longNumDenominator = 3
        reports(1).strName = "Subject" : reports(1).longNumNumerator = 1 : reports(1).longNumDenominator = 4
        For i = 0 To 1
            engine.CreateAverage(reports(i))
            engine.CreatePercent(reports(i))
        Next
        Assert.Equal("66", reports(0).strPercent)
        Assert.Equal(".25", reports(1).strAverage)
        engine.CreateXML(reports)
        engine.WriteXMLReport(folder & "/report.xml")
        engine.SaveReports(reports, folder & "/report.dat")

        Dim xml As New Xml.XmlDocument
        xml.Load(folder & "/report.xml")
        Dim rows = xml.SelectNodes("/alvoVoReport/report")
        Assert.Equal(2, rows.Count)
        Assert.Equal("Subject", rows(1)("strName").InnerText)
        Assert.Equal("4", rows(1)("longDenominator").InnerText)
        Assert.Equal("25", rows(1)("strPercent").InnerText)

        Dim back(1) As XMLReporting.Report
        engine.ReadReports(back, folder & "/report.dat")
        Assert.Equal(reports, back)
    End Sub

    <Fact>
    Public Sub DesignerBuildsAndWritesXml()
        Dim x As New XMLDesigner
        x.CreateHeader({"made by a test"})
        x.AddTagStart("list")
        x.AddTagComplete("plain", "a &amp; b")
        x.AddTagCompleteCData("raw", "a < b & c")
        x.AddTagEnd("list")
        IO.File.WriteAllText(folder & "/d.xml", "old text, longer than what replaces it" & New String("x"c, 300))
        Assert.True(x.WriteXML(folder & "/d.xml"))
        Dim xml As New Xml.XmlDocument
        xml.Load(folder & "/d.xml")
        Assert.Equal(" made by a test ", xml.SelectSingleNode("comment()").Value)
        Assert.Equal("a & b", xml.DocumentElement("plain").InnerText)
        Assert.Equal("a < b & c", xml.DocumentElement("raw").InnerText)
        Assert.False(x.WriteXML(folder & "/missing/d.xml"))
    End Sub
End Class
