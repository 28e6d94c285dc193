Imports System.Windows.Forms

' 008 the busy dialogs (frmScrollingBar, PleaseWait) and 012 the About box, on the Xvfb display.
Public Class DialogsTests
    Private Shared Sub Pump(ms As Integer, Optional onEach As Action = Nothing)
        Dim until = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            onEach?.Invoke()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    <Fact>
    Public Sub ScrollingBarMovesBetweenStartAndStop()
        Dim bar As New Priritia.Dialogs.frmScrollingBar
        Using host As New Form
            host.Controls.Add(bar)
            host.Show()
            Dim block = bar.Controls("panelMove")
            Assert.Equal(-10, block.Left) ' a tenth of the 100-pixel bar, just off the left edge
            Pump(300)
            Assert.Equal(-10, block.Left)
            bar.StartBar()
            Pump(600)
            bar.StopBar()
            Pump(200) ' a move already queued may still land
            Dim stopped = block.Left
            Assert.InRange(stopped, -9, 0)
            Pump(300)
            Assert.Equal(stopped, block.Left)
        End Using
    End Sub

    <Fact>
    Public Sub PleaseWaitPulses()
        Using wait As New Priritia.Dialogs.PleaseWait
            wait.Show()
            Dim low = 1.0, rose = False
            Pump(3000, Sub()
                           If wait.Opacity < low Then low = wait.Opacity
                           If wait.Opacity > low + 0.01 Then rose = True
                       End Sub)
            Assert.InRange(low, 0.45, 0.55)
            Assert.True(rose)
            Assert.Equal("Please Wait....", wait.Controls("Label1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxShowsWhatItsCallerHandsIt()
        ' As the console's Help > About fills it for an evaluation user.
        Dim about As New Priritia.Dialogs.AboutBox With {.strUser = "30 Day Evaluation User",
            .strCompany = "15 days left", .boolDisplayComponents = True, .boolDisplayDetails = True,
            .strAppName = "Connector Console", .strDetails = {"Interface", "Routing Engine"}}
        about.picLogo.Image = New Drawing.Bitmap(16, 16)
        Dim seen As Form = Nothing, text As New Dictionary(Of String, String), ticks = 0
        Dim details() As String = Nothing, logo As Drawing.Image = Nothing, image1 As Drawing.Image = Nothing
        Using tick As New Timer With {.Interval = 200}
            AddHandler tick.Tick, Sub()
                                      ticks += 1
                                      If text.ContainsKey("lblUser") Then
                                          ' System Info, with no MSInfo program here, answers with a message box.
                                          Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot seen)
                                          If box Is Nothing AndAlso ticks < 50 Then Return
                                          If box IsNot Nothing Then text("sysinfo") = box.Text : box.Close()
                                          tick.Stop()
                                          seen.BeginInvoke(New Action(AddressOf CType(seen.Controls("cmdOK"), Button).PerformClick))
                                          Return
                                      End If
                                      seen = Application.OpenForms("frmAbout")
                                      If seen Is Nothing Then Return
                                      For Each name In {"lblProductName", "lblUser", "lblCompany", "lblVersion"}
                                          text(name) = seen.Controls.Find(name, True)(0).Text
                                      Next
                                      text("components") = String.Join(" ", CType(seen.Controls("lvVersions"), ListView).Items.Cast(Of ListViewItem).Select(Function(row) row.Text & "=" & row.SubItems(1).Text))
                                      details = CType(seen.Controls("lstDetails"), ListBox).Items.Cast(Of String).ToArray()
                                      logo = CType(seen.Controls("PictureBox1"), PictureBox).Image
                                      image1 = CType(seen.Controls.Find("Image1", True)(0), PictureBox).Image
                                      seen.BeginInvoke(New Action(AddressOf CType(seen.Controls("cmdSysInfo"), Button).PerformClick))
                                  End Sub
            tick.Start()
            about.DisplayAbout()
        End Using
        Assert.Equal("About Connector Console", seen.Text)
        Assert.Equal("Connector Console", text("lblProductName"))
        Assert.Equal("30 Day Evaluation User", text("lblUser"))
        Assert.Equal("15 days left", text("lblCompany"))
        Assert.Matches("^\d\d(\.\d\d)+$", text("lblVersion"))
        Assert.Matches("(^| )PriritiaDialogs\.dll=\d", text("components")) ' the libraries beside the program, any case
        Assert.Equal({"Interface", "Routing Engine"}, details)
        Assert.Same(about.picLogo.Image, logo)
        Assert.NotNull(image1)
        Assert.True(seen.IsDisposed)
        Assert.Equal("About", text("sysinfo"))
    End Sub
End Class
