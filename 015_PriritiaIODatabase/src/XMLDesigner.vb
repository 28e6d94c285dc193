Public Class XMLDesigner

    '##############################################################################
    '# CLASS EXPLANATION: XMLDesigner
    '##############################################################################
    '# This class is used to create XML string and save these strings in files
    '# A XML file created by this class may not be as powerful as a file created by XmlDocument.
    '# It is build very quickly to be able, to save data to XML format. Remember that you can
    '# easy change existing XML files by using XmlReader.
    '##############################################################################

    Public strXML As String

    ''' <summary>
    ''' Must be the first call, since the declaration has to start the document; AddTagStart
    ''' supplies the angle brackets around it.
    ''' </summary>
    Public Function CreateHeader(Optional ByVal strComments() As String = Nothing)
        Me.AddTagStart("?xml version=""1.0"" encoding=""utf-8"" ?")
        If strComments IsNot Nothing Then
            For i = 0 To strComments.Length - 1
                Me.AddTagStart("!-- " & strComments(i) & " --")
            Next
        End If
        Me.strXML = Me.strXML & vbCrLf
    End Function

    ''' <summary>
    ''' CDATA lets the content hold &lt; and &amp; unescaped, but it must not contain "]]&gt;".
    ''' </summary>
    Public Function AddTagCompleteCData(ByVal strTag As String, ByVal strContent As String)
        Dim strOpenTag As String
        Dim strCloseTag As String
        strOpenTag = "<" & strTag & ">"
        strCloseTag = "</" & strTag & ">"

        Me.strXML = Me.strXML & strOpenTag + "<![CDATA[" & strContent & "]]>" & strCloseTag & vbCrLf
    End Function

    ''' <summary>
    ''' Content goes in verbatim, so the caller must escape markup characters.
    ''' </summary>
    Public Function AddTagComplete(ByVal strTag As String, ByVal strContent As String)
        Dim strOpenTag As String
        Dim strCloseTag As String
        strOpenTag = "<" & strTag & ">"
        strCloseTag = "</" & strTag & ">"

        Me.strXML = Me.strXML & strOpenTag & strContent & strCloseTag & vbCrLf
    End Function

    ''' <summary>
    ''' There is no nesting check; each start needs a matching AddTagEnd in reverse order.
    ''' </summary>
    Public Function AddTagStart(ByVal strTag As String)
        Dim strOpenTag As String
        strOpenTag = "<" & strTag & ">"
        Me.strXML = Me.strXML & strOpenTag & vbCrLf
    End Function


    Public Function AddTagEnd(ByVal strTag As String)
        Dim strCloseTag As String
        strCloseTag = "</" & strTag & ">"
        Me.strXML = Me.strXML & strCloseTag & vbCrLf
    End Function

    Public Function WriteXML(ByVal strFileName As String) As Boolean
        Try

            If Trim(Dir(strFileName)) <> "" Then
                Kill(strFileName)
            End If

            ' The file is written as UTF-8 to match the header; if it cannot be written, this
            ' throws and the function returns False.
            System.IO.File.WriteAllText(strFileName, strXML, New System.Text.UTF8Encoding(False))

            WriteXML = True

        Catch ex As Exception
            WriteXML = False
        End Try
    End Function

End Class
