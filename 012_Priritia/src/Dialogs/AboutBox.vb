' Copies the caller's text, logo and display flags onto a new frmAbout before showing it, so every
' field must be set before DisplayAbout is called. When boolDisplayDetails is True, each
' strDetails entry becomes one row of the form's details list. The form is shown modally and then
' disposed.
Option Strict Off
Option Explicit On
Namespace Dialogs

Public Class AboutBox
    Public strAppName As String = ""
    Public strUser As String = ""
    Public strCompany As String = ""
    Public strDescription As String = ""
    Public strDetails() As String

    Public boolDisplayComponents As Boolean = False
    Public boolDisplayDetails As Boolean = False
    Public picLogo As New PictureBox


    Public Function DisplayAbout() As Boolean
        Dim obForm As frmAbout = New Priritia.frmAbout
        Dim xi As Integer
        obForm.strAppName = strAppName
        obForm.strAppDescription = strDescription
        obForm.lblUser.Text = strUser
        obForm.lblCompany.Text = strCompany
        ' If picLogo holds no image, this assigns Nothing and the form's picture stays blank.
        If Not obForm.PictureBox1 Is Nothing Then obForm.PictureBox1.Image = picLogo.Image
        obForm.boolComponents = boolDisplayComponents
        If boolDisplayDetails Then
            ' strDetails must be assigned whenever boolDisplayDetails is True; an empty array
            ' gives an upper bound of -1, so no rows are added.
            For xi = 0 To strDetails.GetLength(0) - 1
                obForm.lstDetails.Items.Add(strDetails(xi))
            Next xi
        End If
        obForm.ShowDialog()
        ' A form shown with ShowDialog is only hidden when closed, so it is disposed here
        ' explicitly.
        obForm.Dispose()
    End Function
End Class
End Namespace
