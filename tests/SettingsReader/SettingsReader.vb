' Test helper for SettingsTests: a second process that reads main.dat and accounts.dat of the
' folder given with elmeZa.FileAccess, as the programs do (AppPath: the folder & "\"), and prints
' what Read returned and two of the values.
Module SettingsReader
    Sub Main(ByVal args() As String)
        Dim settings As New elmeZa.FileAccess
        Dim strError As String = ""
        Console.WriteLine(settings.Read(args(0) & "\", strError, -1, False) & " " & strError)
        Console.WriteLine(settings.SMTPRouting.strServername)
        Console.WriteLine(settings.POPaccounts(0).Password)
    End Sub
End Module
