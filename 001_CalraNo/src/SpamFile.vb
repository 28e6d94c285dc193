' Three pairs of functions load and save string lists as fixed-slot random-access files in the
' application's startup folder: BlockedD.ini, AcceptD.ini and Keywords.ini. Each reader fills a
' caller-supplied array from records 1 to 2000, and each writer deletes the old file and puts the
' same 2000 slots back. All six use file number 1, so one call must finish before the next starts.
' Each function returns True on success and False after any runtime error.
Option Strict Off
Option Explicit On 
Friend Class SpamFile
	
	  Public Function FilterBDFileRead(ByRef strDomains() As String) As Boolean
		Dim intLoop As Short
		
		On Error GoTo Err_Handler
		
		FileOpen(1, Application.StartupPath & "\BlockedD.ini", OpenMode.Random)
		
		' Records are 1-based, so record intLoop goes into element intLoop - 1. The array needs at
		' least 2000 elements; otherwise the bad index jumps to Err_Handler with earlier elements
		' already filled. For example, a 10-element array fills 0 to 9, then fails at record 11.
		For intLoop = 1 To 2000
			FileGet(1, strDomains(intLoop - 1), intLoop)
		Next 
		
		FileClose(1)
		
		FilterBDFileRead = True
		Exit Function
		
Err_Handler: 
		If Err.Number <> 0 Then
			MsgBox("Read Engine Error: " & Err.Description)
		End If
		' Closing here as well frees file number 1 for the next call even after a failed read.
		FileClose(1)
		FilterBDFileRead = False
	End Function
	
	 Public Function FilterBDFileWrite(ByVal strDomains() As String) As Boolean
		
		On Error GoTo Err_Handler
		
		' Deleting first means the new file holds only the 2000 records put below, not leftovers
		' from an older file.
		If Dir(Application.StartupPath & "\BlockedD.ini") <> "" Then
			Kill(Application.StartupPath & "\BlockedD.ini")
		End If
		
		
		FileOpen(1, Application.StartupPath & "\BlockedD.ini", OpenMode.Random)
		
		Dim intLoop As Short
		For intLoop = 1 To 2000
			FilePut(1, strDomains(intLoop - 1), intLoop)
		Next 
		FileClose(1)
		
		FilterBDFileWrite = True
		Exit Function
		
' Unlike the readers, the writers report failure only through the False result, without a message
' box.
Err_Handler: 
		FileClose(1)
		FilterBDFileWrite = False
	End Function
	
	 Public Function FilterFLFileRead(ByRef strDomains() As String) As Boolean
		Dim intLoop As Short
		
		On Error GoTo Err_Handler
		
		' Uses the same slot layout as the BlockedD reader, but reads the file that
		' FilterFLFileWrite produces.
		FileOpen(1, Application.StartupPath & "\AcceptD.ini", OpenMode.Random)
		
		For intLoop = 1 To 2000
			FileGet(1, strDomains(intLoop - 1), intLoop)
		Next 
		
		FileClose(1)
		
		FilterFLFileRead = True
		Exit Function
		
Err_Handler: 
		If Err.Number <> 0 Then
			MsgBox("Read Engine Error: " & Err.Description)
		End If
		FileClose(1)
		FilterFLFileRead = False
	End Function
	
	 Public Function FilterFLFileWrite(ByVal strDomains() As String) As Boolean
		
		On Error GoTo Err_Handler
		
		If Dir(Application.StartupPath & "\AcceptD.ini") <> "" Then
			Kill(Application.StartupPath & "\AcceptD.ini")
		End If
		
		FileOpen(1, Application.StartupPath & "\AcceptD.ini", OpenMode.Random)
		
		Dim intLoop As Short
		For intLoop = 1 To 2000
			FilePut(1, strDomains(intLoop - 1), intLoop)
		Next 
		FileClose(1)
		
		FilterFLFileWrite = True
		Exit Function
		
Err_Handler: 
		FileClose(1)
		FilterFLFileWrite = False
	End Function
	
	 Public Function FilterKWFileRead(ByRef strDomains() As String) As Boolean
		Dim intLoop As Short
		
		On Error GoTo Err_Handler
		
		' Reads the file that FilterKWFileWrite produces.
		FileOpen(1, Application.StartupPath & "\Keywords.ini", OpenMode.Random)
		
		For intLoop = 1 To 2000
			FileGet(1, strDomains(intLoop - 1), intLoop)
		Next 
		
		FileClose(1)
		
		FilterKWFileRead = True
		Exit Function
		
Err_Handler: 
		If Err.Number <> 0 Then
			MsgBox("Read Engine Error: " & Err.Description)
		End If
		FileClose(1)
		FilterKWFileRead = False
	End Function
	
	 Public Function FilterKWFileWrite(ByVal strDomains() As String) As Boolean
		
		On Error GoTo Err_Handler
		
		If Dir(Application.StartupPath & "\Keywords.ini") <> "" Then
			Kill(Application.StartupPath & "\Keywords.ini")
		End If
		
		FileOpen(1, Application.StartupPath & "\Keywords.ini", OpenMode.Random)
		
		Dim intLoop As Short
		For intLoop = 1 To 2000
			FilePut(1, strDomains(intLoop - 1), intLoop)
		Next 
		FileClose(1)
		
		FilterKWFileWrite = True
		Exit Function
		
Err_Handler: 
		FileClose(1)
		FilterKWFileWrite = False
	End Function
End Class
