''' <summary>
''' Saves and loads three string arrays held in MainMod (blocked domains, accepted domains and
''' keywords) as random-access records in files in the application's startup folder. Each list has
''' its own read function and write function. Read functions fill the array in record order and
''' return False after showing a message if anything fails. Write functions delete any existing file
''' and then write 2000 records. Every function uses file number 1, so none can run while file 1 is
''' already open.
''' </summary>
Module modSPAMFile
    Public Function FilterBDFileRead() As Boolean
        ' Any error jumps to err_handler, which closes file 1 and returns False, so the array may
        ' be left only partly filled.
        On Error GoTo err_handler
        Dim a As Short

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\BlockedD.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        For a = 1 To MAX_ASBLOCKEDDOMAINS
            ' With no record number, each FileGet reads the record after the previous one, so
            ' record 1 lands in index 0. False means each string is stored with its length in
            ' front, which matches how FilePut writes it.
            FileGet(1, MainMod.strASBlockedDomains(a - 1), , False)
        Next a

        FileClose(1)

        FilterBDFileRead = True
        Exit Function
err_handler:
        ' The Err.Number check keeps a message from appearing when there is no active error.
        If Not Err.Number = 0 Then MsgBox("Read Engine Error: " & Err.Description)
        FileClose(1)
        FilterBDFileRead = False
    End Function
    Public Function FilterBDFileWrite() As Boolean
        Dim a As Short

        ' Deleting the old file first means no records from an earlier, longer file survive past
        ' the ones written here.
        If Not Dir(System.Windows.Forms.Application.StartupPath & "\BlockedD.ini") = "" Then Kill(System.Windows.Forms.Application.StartupPath & "\BlockedD.ini")

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\BlockedD.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        ' The count is a literal 2000 rather than a MAX constant, and record a holds element a -
        ' 1, so record 1 holds element 0.
        For a = 1 To 2000
            FilePut(1, MainMod.strASBlockedDomains(a - 1), a, False)
        Next a

        FileClose(1)

        FilterBDFileWrite = True
    End Function
    Public Function FilterFLFileRead() As Boolean
        ' Same pattern as FilterBDFileRead, with AcceptD.ini read into strASAcceptedDomains up to
        ' MAX_ASALLOWEDDOMAINS records.
        On Error GoTo err_handler

        Dim a As Short

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\AcceptD.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        For a = 1 To MAX_ASALLOWEDDOMAINS
            FileGet(1, MainMod.strASAcceptedDomains(a - 1), , False)
        Next a

        FileClose(1)

        FilterFLFileRead = True
        Exit Function
err_handler:
        If Not Err.Number = 0 Then MsgBox("Read Engine Error: " & Err.Description)
        FileClose(1)
        FilterFLFileRead = False
    End Function
    ''' <summary>
    ''' There is no error handler here, so a failure goes up to the caller rather than producing a
    ''' False return.
    ''' </summary>
    Public Function FilterFLFileWrite() As Boolean
        Dim a As Short

        If Not Dir(System.Windows.Forms.Application.StartupPath & "\AcceptD.ini") = "" Then Kill(System.Windows.Forms.Application.StartupPath & "\AcceptD.ini")

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\AcceptD.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        For a = 1 To 2000
            FilePut(1, MainMod.strASAcceptedDomains(a - 1), a, False)
        Next a

        FileClose(1)

        FilterFLFileWrite = True
    End Function
    Public Function FilterKWFileRead() As Boolean
        ' Keywords.ini is read in order into strASKeyword up to MAX_ASKEYWORDS records, and errors
        ' are handled as in the other read functions.
        On Error GoTo err_handler

        Dim a As Short

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\Keywords.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        For a = 1 To MAX_ASKEYWORDS
            FileGet(1, MainMod.strASKeyword(a - 1), , False)
        Next a

        FileClose(1)

        FilterKWFileRead = True
        Exit Function
err_handler:
        If Not Err.Number = 0 Then MsgBox("Read Engine Error: " & Err.Description)
        FileClose(1)
        FilterKWFileRead = False
    End Function
    Public Function FilterKWFileWrite() As Boolean
        Dim a As Short

        If Not Dir(System.Windows.Forms.Application.StartupPath & "\Keywords.ini") = "" Then Kill(System.Windows.Forms.Application.StartupPath & "\Keywords.ini")

        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\Keywords.ini", OpenMode.Random, OpenAccess.Default, OpenShare.Default)

        For a = 1 To 2000
            FilePut(1, MainMod.strASKeyword(a - 1), a, False)
        Next a

        FileClose(1)

        FilterKWFileWrite = True
    End Function

End Module
