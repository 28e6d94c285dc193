''' <summary>
''' Derives the string fields of each Report record, turns an array of records into XML markup
''' through XMLDesigner, and moves records to and from a file through FileAccess2D. CreateAverage
''' and CreatePercent fill strAverage and strPercent in place, so they must run before CreateXML or
''' SaveReports if those fields are to hold values. CreateXML keeps its markup in the private
''' strXML, which WriteXMLReport then writes, so CreateXML must come first.
''' </summary>
Public Class XMLReporting

    Structure Report
        Dim strName As String
        Dim strPercent As String
        Dim strAverage As String
        Dim longNumNumerator As Long
        Dim longNumDenominator As Long
    End Structure

    Private strXML As String

    Public Function CreateAverage(ByRef report As Report)
        Try
            ' Long / Long gives a Double, so 3 and 4 give ".75" (Str drops the leading zero); Str pads
            ' non-negative numbers with a space, hence Trim.
            If report.longNumDenominator = 0 Then
                report.strAverage = "0"
            Else
                report.strAverage = Str(report.longNumNumerator / report.longNumDenominator).Trim
            End If
        Catch ex As Exception
            report.strAverage = "0"
        End Try
    End Function

    Public Function CreatePercent(ByRef report As Report)
        Try
            ' Truncates toward zero, so 2 and 3 give 66.666… and then "66"; a zero denominator
            ' yields infinity or NaN, whose conversion to Decimal throws, so the catch gives "0".
            report.strPercent = Str(Decimal.Truncate((report.longNumNumerator / report.longNumDenominator) * 100)).Trim
        Catch ex As Exception
            report.strPercent = "0"
        End Try
    End Function

    Public Function CreateXML(ByVal report() As Report)
        Dim objDesigner As New XMLDesigner

        objDesigner.CreateHeader()
        objDesigner.AddTagStart("alvoVoReport")

        For i = 0 To report.Length - 1
            objDesigner.AddTagStart("report")
            objDesigner.AddTagCompleteCData("strName", report(i).strName)
            ' The Long values are converted to strings implicitly, and each value is wrapped in
            ' CDATA.
            objDesigner.AddTagCompleteCData("longNumerator", report(i).longNumNumerator)
            objDesigner.AddTagCompleteCData("longDenominator", report(i).longNumDenominator)

            objDesigner.AddTagCompleteCData("strAverage", report(i).strAverage)
            objDesigner.AddTagCompleteCData("strPercent", report(i).strPercent)
            objDesigner.AddTagEnd("report")
        Next

        objDesigner.AddTagEnd("alvoVoReport")

        ' Kept for WriteXMLReport; calling CreateXML again replaces it.
        Me.strXML = objDesigner.strXML

    End Function

    Public Function WriteXMLReport(ByVal strFileName As String)
        Dim objDesigner As New XMLDesigner
        objDesigner.strXML = Me.strXML
        ' True if the file was written; False if writing threw.
        Return objDesigner.WriteXML(strFileName)

    End Function

    Public Function SaveReports(ByVal report() As Report, ByVal strFileName As String)

        Dim file As New FileAccess2D
        Dim data(100, 10) As String
        ' One row per record; columns 0 to 4 hold denominator, numerator, average, name and
        ' percent, the order ReadReports expects.
        ReDim data(report.Length - 1, 10)

        For i = 0 To report.Length - 1
            data(i, 0) = Str(report(i).longNumDenominator).Trim
            data(i, 1) = Str(report(i).longNumNumerator).Trim
            data(i, 2) = report(i).strAverage
            data(i, 3) = report(i).strName
            data(i, 4) = report(i).strPercent
        Next

        file.Write("", "", strFileName, data, -1)

    End Function

    Public Function ReadReports(ByRef report() As Report, ByVal strFileName As String)
        Dim file As New FileAccess2D
        ' The caller must pass an array already sized to the number of stored rows, since the
        ' buffer and the loop take their size from it.
        Dim data(report.Length - 1, 10) As String
        FileAccess2D.Read("", "", strFileName, data, -1)

        For i = 0 To data.GetLength(0) - 1
            ' CLng throws on an empty or non-numeric cell.
            report(i).longNumDenominator = CLng(data(i, 0))
            report(i).longNumNumerator = CLng(data(i, 1))
            report(i).strAverage = data(i, 2)
            report(i).strName = data(i, 3)
            report(i).strPercent = data(i, 4)
        Next
    End Function

End Class
