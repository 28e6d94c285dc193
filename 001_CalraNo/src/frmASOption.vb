''' <summary>
''' Shows the anti-spam filter settings read from the application path in a checkbox and an address
''' box, and supplies a default address when the stored one has no "@". OK writes both values back
''' and closes; Cancel closes without writing.
''' </summary>
Friend Class frmASOption
    Inherits System.Windows.Forms.Form


    'Load the filters
    Private Sub frmASOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Filter As New elmeZa.Filter

        Filter.Read(AppPath)

        'Populate form with values
        chkSpam.Checked = Filter.variables.boolEnabled
        txtSPAMAddress.Text = Filter.variables.strSpamAddress

        ' The default address is the postmaster name joined to the local SMTP domain, or else to
        ' the USERDNSDOMAIN environment variable; with neither set, it is the bare postmaster
        ' name.
        If txtSPAMAddress.Text = "" OrElse InStr(txtSPAMAddress.Text, "@", CompareMethod.Text) = 0 Then
            If FileMain.SMTPRouting.strLocalDomain = "" Then
                If Environ("USERDNSDOMAIN") = "" Then
                    txtSPAMAddress.Text = FileMain.Variables.PostMaster
                Else
                    txtSPAMAddress.Text = FileMain.Variables.PostMaster & "@" & Environ("USERDNSDOMAIN")
                End If
            Else
                txtSPAMAddress.Text = FileMain.Variables.PostMaster & "@" & FileMain.SMTPRouting.strLocalDomain
            End If
        End If
    End Sub


    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' This filter is never read, so only the two values set below are filled before Write.
        Dim Filter As New elmeZa.Filter

        Filter.variables.boolEnabled = CBool(chkSpam.Checked.ToString)
        Filter.variables.strSpamAddress = txtSPAMAddress.Text

        Filter.Write(AppPath)

        Close()
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton_Renamed.Click
        Close()
    End Sub


End Class
