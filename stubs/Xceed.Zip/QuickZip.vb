' Stand-in for Xceed Zip for .NET (Xceed.Zip), written from its callers (016 UtilitiesFS, the
' console's File > Backup and File > Restore): the licence key and QuickZip's Zip and Unzip only,
' over System.IO.Compression. Licence keys are taken as given.
Imports System.IO
Imports System.IO.Compression

Public Class Licenser
    Public Shared Property LicenseKey As String
End Class

Public Class QuickZip
    ''' <summary>
    ''' Adds the files, under their own names, to the archive; an archive that exists is added to,
    ''' and an entry of the same name is replaced.
    ''' </summary>
    Public Shared Sub Zip(ByVal zipFileName As String, ByVal filesToZip As String())
        Using archive As ZipArchive = ZipFile.Open(zipFileName, ZipArchiveMode.Update)
            For Each fileName As String In filesToZip
                Dim entryName As String = Path.GetFileName(fileName)
                Dim old As ZipArchiveEntry = archive.GetEntry(entryName)
                If old IsNot Nothing Then old.Delete()
                archive.CreateEntryFromFile(fileName, entryName)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Extracts the entries whose names match one of the masks ("*.*" matches every name) into the
    ''' folder. replaceExistingFiles overwrites files already there (else they are kept); recursive
    ''' also takes entries in the archive's folders; preservePaths keeps those folders (else all
    ''' land in destinationFolder itself).
    ''' </summary>
    Public Shared Sub Unzip(ByVal zipFileName As String, ByVal destinationFolder As String, ByVal replaceExistingFiles As Boolean, ByVal recursive As Boolean, ByVal preservePaths As Boolean, ByVal filesToUnzip As String())
        Using archive As ZipArchive = ZipFile.OpenRead(zipFileName)
            For Each entry As ZipArchiveEntry In archive.Entries
                Dim inFolder As Boolean = entry.FullName.Contains("/")
                If entry.Name = "" OrElse (inFolder AndAlso Not recursive) Then Continue For
                If Not Array.Exists(filesToUnzip, Function(mask) mask = "*.*" OrElse entry.Name Like mask) Then Continue For
                Dim target As String = Path.Combine(destinationFolder, If(preservePaths, entry.FullName, entry.Name))
                If File.Exists(target) AndAlso Not replaceExistingFiles Then Continue For
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub
End Class
