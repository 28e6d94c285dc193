' Checks a server for program updates and installs them from a window. Everything is driven by a
' comma-separated command line, which each handler re-splits into folder, product, program list,
' server and port. Form1_Load refuses to run without those five fields. Start runs the lookup and
' fills the update list; Update reads that list back, closes any listed programs that are running,
' waits, checks them again and then downloads. Both network calls run on a worker thread while the
' UI thread loops on DoEvents, and results come back through captured local variables that are
' read after the thread ends.
#Region "Imports"

Imports System.Net.Sockets
Imports System.Threading
Imports Priritia.Process.Tools

#End Region

Partial Public Class Form1

    ''' <summary>
    ''' Windows Forms needs the single-threaded apartment on the thread that runs the message loop,
    ''' so Main carries STAThread before starting the form.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        ' The licence key is assigned before InitializeComponent, so it is in place before the
        ' designer creates the form's controls.
        Xceed.SmartUI.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click

        ' The lookup runs here; doStart keeps the window drawn while it waits on the server.
        doStart()

    End Sub

    Private Sub doStart()

        ' Every exit path below must undo these steps: stop tmrWait, reset panelProgress and
        ' re-enable cmdClose. Otherwise the window stays locked in its busy state.
        panelProgress.Text = "Please Wait..."

        tmrWait.Start()

        ' Both buttons are disabled before any DoEvents call, so a click pumped during the wait
        ' cannot start a second lookup or close the form mid-request.
        cmdStart.Enabled = False
        cmdClose.Enabled = False
        ProgressBar.Value = 0
        lstStatus.Items.Clear()
        lstStatus.Items.Add("Connecting to update server...")
        Application.DoEvents()

        lstUpdates.Items.Clear()

        Dim strCmd() As String
        ' Fields are folder, product, a ":"-separated list of program names, server and port;
        ' Form1_Load has already ended the program when fewer than five are present, so indexes 0
        ' to 4 exist.
        strCmd = Microsoft.VisualBasic.Command.Split(",")
        Dim strAppLocation As String = strCmd(0)
        Dim strProductID As String = strCmd(1)
        Dim closeApplication As String = strCmd(2)
        Dim strServer As String = strCmd(3)
        Dim strPort As String = strCmd(4)


        Dim objUpdate As galrozaUpdate
        objUpdate = New galrozaUpdate()

        ProgressBar.Value = 30

        Dim astrUpdates() As String
        ' Val reads the leading digits and gives 0 for non-numeric text, so "4500x" becomes port
        ' 4500.
        ' The lookup runs on its own thread while this one keeps the window drawn.
        Dim bFound As Boolean
        ' The lambda writes bFound and astrUpdates from the worker thread. They are read only
        ' after IsAlive turns False, so the main thread never sees a half-finished result.
        Dim thrStart As New Threading.Thread(Sub() bFound = objUpdate.GetUpdates(strServer, CInt(Val(strPort)), strProductID, strAppLocation, astrUpdates))
        thrStart.Start()
        Do While thrStart.IsAlive
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        If bFound = True Then

            ProgressBar.Value = 60
            ' A successful call that returns no array is treated the same as a failed connection,
            ' and the method returns early with its own copy of the cleanup.
            If astrUpdates Is Nothing Then

                cmdStart.Enabled = True
                lstStatus.Items.Add("Unable to connect please try again later")
                lstStatus.Items.Add("  The server could be unavailable or TCP port 4500 is not accessable to the Internet")
                lstStatus.Items.Add("  Please download the Install package off the product's website if this problem continues")

                ProgressBar.Value = 100
                cmdClose.Enabled = True
                tmrWait.Stop()
                panelProgress.Text = "Ready."
                panelProgress.Value = 0
                Return

            End If

            Dim ctr As Integer
            For ctr = 0 To astrUpdates.Length - 1
                ' Blank or whitespace-only entries are dropped, so an array such as {"a", " ",
                ' "b"} gives a count of 2.
                If Trim(astrUpdates(ctr)) <> "" Then
                    lstUpdates.Items.Add(astrUpdates(ctr))
                End If
            Next

            Select Case lstUpdates.Items.Count
                Case 0
                    ' Have the option to grey out the apply updates button if no updates found
                    lstStatus.Items.Add("There are no new updates.")
                Case 1
                    ' Str puts a leading space before positive numbers ( Str(1) is " 1"), which is
                    ' why Trim is needed to produce ">> 1 update found".
                    lstStatus.Items.Add(">> " & Trim(Str(lstUpdates.Items.Count)) & " update found")
                Case Else
                    lstStatus.Items.Add(">> " & Trim(Str(lstUpdates.Items.Count)) & " updates found")

            End Select

            ' Update becomes available only when something was listed. Start stays disabled here,
            ' so the user goes on to Update instead of searching again.
            If lstUpdates.Items.Count > 0 Then
                ' Have user perform update
                cmdUpdate.Enabled = True
                cmdStart.Enabled = False
            End If

        Else

            cmdStart.Enabled = True
            lstStatus.Items.Add("Unable to connect please try again later")
            lstStatus.Items.Add("  The server could be unavailable or TCP port 4500 is not accessable to the Internet")
            lstStatus.Items.Add("  Please download the Install package off the product's website if this problem continues")

        End If

        ProgressBar.Value = 100
        cmdClose.Enabled = True

        tmrWait.Stop()
        panelProgress.Text = "Ready."
        panelProgress.Value = 0

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strCmd() As String
        strCmd = Microsoft.VisualBasic.Command().Split(",")
        ' Split always returns at least one element, so a missing or short argument string lands
        ' here. End stops the whole process before the form is shown.
        If strCmd.Length < 5 Then
            MsgBox("This application can not be run from the command line", MsgBoxStyle.Exclamation, "GALROZA Update Service")
            End
        End If

        cmdUpdate.Enabled = False

        ' The form caption gets the assembly's product version appended.
        Text = Text + " " + Application.ProductVersion

    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        DoUpdate()
    End Sub
    Private Sub DoUpdate()

        panelProgress.Text = "Please Wait..."

        tmrWait.Start()

        Try

            cmdUpdate.Enabled = False
            cmdClose.Enabled = False

            ProgressBar.Value = 0

            Dim strCmd() As String
            strCmd = Microsoft.VisualBasic.Command.Split(",")
            Dim strAppLocation As String = strCmd(0)
            Dim strProductID As String = strCmd(1)
            Dim closeApplication As String = strCmd(2)
            Dim strServer As String = strCmd(3)
            Dim strPort As String = strCmd(4)

            Dim strTermList() As String = closeApplication.Split(":")   ' Tokenize by ":" which exists now
            Dim strInstallLocation As String = strAppLocation
            Dim aUpdates() As String
            Dim ctr As Integer

            ' The array grows by one slot per list row through ReDim Preserve. It ends with
            ' exactly one entry per item text; if the list is empty, aUpdates stays Nothing.
            For ctr = 0 To (lstUpdates.Items.Count - 1) Step 1
                ReDim Preserve aUpdates(ctr)
                aUpdates(ctr) = lstUpdates.Items.Item(ctr).Text
            Next

            ProgressBar.Value = 20

            lstStatus.Items.Add("Verifying if any applications to be updated are started...")

            Dim bIsProcessDead As Boolean = False
            Dim objProcess As Priritia.Process.Tools
            objProcess = New Priritia.Process.Tools()
            Dim objGalroza As Priritia.Process.Tools.Process

            ' Enumerate runs before every Find so that each lookup sees a fresh process snapshot.
            ' A process ID of 0 is taken to mean the program is not running.
            For ctr = 0 To (strTermList.Length - 1) Step 1

                objProcess.Enumerate()
                objGalroza = objProcess.Find(strTermList(ctr))

                If CDbl(objGalroza.intProcessID) = 0 Then
                    bIsProcessDead = True
                Else
                    lstStatus.Items.Add("Update has found application, (" & strTermList(ctr) & "), attempting to close")
                    ' If any listed program refuses to close, the method backs out at once. Exit
                    ' Sub skips the shared cleanup after the Try block, so that cleanup is
                    ' repeated inline here.
                    If objProcess.Terminate(objGalroza) Then
                        lstStatus.Items.Add("Successfully closed: " & strTermList(ctr))
                        bIsProcessDead = True
                    Else
                        lstStatus.Items.Add("Unable to close: " & strTermList(ctr) & " please close it manually")
                        cmdUpdate.Enabled = True
                        cmdClose.Enabled = True
                        tmrWait.Stop()
                        panelProgress.Text = "Ready."
                        panelProgress.Value = 0
                        Exit Sub
                    End If
                End If

                ' Each program adds 3 in this loop and 3 more in the recheck. With two programs
                ' the bar goes from 20 to 26 here, then to 32 after the recheck.
                ProgressBar.Value = ProgressBar.Value + 3

            Next

            ' Sleep a while

            lstStatus.Items.Add("Verifying that the applications are now shutdown...")
            ' The five-second pause lets terminated processes finish exiting before they are
            ' looked up again. DoEvents keeps the window responsive during the pause.
            Dim dtWait As Date = Now.AddSeconds(5)
            Do While Now < dtWait
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop

            For ctr = 0 To (strTermList.Length - 1) Step 1

                objProcess.Enumerate()
                objGalroza = objProcess.Find(strTermList(ctr))

                ' Once any listed program is found still running, the flag stays False.
                If CDbl(objGalroza.intProcessID) <> 0 Then
                    bIsProcessDead = False
                    lstStatus.Items.Add("Update is unable to close application, (" & strTermList(ctr) & "), please close it manually and try updating again.")
                End If

                ProgressBar.Value = ProgressBar.Value + 3

            Next

            ' If any program was still found running, the download is skipped. Control falls
            ' through to the button reset, which disables Update, so the user has to run Start
            ' again.
            If bIsProcessDead = True Then

                Application.DoEvents()

                ProgressBar.Value = 60

                lstStatus.Items.Add("Connecting and downloading updates, please wait...")
                Application.DoEvents()

                Dim bIsUpdateSuccessfull As Boolean = False

                Dim objUpdate As galrozaUpdate
                objUpdate = New galrozaUpdate()
                ' The worker thread sets bIsUpdateSuccessfull, which is read only after the
                ' polling loop sees the thread finish.
                Dim thrUpdate As New Threading.Thread(Sub() bIsUpdateSuccessfull = objUpdate.DoUpdates(strServer, CInt(Val(strPort)), strProductID, strInstallLocation, aUpdates, Nothing))
                thrUpdate.Start()
                Do While thrUpdate.IsAlive
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop

                If bIsUpdateSuccessfull Then
                    ' The list is cleared only on full success. After a partial failure the names
                    ' stay visible, but Update is still disabled below.
                    lstUpdates.Items.Clear()
                    lstStatus.Items.Add("All Updates were downloaded and installed successfully")
                Else
                    lstStatus.Items.Add("Not all updates downloaded and installed correctly!")
                End If

            End If

            cmdUpdate.Enabled = False
            cmdStart.Enabled = True
            cmdClose.Enabled = True

            ProgressBar.Value = 100

        Catch ex As Exception

            ' Any exception thrown in the steps above ends here. All three buttons are re-enabled
            ' so the user can retry or close.
            MsgBox("The update experienced a critical error: " & ex.ToString())
            cmdUpdate.Enabled = True
            cmdStart.Enabled = True
            cmdClose.Enabled = True

        End Try

        tmrWait.Stop()
        panelProgress.Text = "Ready."
        panelProgress.Value = 0

    End Sub


    ''' <summary>
    ''' This applies the same Enumerate, Find and Terminate steps to every listed program,
    ''' re-parsing the command line on each tick. It only reports results and sets no flag that
    ''' DoUpdate reads.
    ''' </summary>
    Private Sub tmrProcess_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrProcess.Tick

        Dim strCmd() As String
        strCmd = Microsoft.VisualBasic.Command.Split(",")
        Dim strAppLocation As String = strCmd(0)
        Dim strProductID As String = strCmd(1)
        Dim closeApplication As String = strCmd(2)
        Dim strServer As String = strCmd(3)
        Dim strPort As String = strCmd(4)
        Dim strTermList() As String = closeApplication.Split(":")   ' Tokenize by ":" which exists now

        Dim ctr As Integer
        Dim objProcess As Priritia.Process.Tools
        objProcess = New Priritia.Process.Tools()
        Dim objGalroza As Priritia.Process.Tools.Process

        For ctr = 0 To (strTermList.Length - 1) Step 1
            objProcess.Enumerate()
            objGalroza = objProcess.Find(strTermList(ctr))

            If CDbl(objGalroza.intProcessID) <> 0 Then
                lstStatus.Items.Add("Update has found application, (" & strTermList(ctr) & ") that needs to be closed, closing the application now")
                If objProcess.Terminate(objGalroza) = False Then
                    lstStatus.Items.Add("Unable to close: " & strTermList(ctr) & " please close it manually")
                Else
                    lstStatus.Items.Add("Successfully closed: " & strTermList(ctr))
                End If
            End If

        Next


    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub tmrWait_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrWait.Elapsed

        Application.DoEvents()

        ' The panel value counts up by one per tick and wraps to zero at Maximum. With a Maximum
        ' of 3 it cycles 0, 1, 2, 3, 0 while tmrWait runs.
        If panelProgress.Value < panelProgress.Maximum Then
            panelProgress.Value = panelProgress.Value + 1
        Else
            panelProgress.Value = 0
        End If

    End Sub

End Class
