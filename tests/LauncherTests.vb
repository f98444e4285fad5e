Imports System.IO
Imports Xunit
Imports RBXPrivateLauncher

'Runs the program as its own process, under Mono, in a scratch folder holding the stand-in client
'where GetRBXPrivatePath looks (a file named C:\Users\player\AppData\Local\Roblox\RBXPri\RobloxApp.exe).
Public Class CommandLineTests
    Private ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "rbxpri-" & Guid.NewGuid().ToString("N"))

    Private Function Run(ByVal withClient As Boolean, ByVal ParamArray args() As String) As String
        Directory.CreateDirectory(Path.Combine(Work, "C:\Users\player\AppData\Local\Roblox"))
        Dim client As String = Path.Combine(Work, "C:\Users\player\AppData\Local\Roblox\RBXPri\RobloxApp.exe")
        Directory.CreateDirectory(Path.Combine(Work, "C:/Users/player/AppData/Local/Roblox/RBXPri"))
        If withClient Then
            File.Copy(Path.Combine(Bin, "../../../../stubs/RobloxApp/bin/Debug/net48/RobloxApp.exe"), client)
            File.Copy(client, Path.Combine(Work, client.Replace("\", "/")))
        End If
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Bin, "RBXPrivateLauncher.exe") & """ " & String.Join(" ", args))
        info.UseShellExecute = False
        info.WorkingDirectory = Work
        info.EnvironmentVariables("HOME") = Work
        info.EnvironmentVariables("USERNAME") = "player"
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Work, "registry")
        
        Dim program As Process = Process.Start(info)
        If Not program.WaitForExit(20000) Then program.Kill()
        Threading.Thread.Sleep(1500)
        Dim log As String = Path.Combine(Work, "RobloxApp.log")
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    <Fact>
    Public Sub JoinStartsClientWithConnectScript()
        Dim log As String = Run(True, "-Join", "127.0.0.1", "53640", "Bob", "7")
        Assert.Contains("_G.CSConnect(7,'127.0.0.1',53640,'Bob');", log)
    End Sub

    <Fact>
    Public Sub EncodedUrlServerStartsItselfAgainAndHosts()
        Dim log As String = Run(True, "rpri:-Server%2053640%201818")
        Assert.Contains("_G.CSServer(53640); game:Load('http://www.roblox.com/asset/?id=1818');", log)
    End Sub

    <Fact>
    Public Sub InstallWritesUrlProtocol()
        Run(False, "-Install")
        Dim command As String = File.ReadAllText(Path.Combine(Work, "registry/ClassesRoot/rpri/shell/open/command/values.xml"))
        Assert.Contains("RBXPrivateLauncher.exe %1", command)
        Assert.Contains("URL Protocol", File.ReadAllText(Path.Combine(Work, "registry/ClassesRoot/rpri/values.xml")))
    End Sub
End Class

'Drives the window in this process, as the program shows it.
Public Class WindowTests

    'Mono's Windows Forms keep to one thread: every window test runs on this one, in its message loop.
    Private Shared ReadOnly Host As Form = StartHost()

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
        ready.WaitOne()
        Return host
    End Function

    Private Shared Sub OnUi(ByVal body As Action)
        'Main's constructor installs and exits for an administrator given any argument, as this runner is.
        Host.Invoke(Sub()
                        Threading.Thread.CurrentPrincipal = New Security.Principal.GenericPrincipal(New Security.Principal.GenericIdentity("player"), {})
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
            Assert.False(form.JoinIPBox.Enabled Or form.MainPortBox.Enabled Or form.ModeBox.Enabled)
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub ModeBoxSwitchesControls()
        OnUi(Sub()
            Dim form As New Main()
            form.Show()
            form.ModeBox.Text = "Start a server"
            Assert.True(form.StartServerButton.Visible And form.PlaceIdBox.Visible)
            Assert.False(form.JoinButton.Visible Or form.JoinIPBox.Visible)
            form.ModeBox.Text = "Connect to a server"
            Assert.True(form.JoinButton.Visible And Not form.StartServerButton.Visible)
            form.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub LimitStringFollowsSetting()
        OnUi(Sub()
            Dim form As New Main()
            form.Show()
            form.SettingsBandwidthBox.Text = "250"
            'Mono's PerformClick leaves CheckOnClick's toggle out: check the box as a click does, then click.
            form.SettingsBandwidthMenu.Checked = True
            form.SettingsBandwidthMenu.PerformClick()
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
            dialog.PingButton.PerformClick()
            Assert.Contains(" ms", dialog.PingResultLabel.Text)
            dialog.PingHostBox.Text = "no-such-host.invalid"
            dialog.PingButton.PerformClick()
            Assert.StartsWith("Failed", dialog.PingResultLabel.Text)
            dialog.Dispose()
             End Sub)
    End Sub
End Class
