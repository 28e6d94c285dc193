' The registration panel, frmRegister's only content; no file held it. frmRegister's designer
' sets only what every control has (colour, place, size), and ShowRegisterDlg hands the form no key,
' product or server, so it is a plain panel like its sibling ActInterfaceFull, without content.
Namespace Priritia
Friend Class ActRegister
    Inherits System.Windows.Forms.UserControl
End Class
End Namespace
