''' <summary>
''' Lets the user choose the log mode on a trackbar: loading shows the stored mode, OK writes the
''' trackbar value back as text and sets boolChangesMade, and Cancel closes without storing
''' anything.
''' </summary>
Friend Class frmLogMode
	Inherits System.Windows.Forms.Form
	
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
#End Region

	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub

    Private Sub frmLogMode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The stored mode must be numeric text within the trackbar's range, or CInt or the Value
        ' setter throws.
        TrackBar.Value = CInt(FileMain.Variables.strLogMode)
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        FileMain.Variables.strLogMode = CStr(TrackBar.Value)
        boolChangesMade = True
        Me.Close()
    End Sub
End Class
