Imports System.Windows.Forms
Imports Priritia.Activation.Client
Imports Priritia.Components

' 017 activation client and 020 purchase, against the stand-ins: the licence server (127.0.0.1:4000
' under stubs/hosts.sh) refuses, the billing engine answers unpaid. The dialogs are driven by a
' timer, as a person would click them.
Public Class LicenceTests
    Const Product As String = "Pop_Connector_V4", Server As String = "activation.vendor.example"
    Const Key As String = "ABCDEFGHIJKLMNOPQRSTUVWXY"

    Private Shared Function NewTools() As Tools
        Return New Tools With {.strPassword = "--GALROZA--"}
    End Function

    <Fact>
    Public Sub ActivateIsRefusedByTheServerAndAClosedPortIsUnavailable()
        Dim msg As String = "", num As Integer = 0
        Assert.False(NewTools().Activate(Key, Product, Server, 4000, "ACTIVATION_ID_PLACEHOLDER", msg, num, False))
        Assert.Equal(10, num)
        Assert.StartsWith("Activation failed because:", msg)
        Assert.Contains("this activation server accepts no product key", msg)
        ' the console tries the next port on 11 or 12
        Assert.False(NewTools().Activate(Key, Product, Server, 4001, "ACTIVATION_ID_PLACEHOLDER", msg, num, False))
        Assert.Equal(12, num)
    End Sub

    <Fact>
    Public Sub HardwareCheckFailsWithoutAnActivationFile()
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "product.act"))
        Assert.False(NewTools().SameHardwareFile(Product))
    End Sub

    <Fact>
    Public Sub PurchaseIsNotMadeAndOnlyAZeroAnswerCountsAsBought()
        Dim eSoft As New Esellerate
        Assert.False(eSoft.PurchaseSoftware("", "YOUR_PUBLISHER_ID", "YOUR_SKU_ID", "http://www.vendor.example", "", ""))
        ESELLERATECONTROL350Lib.eSellerClass.Answer = 0
        Try
            Assert.True(eSoft.PurchaseSoftware("", "YOUR_PUBLISHER_ID", "YOUR_SKU_ID", "http://www.vendor.example", "", ""))
        Finally
            ESELLERATECONTROL350Lib.eSellerClass.Answer = -1
        End Try
    End Sub

    <Fact>
    Public Sub PhoneActivationShowsAChallengeAndRefusesAWrongResponse()
        Dim form As New Priritia.frmActPhone With {.intProdID = 48, .strActKey = Key}
        Dim challenge As String = ""
        Drive(AddressOf form.ShowDialog,
              Function(f) Keep(challenge, Control(f, "lblCode").Text),
              Function(f) Click(f, "cmdActivate", "txtResponse", "ABCDEFGHIJKLMNOPQRSTUVWXYZABCD"))
        Assert.EndsWith("8586878889" & "48", challenge) ' the key's last five letters, then the product
        Assert.False(form.boolActivated)
    End Sub

    <Fact>
    Public Sub ActivationDialogShowsTheRefusalAndStaysUnactivated()
        Dim shown As String = "", activated As Boolean
        Drive(Sub() NewTools().ShowActivationDlg(Product, Server, 4000, "ACTIVATION_ID_PLACEHOLDER"),
              Function(f) Click(f, "cmdActivate", "txtLic1", "ABCDE", "txtLic2", "FGHIJ", "txtLic3", "KLMNO", "txtLic4", "PQRST", "txtLic5", "UVWXY"),
              Function(f) Keep(shown, Message(f)) AndAlso Close(f),
              Function(f) Keep(activated, Control(f, "cmdContinue").Enabled) AndAlso Click(f, "cmdCancel"))
        Assert.StartsWith("Activation: Error: 10: Activation failed because:", shown)
        Assert.Contains("accepts no product key", shown)
        Assert.False(activated)
    End Sub

    <Fact>
    Public Sub LegalDialogShowsTheRefusalOfActiveKey()
        Dim bar As Integer, shown As String = ""
        Drive(Sub() NewTools().ShowLegalSoftwareDlg(Key, Product, Server, 4000, "legal@vendor.example", "ACTIVATION_ID_PLACEHOLDER"),
              Function(f) Click(f, "cmdNext"),
              Function(f) Keep(shown, Message(f)) AndAlso Keep(bar, CType(Control(Application.OpenForms(0), "ProgressBar"), ProgressBar).Value) AndAlso Close(f))
        Assert.StartsWith("Active Software: Activation failed because:", shown)
        Assert.Contains("accepts no product key", shown)
        Assert.Equal(50, bar) ' left at half: neither "legal copy" nor "disabled"
    End Sub

    <Fact>
    Public Sub RegisterDialogShowsItsPanel()
        Dim panel As String = ""
        Drive(Sub() NewTools().ShowRegisterDlg(Key, Product, Server, 4000), Function(f) Keep(panel, f.Controls(0).GetType.Name) AndAlso Close(f))
        Assert.Equal("ActRegister", panel)
    End Sub

    ' Runs a modal dialog with a timer: each tick hands the topmost open form to the next step,
    ' which is done once it returns True. Clicks are posted, so a message box they open can be
    ' handled by the next step.
    Private Shared Sub Drive(show As Action, ParamArray steps() As Func(Of Form, Boolean))
        Dim i = 0, ticks = 0
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim forms = Application.OpenForms
                                       ticks += 1
                                       If forms.Count = 0 Then Return
                                       If ticks > 100 Then
                                           Close(forms(forms.Count - 1)) ' a step that never comes fails the test, not hangs it
                                       ElseIf i < steps.Length AndAlso steps(i)(forms(forms.Count - 1)) Then
                                           i += 1
                                       End If
                                   End Sub
            timer.Start()
            show()
        End Using
        Assert.Equal(steps.Length, i)
    End Sub

    Private Shared Function Control(f As Form, name As String) As Control
        Dim found = f.Controls.Find(name, True)
        Return If(found.Length = 0, Nothing, found(0))
    End Function

    ' Caption and text of a message box (Mono's message box form keeps its text in msgbox_text).
    Private Shared Function Message(f As Form) As String
        Dim text = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f)))
    End Function

    Private Shared Function Keep(Of T)(ByRef target As T, value As T) As Boolean
        target = value
        Return True
    End Function

    Private Shared Function Close(f As Form) As Boolean
        f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
        Return True
    End Function

    ' Types the name/text pairs, then posts a click on the button.
    Private Shared Function Click(f As Form, button As String, ParamArray typed() As String) As Boolean
        Dim target = Control(f, button)
        If target Is Nothing Then Return False
        For i = 0 To typed.Length - 1 Step 2
            Control(f, typed(i)).Text = typed(i + 1)
        Next
        f.BeginInvoke(New MethodInvoker(AddressOf CType(target, Button).PerformClick))
        Return True
    End Function
End Class
