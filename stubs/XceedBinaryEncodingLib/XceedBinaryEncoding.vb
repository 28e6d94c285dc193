' Stand-in for the Xceed Binary Encoding library (a COM library, not to be had here), written from
' its callers (006 galrozaUpdate.DoUpdates, 023 FilterRules): encodes to and decodes from the text
' of its EncodingFormat (Base64, by the framework's Convert) and writes decoded data to a file.
Namespace XceedBinaryEncodingLib

    Public Enum EXBFileProcessing
        ''' <summary>Writes all the data given, ending the file.</summary>
        exbFlush
    End Enum

    Public Class XceedBinaryEncoding
        Public Property EncodingFormat As XceedBase64EncodingFormat

        ''' <summary>The licence key; accepted as it is, without checking.</summary>
        Public Sub License(ByVal strKey As String)
        End Sub

        ''' <summary>The bytes that the text, encoded in the EncodingFormat, stands for.</summary>
        Public Function FromString(ByVal strEncoded As String) As Byte()
            Return EncodingFormat.Decode(strEncoded)
        End Function

        ''' <summary>Encodes data (bytes, or text as its bytes) into the EncodingFormat's text.</summary>
        Public Function Encode(ByVal objSource As Object, ByVal bEndOfData As Boolean) As Object
            If TypeOf objSource Is String Then objSource = System.Text.Encoding.Default.GetBytes(CStr(objSource))
            Return EncodingFormat.Encode(CType(objSource, Byte()))
        End Function

        ''' <summary>Writes the data to the file, replacing it or appended to it.</summary>
        Public Sub WriteFile(ByVal abytData() As Byte, ByVal eProcessing As EXBFileProcessing, ByVal bEndOfData As Boolean, ByVal strDestFile As String, ByVal bAppend As Boolean)
            Using objFile As New System.IO.FileStream(strDestFile, If(bAppend, System.IO.FileMode.Append, System.IO.FileMode.Create))
                objFile.Write(abytData, 0, abytData.Length)
            End Using
        End Sub
    End Class

    ''' <summary>Base64, lines of any length; white space between the characters is skipped.</summary>
    Public Class XceedBase64EncodingFormat
        Friend Function Decode(ByVal strText As String) As Byte()
            Return Convert.FromBase64String(strText)
        End Function

        Friend Function Encode(ByVal abytData() As Byte) As String
            Return Convert.ToBase64String(abytData, Base64FormattingOptions.InsertLineBreaks)
        End Function
    End Class

    ''' <summary>The same format under the name the update client creates it by.</summary>
    Public Class XceedBase64EncodingFormatClass
        Inherits XceedBase64EncodingFormat
    End Class

End Namespace
