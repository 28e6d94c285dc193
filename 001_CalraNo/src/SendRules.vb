Option Strict Off
Option Explicit On
Friend Class SendRules

    Structure SendRuleStructure
        Dim strOrgSender As String
        Dim strNewSender As String
    End Structure

    Public Function Clear(ByRef strSenderRules() As SendRuleStructure) As Boolean

        Dim binReturn As Boolean

        Array.Clear(strSenderRules, 0, strSenderRules.Length)
        binReturn = True

        Clear = binReturn
    End Function

    Public Function Read(ByRef strSenderRules() As SendRuleStructure) As Boolean

        Dim snrSendRules As SendRules
        Dim i As Short
        Dim binReturn As Boolean

        snrSendRules = New SendRules

        snrSendRules.Clear(strSenderRules)

        FileOpen(1, Application.StartupPath & "\galrozaRules.ini", OpenMode.Random)

        ' The array must hold at least 2000 elements.
        For i = 1 To 2000
            FileGet(1, strSenderRules(i - 1).strOrgSender, i)
            ' New senders sit 2001 records after their originals, leaving record 2001 unused; rule
            ' 0 uses records 1 and 2002, rule 1999 uses 2000 and 4001.
            FileGet(1, strSenderRules(i - 1).strNewSender, i + 2001)
        Next

        FileClose(1)

        binReturn = True

        Read = binReturn

    End Function

    Public Function Write(ByVal strSenderRules() As SendRuleStructure) As Boolean

        Dim i As Short
        Dim binReturn As Boolean

        ' Deleting first keeps stale rules out of slots skipped below.
        If Dir(Application.StartupPath & "\galrozaRules.ini") <> "" Then
            Kill(Application.StartupPath & "\galrozaRules.ini")
        End If

        FileOpen(1, Application.StartupPath & "\galrozaRules.ini", OpenMode.Random)

        For i = 1 To 2000
            ' Rules with either side empty are not written.
            If strSenderRules(i - 1).strOrgSender <> "" And strSenderRules(i - 1).strNewSender <> "" Then
                FilePut(1, strSenderRules(i - 1).strOrgSender, i)
                FilePut(1, strSenderRules(i - 1).strNewSender, i + 2001)
            End If
        Next

        FileClose(1)

        binReturn = True

        Write = binReturn

    End Function

End Class
