' Tests the launcher in two ways. CommandLineTests starts the built program under Mono as its own
' process, with HOME, user name and registry pointed at a scratch folder, and reads the command
' lines that the copied client appends to its log. WindowTests builds the launcher's forms inside
' this process on one UI thread. Both depend on PlaceClient laying out the client where the
' launcher's check finds it. ClientRun compares the number of log lines before and after a click,
' and Answer replies to a modal dialog from a timer, so a click that opens one can still return.
Imports System.IO
Imports Xunit
Imports RBXPrivateLauncher

'Runs the program as its own process, under Mono, in a scratch folder holding the stand-in client
'where GetRBXPrivatePath looks (a file named C:\Users\player\AppData\Local\Roblox\RBXPri\RobloxApp.exe).
Public Class CommandLineTests
    ''' <summary>
    ''' The launcher's executable is expected in the same output folder as this test assembly.
    ''' </summary>
    Private ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each command-line test gets its own folder,
    ''' log and registry.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "rbxpri-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Climbs four levels from the test output folder to the client project's Debug build.
    ''' </summary>
    Private Shared ReadOnly Stub As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/RobloxApp/bin/Debug/net48/RobloxApp.exe")
    ''' <summary>
    ''' This is not ReadOnly because MissingClientRunsExtractorBesideProgram points it at another
    ''' file before Run polls it.
    ''' </summary>
    Private Log As String = Path.Combine(Work, "RobloxApp.log")

    'Under Mono the check reads the name with its backslashes, and Shell starts the file in the folders they name.
    Public Shared Sub PlaceClient(ByVal work As String, Optional ByVal folder As String = "C:\Users\player\AppData\Local\Roblox")
        ' On Unix a backslash is an ordinary file-name character, so this makes one directory in
        ' work whose name is the whole Windows-style path.
        Directory.CreateDirectory(Path.Combine(work, folder))
        ' This is a single file directly in work, whose name is the full backslashed path.
        Dim client As String = Path.Combine(work, folder & "\RBXPri\RobloxApp.exe")
        Directory.CreateDirectory(Path.Combine(work, folder.Replace("\", "/") & "/RBXPri"))
        File.Copy(Stub, client)
        ' client already begins with work, so replacing its backslashes gives an absolute path,
        ' and Path.Combine returns that path unchanged; the copy lands in the real folders made
        ' above.
        File.Copy(client, Path.Combine(work, client.Replace("\", "/")))
    End Sub

    ''' <summary>
    ''' Arguments are joined with single spaces and not quoted, so none may contain a space. Returns
    ''' the client's log, or "" if the client never ran.
    ''' </summary>
    Private Function Run(ByVal withClient As Boolean, ByVal ParamArray args() As String) As String
        Directory.CreateDirectory(Work)
        If withClient Then PlaceClient(Work)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Bin, "RBXPrivateLauncher.exe") & """ " & String.Join(" ", args))
        info.UseShellExecute = False
        info.WorkingDirectory = Work
        ' HOME and MONO_REGISTRY_PATH keep Mono's per-user data and registry inside work, where
        ' InstallWritesUrlProtocol reads them. USERNAME matches the "player" folder that
        ' PlaceClient uses.
        info.EnvironmentVariables("HOME") = Work
        info.EnvironmentVariables("USERNAME") = "player"
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Work, "registry")
        
        Dim program As Process = Process.Start(info)
        ' Polls every 100 ms for up to 20 s, stopping when the launcher exits or the log appears.
        For wait As Integer = 1 To 200
            If program.HasExited OrElse File.Exists(Log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The launcher can exit before the process it started has written its log, as when a URL
        ' makes it start itself again, so this pause gives that chain time to finish.
        Threading.Thread.Sleep(1500)
        ' A launcher still running, for example one showing its window, would otherwise outlive
        ' the test.
        If Not program.HasExited Then program.Kill()
        Return If(File.Exists(Log), File.ReadAllText(Log), "")
    End Function

    <Fact>
    Public Sub MissingClientRunsExtractorBesideProgram()
        'StartupPath & "\RBXPrivateExtract.exe": Shell checks the file in the program's folder and starts the one
        'named with the backslash in the folder above, where the stand-in then records.
        Dim extractor As String = Path.Combine(Bin, "RBXPrivateExtract.exe")
        ' Example: with Bin "/x/bin/Debug/", this is the file "Debug\RBXPrivateExtract.exe" inside
        ' /x/bin.
        Dim named As String = Bin.TrimEnd("/"c) & "\RBXPrivateExtract.exe"
        ' The copied client logs beside itself, and for the backslashed file that is the parent of
        ' Bin.
        Log = Path.Combine(Bin, "../RobloxApp.log")
        ' Overwriting means files left behind by an earlier run don't make the copy fail.
        File.Copy(Stub, extractor, True)
        File.Copy(Stub, named, True)
        Try
            ' No client is placed, so the launcher must turn to the extractor, and the recorded
            ' command line names the file that was actually started.
            Assert.Contains(named, Run(False, "-Join", "127.0.0.1", "53640", "Bob", "7"))
        Finally
            ' These files live in the shared output folders rather than in Work, so they must go
            ' even when the assertion fails.
            File.Delete(extractor)
            File.Delete(named)
            File.Delete(Log)
        End Try
    End Sub

    <Fact>
    Public Sub JoinStartsClientWithConnectScript()
        Dim log As String = Run(True, "-Join", "127.0.0.1", "53640", "Bob", "7")
        ' The arguments ip, port, name, id come out reordered as id, ip, port, name in the connect
        ' call.
        Assert.Contains("_G.CSConnect(7,'127.0.0.1',53640,'Bob');", log)
    End Sub

    <Fact>
    Public Sub JoinFindsClientInLegacyProfileFolder()
        ' Only the legacy profile path holds a client here, because Run is told not to place the
        ' default one.
        PlaceClient(Work, "C:\Documents and Settings\player\Local Settings\Application Data")
        Assert.Contains("_G.CSConnect(7,'127.0.0.1',53640,'Bob');", Run(False, "-Join", "127.0.0.1", "53640", "Bob", "7"))
    End Sub

    <Fact>
    Public Sub UrlServerStartsClientWithServerScript()
        Dim log As String = Run(True, "rpri:-Server", "53640", "1818")
        ' "rpri:-Server 53640 1818" becomes the server call on that port followed by loading asset
        ' 1818.
        Assert.Contains("_G.CSServer(53640); game:Load('http://www.roblox.com/asset/?id=1818');", log)
    End Sub

    <Fact>
    Public Sub EncodedUrlStartsItselfAgainWithSpaces()
        ' This is one argument with %20 in place of spaces, and it must end in the same connect
        ' script as the spaced -Join.
        Dim log As String = Run(True, "rpri:-Join%20127.0.0.1%2053640%20Bob%207")
        Assert.Contains("_G.CSConnect(7,'127.0.0.1',53640,'Bob');", log)
    End Sub

    <Fact>
    Public Sub InstallWritesUrlProtocol()
        Run(False, "-Install")
        ' Mono stores each registry key as a values.xml file under MONO_REGISTRY_PATH, and
        ' ClassesRoot maps to that subfolder.
        Dim command As String = File.ReadAllText(Path.Combine(Work, "registry/ClassesRoot/rpri/shell/open/command/values.xml"))
        Assert.Contains("RBXPrivateLauncher.exe %1", command)
        Assert.Contains("URL Protocol", File.ReadAllText(Path.Combine(Work, "registry/ClassesRoot/rpri/values.xml")))
    End Sub
End Class

'Drives the window in this process, as the program shows it.
Public Class WindowTests

    'Starts from the window reach the stand-in client placed in this folder, the working one.
    Private Shared ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "rbxpri-" & Guid.NewGuid().ToString("N"))

    'Mono's Windows Forms keep to one thread: every window test runs on this one, in its message loop.
    Private Shared ReadOnly Host As Form = StartHost()

    ''' <summary>
    ''' The host form runs its own message loop on a background STA thread, so the loop never keeps
    ''' the test process alive. Waiting for Load makes sure its handle exists before any Invoke on
    ''' it.
    ''' </summary>
    Private Shared Function StartHost() As Form
        Dim ready As New Threading.ManualResetEvent(False)
        Dim host As New Form()
        Dim uiThread As New Threading.Thread(Sub()
                                             AddHandler host.Load, Sub() ready.Set()
                                             Application.Run(host)
                                         End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(Threading.ApartmentState.STA)
        uiThread.Start()
        ' The client is placed while the UI thread starts up, in the shared Work folder that every
        ' window test uses.
        CommandLineTests.PlaceClient(Work)
        ready.WaitOne()
        Return host
    End Function

    'Runs a start on the window's thread and returns the command line the stand-in client recorded for it.
    Private Shared Function ClientRun(ByVal start As Action) As String
        Dim log As String = Path.Combine(Work, "RobloxApp.log")
        ' Counting the lines first means only a line written by this start is returned, even
        ' though earlier tests leave lines behind.
        Dim lines As Integer = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        OnUi(start)
        For wait As Integer = 1 To 100
            ' Polls every 100 ms for up to 10 s and returns the newest line, or "" if nothing new
            ' was written.
            If File.Exists(log) AndAlso File.ReadAllLines(log).Length > lines Then Return File.ReadAllLines(log).Last()
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    'Answers the next modal dialog, as a user would, once it is open.
    Private Shared Sub Answer(ByVal reply As Action(Of Form))
        ' A Windows Forms timer ticks on the thread that created it, so this must be called on the
        ' UI thread, before the click that opens the dialog, because ShowDialog blocks that click
        ' until the dialog closes while its modal loop still runs the ticks.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   ' The timer is disposed before replying, so it can't fire again
                                   ' and answer a later dialog.
                                   timer.Dispose()
                                   reply(dialog)
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Controls(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        ' Searches every descendant, each level's direct children first, because dialog fields can
        ' sit inside nested panels.
        Return parent.Controls.OfType(Of T)().Concat(parent.Controls.Cast(Of Control)().SelectMany(Function(c) Controls(Of T)(c)))
    End Function

    ''' <summary>
    ''' Invoke waits for body and passes its exceptions back, so failed assertions fail the calling
    ''' test. The principal, directory and USERNAME are reset on every call because other tests
    ''' change them.
    ''' </summary>
    Private Shared Sub OnUi(ByVal body As Action)
        'Main's constructor installs the protocol for an administrator, as Mono may count this runner: run as a plain user.
        Host.Invoke(Sub()
                        Threading.Thread.CurrentPrincipal = New Security.Principal.GenericPrincipal(New Security.Principal.GenericIdentity("player"), {})
                        Directory.CreateDirectory(Work)
                        ' The launcher's client check uses a relative path, so the current
                        ' directory has to be Work.
                        Environment.CurrentDirectory = Work
                        Environment.SetEnvironmentVariable("USERNAME", "player")
                        body()
                    End Sub)
    End Sub

    <Fact>
    Public Sub CJoinKeyFillsAndLocksIpAndPort()
        OnUi(Sub()
            Dim form As New Main()
            form.ParseKey("3639413C43323B41384B3C46413843")
            form.Show()
            Assert.Equal("127.0.0.1", form.JoinIPBox.Text)
            Assert.Equal("53640", form.MainPortBox.Text)
            ' Or evaluates every operand, so this holds only when all three controls are disabled.
            Assert.False(form.JoinIPBox.Enabled Or form.MainPortBox.Enabled Or form.ModeBox.Enabled)
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub ModeBoxSwitchesControls()
        OnUi(Sub()
            Dim form As New Main()
            form.Show()
            ' Setting the text alone is enough to make the form switch its controls.
            form.ModeBox.Text = "Start a server"
            Assert.True(form.StartServerButton.Visible And form.PlaceIdBox.Visible)
            Assert.False(form.JoinButton.Visible Or form.JoinIPBox.Visible)
            form.ModeBox.Text = "Connect to a server"
            Assert.True(form.JoinButton.Visible And Not form.StartServerButton.Visible)
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAndDefaultsAreKeptAcrossRestartAndSetTheLimit()
        OnUi(Sub()
            Dim form As New Main()
            form.Show()
            form.SettingsBandwidthBox.Text = "250"
            form.SettingsUsernameBox.Text = "Bob"
            'Mono's PerformClick leaves CheckOnClick's toggle out: check the box as a click does, then click.
            form.SettingsBandwidthMenu.Checked = True
            form.SettingsBandwidthMenu.PerformClick()
            form.Dispose()
            'What the application framework does when the program exits, then what its next start reads.
            Global.RBXPrivateLauncher.My.MySettings.Default.Save()
            Global.RBXPrivateLauncher.My.MySettings.Default.Reload()
            form = New Main()
            form.Show()
            ' The join name and user id follow the values from the settings tab, with the id left
            ' at "0".
            Assert.Equal({"Bob", "0", "250", "Bob", "0"}, {form.JoinUsernameBox.Text, form.JoinUserIdBox.Text, form.SettingsBandwidthBox.Text, form.SettingsUsernameBox.Text, form.SettingsUserIdBox.Text})
            Assert.True(form.SettingsBandwidthMenu.Checked)
            ' While limited, the limit string is the value with a leading space; otherwise it is
            ' "nil".
            Assert.Equal(" 250", form.GetLimitString())
            form.SettingsBandwidthMenu.Checked = False
            form.SettingsBandwidthMenu.PerformClick()
            Assert.Equal("nil", form.GetLimitString())
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub PingShowsTimeOrFailure()
        OnUi(Sub()
            Dim dialog As New ToolsPingDialog()
            dialog.Show()
            ' The first click uses whatever host the box holds when the dialog opens and expects a
            ' round-trip time.
            dialog.PingButton.PerformClick()
            Assert.Contains(" ms", dialog.PingResultLabel.Text)
            ' A name under .invalid can never resolve, so the ping fails.
            dialog.PingHostBox.Text = "no-such-host.invalid"
            dialog.PingButton.PerformClick()
            Assert.StartsWith("Failed", dialog.PingResultLabel.Text)
            dialog.PingHostBox.Text = ""
            dialog.PingButton.PerformClick()
            Assert.Equal("Failed: No address given.", dialog.PingResultLabel.Text)
            dialog.Dispose()
             End Sub)
    End Sub
    <Fact>
    Public Sub JoinButtonStartsClient()
        ' The form is declared outside the lambda so it can be disposed on the UI thread after
        ' ClientRun returns.
        Dim form As Main = Nothing
        Dim log As String = ClientRun(Sub()
                                          form = New Main()
                                          form.Show()
                                          form.JoinIPBox.Text = "127.0.0.1"
                                          form.MainPortBox.Text = "53640"
                                          form.JoinUsernameBox.Text = "Bob"
                                          form.JoinUserIdBox.Text = "7"
                                          form.JoinButton.PerformClick()
                                      End Sub)
        OnUi(Sub() form.Dispose())
        ' A join from the window adds two more arguments, '' and nil, compared with the
        ' command-line join.
        Assert.Contains("_G.CSConnect(7,'127.0.0.1',53640,'Bob','',nil);", log)
    End Sub

    <Fact>
    Public Sub StartButtonHostsPlaceIdOrChosenFile()
        ' The space in the name tests that the path is quoted on the client's command line.
        Dim place As String = Path.Combine(Work, "my place.rbxl")
        File.WriteAllText(place, "")
        Dim form As Main = Nothing
        Dim log As String = ClientRun(Sub()
                                          form = New Main()
                                          form.Show()
                                          form.ModeBox.Text = "Start a server"
                                          form.MainPortBox.Text = "53640"
                                          form.PlaceIdBox.Text = "1818"
                                          form.StartServerButton.PerformClick()
                                      End Sub)
        Assert.Contains("_G.CSServer(53640,nil); game:Load('http://www.roblox.com/Asset/?id=1818');", log)
        log = ClientRun(Sub()
                            Answer(Sub(dialog)
                                       ' The file dialog's editable combo box takes the typed
                                       ' path, as a user would enter it.
                                       Controls(Of ComboBox)(dialog).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = place
                                       Controls(Of Button)(dialog).First(Function(b) b.Text = "Open").PerformClick()
                                   End Sub)
                            form.OpenFileDialogButton.PerformClick()
                            form.StartServerButton.PerformClick()
                        End Sub)
        ' Inside the VB string the doubled backslash is literal, and the place file is quoted
        ' before the script.
        Assert.Contains("""" & place & """ -script ""dofile('rbxasset://ServerFiles\\CSServer.lua'); _G.CSServer(53640,nil); """, log)
        log = ClientRun(Sub()
                            ' Clearing the chosen file falls back to the place id still in its
                            ' box.
                            form.PlaceClearButton.PerformClick()
                            form.StartServerButton.PerformClick()
                        End Sub)
        OnUi(Sub() form.Dispose())
        Assert.Contains("game:Load('http://www.roblox.com/Asset/?id=1818');", log)
    End Sub

    <Fact>
    Public Sub CJoinButtonAsksForKey()
        OnUi(Sub()
            Dim form As New Main()
            form.Show()
            ' Pressing OK on an empty key dialog leaves the IP and port editable.
            Answer(Sub(dialog) Controls(Of Button)(dialog).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick())
            form.CJoinButton.PerformClick()
            Assert.True(form.JoinIPBox.Enabled And form.MainPortBox.Enabled)
            'A second key replaces the first.
            For Each time As Integer In {1, 2}
                Answer(Sub(dialog)
                           Controls(Of TextBox)(dialog).First().Text = "3639413C43323B41384B3C46413843"
                           Controls(Of Button)(dialog).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                       End Sub)
                form.CJoinButton.PerformClick()
            Next
            Assert.Equal({"127.0.0.1", "53640"}, {form.JoinIPBox.Text, form.MainPortBox.Text})
            Assert.False(form.JoinIPBox.Enabled Or form.MainPortBox.Enabled)
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub AdministratorGetsProtocolAndWindow()
        OnUi(Sub()
            'The runner's own arguments reach Main: were an administrator given any sent away, this process would end here.
            Threading.Thread.CurrentPrincipal = New Security.Principal.GenericPrincipal(New Security.Principal.GenericIdentity("admin"), {"Administrator"})
            Dim form As New Main()
            Assert.NotNull(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("rpri\shell\open\command"))
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub MissingClientShowsMessage()
        OnUi(Sub()
            Dim form As New Main()
            Dim title As String = ""
            ' With this user name the launcher looks in a profile folder that has no client, so
            ' the start fails and reports with a message box.
            Environment.SetEnvironmentVariable("USERNAME", "nobody")
            Answer(Sub(dialog)
                       title = dialog.Text
                       dialog.Close()
                   End Sub)
            ' Answer captures the message box's title and closes it, so this call can return.
            Assert.False(form.StartRBXPrivateInternal(""))
            Assert.Equal("RBXPri", title)
            form.Dispose()
             End Sub)
    End Sub
End Class
