Option Strict Off 
Option Explicit On
Imports System.Windows.Forms
Namespace Priritia
Partial Public Class frmRegister
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dialog whose only content is the ActRegister control.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
End Namespace
