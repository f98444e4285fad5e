' Launches a game client executable found in a per-user folder, handing it an inline Lua script
' that either connects to a server or hosts one, and registers an "rpri" URL scheme so links can
' start this program with arguments. The constructor handles command-line modes (join, server,
' install, key join) before the form is built, and exits for every mode except the key join.
' Otherwise the form lets the user pick connect or host mode, builds the same kind of script from
' its text boxes and launches the client on a worker thread. Decoded key values are applied in
' FormLoad, and settings are written back only after the first load.
Imports Microsoft.Win32
Imports System.Net
Imports System.IO
Imports System.Threading

Public Class Main
    Dim XClient As WebClient
    Dim Filename As String = ""
    ''' <summary>
    ''' Set by each command-line mode that has finished its work, so the constructor exits instead
    ''' of showing the form.
    ''' </summary>
    Dim CommandSwitch As Boolean = False
    ''' <summary>
    ''' Filled by ParseKey from a join key and applied to the connect fields in FormLoad; empty
    ''' means no key was given.
    ''' </summary>
    Dim DecodedIP As String = ""
    Dim DecodedPort As String = ""
    ''' <summary>
    ''' Guards the settings handlers so they only write settings after LoadSettings has started, and
    ''' keeps LoadSettings to a single run.
    ''' </summary>
    Dim Loaded As Boolean = false
    Dim ShowWindowX As Boolean
    Dim Completed As Boolean
    Public Sub New()

        ' An elevated instance, including one relaunched by ForceInstall, re-registers the URL
        ' scheme on every start.
        Dim IsAdmin As Boolean = My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)
        If IsAdmin Then
            RBXPrivateInstallRegistry()
        End If
        Dim args() As String = {}
        If Environment.GetCommandLineArgs().Length > 1 Then
            args = Environment.GetCommandLineArgs()
            ' A URL can deliver its parameters as one argument with spaces encoded as %20. The
            ' program relaunches itself with real spaces so the shell splits them into separate
            ' arguments, then the current instance exits.
            If args(1).IndexOf("%20") <> -1 Then
                Shell("""" & args(0) & """ " & args(1).Replace("%20", " "))
                Application.Exit()
                Environment.Exit(0)
                Throw New Exception
            End If

            Dim serverip As String
            Dim port As String
            Dim userid As String
            Dim username As String
            Dim placeid As String
            ' The "rpri:" forms come from the URL scheme, whose command line passes the whole URL
            ' as %1. Join expects the IP, port, username and user id after the switch.
            If args(1) = "-Join" Or args(1) = "rpri:-Join" Then
                serverip = args(2)
                port = args(3)
                username = args(4)
                userid = args(5)
                StartRBXPrivateInternal("-script ""_G.CSConnectUI_Hidden=true; dofile('rbxasset://ServerFiles\\CSConnectUI.lua'); _G.CSConnect(" & LuaNumber(userid) & ",'" & LuaString(serverip) & "'," & LuaNumber(port) & ",'" & LuaString(username) & "');""")
                CommandSwitch = True
            End If

            If args(1) = "-Server" Or args(1) = "rpri:-Server" Then
                port = args(2)
                placeid = args(3)
                StartRBXPrivateInternal("-script ""dofile('rbxasset://ServerFiles\\CSServer.lua'); _G.CSServer(" & LuaNumber(port) & "); game:Load('http://www.roblox.com/asset/?id=" & LuaNumber(placeid) & "');""")
                CommandSwitch = True
            End If

            If args(1) = "-Install" Or args(1) = "rpri:-Install" Then
                RBXPrivateInstallRegistry()
                CommandSwitch = True
            End If

            ' Does not set CommandSwitch, so the form still opens and FormLoad shows the decoded
            ' IP and port in locked fields.
            If args(1) = "-CJoin" Or args(1) = "rpri:-CJoin" Then
                ParseKey(args(2))
            End If

        End If

        If CommandSwitch Then
            Application.Exit()
            Environment.Exit(0)
            Throw New Exception
        End If

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Escapes backslashes before quotes so the backslash added in front of a quote is not doubled,
    ''' then drops double quotes because the whole script sits inside a double-quoted argument. For
    ''' example a'b\c becomes a\'b\\c.
    ''' </summary>
    Private Function LuaString(ByVal Value As String) As String
        Return Replace(Replace(Replace(Value, "\", "\\"), "'", "\'"), """", "")
    End Function

    ''' <summary>
    ''' Val reads only a leading number, so "53640abc" gives 53640 and "abc" gives 0. Only numeric
    ''' text reaches the script.
    ''' </summary>
    Private Function LuaNumber(ByVal Value As String) As String
        Return CStr(Val(Value))
    End Function

    ''' <summary>
    ''' Looks for the executable under the Vista-style and then the XP-style local application data
    ''' folder of the current user. An empty result tells callers not to launch. When the extractor
    ''' is present, it is started instead and the user is expected to retry.
    ''' </summary>
    Public Function GetRBXPrivatePath() As String

        Dim Username As String = System.Environment.GetEnvironmentVariable("USERNAME")
        Dim RBXPrivateShortcutA As String = "C:\Users\" & Username & "\AppData\Local\Roblox"
        Dim RBXPrivateShortcutB As String = "C:\Documents and Settings\" & Username & "\Local Settings\Application Data"

        Dim RBXPrivateInfoA As New DirectoryInfo(RBXPrivateShortcutA)
        Dim RBXPrivateInfoB As New DirectoryInfo(RBXPrivateShortcutB)

        If RBXPrivateInfoA.Exists AndAlso New FileInfo(RBXPrivateShortcutA & "\RBXPri\RobloxApp.exe").Exists Then
            Return RBXPrivateShortcutA & "\RBXPri\RobloxApp.exe"
        End If

        If RBXPrivateInfoB.Exists AndAlso New FileInfo(RBXPrivateShortcutB & "\RBXPri\RobloxApp.exe").Exists Then
            Return RBXPrivateShortcutB & "\RBXPri\RobloxApp.exe"
        End If

        If File.Exists(Application.StartupPath & "\RBXPrivateExtract.exe") Then
            Shell("""" & Application.StartupPath & "\RBXPrivateExtract.exe""")
            MsgBox("Extracting RBXPri ...")
            Return ""
        End If

        MsgBox("Error: Cannot find RBXPri. (If this program is in a .zip archive, please extract the archive and run this again.)", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "RBXPri")

        Return ""

    End Function

    Public Function StartRBXPrivateInternal(ByVal Arguments As String) As Boolean
        Dim Path As String = GetRBXPrivatePath()
        If Path = "" Then
            Return False
        End If
        Shell("""" & Path & """ " & Arguments)
        Return True
    End Function

    ''' <summary>
    ''' Runs the launch on a new thread. The string is passed as the thread's object argument, the
    ''' Boolean result is discarded, and 0 is returned at once.
    ''' </summary>
    Public Function StartRBXPrivate(ByVal Arguments As String) As Integer
        Dim NewThread As New Thread(AddressOf StartRBXPrivateInternal)
        NewThread.Start(Arguments)
        Return 0
    End Function

    ''' <summary>
    ''' Each pair of hex digits is one byte, and an offset is subtracted from it to get a character.
    ''' Characters before the first colon build the IP and later ones build the port. Colons are
    ''' dropped.
    ''' </summary>
    Public Function ParseKey(ByVal JoinString As String) As Integer
        Dim ReadingPort As Boolean = False
        Dim Key As Double = 4
        Dim Modulo As Double = 21
        DecodedIP = ""
        DecodedPort = ""
        For i = 0 To JoinString.Length() Step 2
            Try
                ' The key grows by ceil((i+1)/2) before each pair, so the offsets for i = 0, 2, 4,
                ' 6, 8, 10 are 5, 7, 10, 14, 19 and 25 mod 21 = 4. The key advances even when the
                ' pair then fails.
                Key += Math.Ceiling((i + 1) / 2)
                Dim KeyCalculated As Double = (Key Mod Modulo)
                Dim CharCalculated As String = Chr(CInt("&H" & JoinString.Substring(i, 2)) - KeyCalculated)
                If CharCalculated = ":" Then
                    ReadingPort = True
                End If
                If (ReadingPort = False) And (Not CharCalculated = ":") Then
                    DecodedIP += CharCalculated
                End If
                If (ReadingPort = True) And (Not CharCalculated = ":") Then
                    DecodedPort += CharCalculated
                End If
            Catch ex As Exception

            End Try
        Next
        Return 0
    End Function

    Public Function RBXPrivateInstallRegistry() As Integer
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            ' HKCR\rpri with an empty "URL Protocol" value makes rpri: a URL scheme.
            ' shell\open\command runs this executable with the URL as %1.
            Dim Protocol As RegistryKey = Registry.ClassesRoot.CreateSubKey("rpri")
            Protocol.SetValue("URL Protocol", "")
            Dim Shell As RegistryKey = Protocol.CreateSubKey("shell")
            Dim ShellOpen As RegistryKey = Shell.CreateSubKey("open")
            Dim ShellCommand As RegistryKey = ShellOpen.CreateSubKey("command")
            ShellCommand.SetValue(Nothing, Application.ExecutablePath & " %1")
        Else
            ' Without admin rights, this relaunches elevated and lets that instance's constructor
            ' write the keys.
            ForceInstall()
        End If
        Return 0
    End Function

    Private Sub UpdateLayout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModeBox.TextChanged
        ' Shows one of two control sets, chosen by the exact combo text. Any other text leaves the
        ' layout unchanged.
        If ModeBox.Text = "Connect to a server" Then
            OpenFileDialogButton.Visible = False
            PlaceClearButton.Visible = False
            StartServerButton.Visible = False
            PlaceIdBox.Visible = False
            PlaceIdLabel.Visible = False
            JoinButton.Visible = True
            JoinIPBox.Visible = True
            JoinIPLabel.Visible = True
            JoinUserIdBox.Visible = True
            JoinUserIdLabel.Visible = True
            JoinUsernameBox.Visible = True
            JoinUsernameLabel.Visible = True
            CJoinButton.Visible = True
        ElseIf ModeBox.Text = "Start a server" Then
            OpenFileDialogButton.Visible = True
            If Not Filename = "" Then PlaceClearButton.Visible = True
            StartServerButton.Visible = True
            PlaceIdBox.Visible = True
            PlaceIdLabel.Visible = True
            JoinButton.Visible = False
            JoinIPBox.Visible = False
            JoinIPLabel.Visible = False
            JoinUserIdBox.Visible = False
            JoinUserIdLabel.Visible = False
            JoinUsernameBox.Visible = False
            JoinUsernameLabel.Visible = False
            CJoinButton.Visible = False
        End If
    End Sub

    Private Sub JoinGame(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoinButton.Click
        ' The port comes from the shared MainPortBox. The last argument is the bandwidth limit or
        ' Lua nil.
        StartRBXPrivate("-script ""dofile('rbxasset://ServerFiles\\CSConnectUI.lua'); _G.CSConnect(" & LuaNumber(JoinUserIdBox.Text) & ",'" & LuaString(JoinIPBox.Text) & "'," & LuaNumber(MainPortBox.Text) & ",'" & LuaString(JoinUsernameBox.Text) & "','',"& GetLimitString & ");""")
        
    End Sub

    Private Sub StartGame(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartServerButton.Click

        Dim RunArguments As String = ""

        ' An empty Filename or "Place" means no place file is chosen, so the server loads the
        ' place by asset id. Otherwise the file path is passed to the client ahead of the script.
        If Filename = "" Or Filename = "Place" Then
            RunArguments &= "-script ""dofile('rbxasset://ServerFiles\\CSServer.lua'); _G.CSServer(" & MainPortBox.Text & "," & GetLimitString() & "); game:Load('http://www.roblox.com/Asset/?id=" & PlaceIdBox.Text & "');"""
        Else
            RunArguments &= """" & Filename & """ -script ""dofile('rbxasset://ServerFiles\\CSServer.lua'); _G.CSServer(" & MainPortBox.Text & "," & GetLimitString() & "); """
        End If


        StartRBXPrivate(RunArguments)

    End Sub

    Public Function InitOpenFile() As String
        PlaceFileDialog.ShowDialog()
        Return PlaceFileDialog.FileName()
    End Function

    ''' <summary>
    ''' Also called directly by CJoin to apply a new key. The Loaded check keeps settings from being
    ''' reloaded over the user's edits. Disabling ModeBox keeps the form in connect mode while
    ''' decoded values are shown.
    ''' </summary>
    Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Loaded = False Then
            Loaded = True
            LoadSettings()
        End If
        If Not DecodedIP = "" Then
            JoinIPBox.Text = DecodedIP
            JoinIPBox.Enabled = False
            ModeBox.Enabled = False
        End If

        If Not DecodedPort = "" Then
            MainPortBox.Text = DecodedPort
            MainPortBox.Enabled = False
            ModeBox.Enabled = False
        End If
    End Sub

    Private Sub InitOpenFileDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileDialogButton.Click
        Filename = InitOpenFile()
        ' A place file makes the id box read-only, because StartGame ignores the id when a file is
        ' set.
        If Not (Filename = "Place" Or Filename = "") Then
            PlaceIdBox.ReadOnly = true
            PlaceClearButton.Visible = True
        End If
    End Sub

    Private Sub ClearRBXL(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlaceClearButton.Click
        Filename = ""
        PlaceIdBox.ReadOnly = false
        PlaceClearButton.Visible = false
    End Sub

    Public Function ForceInstall() As Integer
        ' The "runas" verb with shell execute triggers the elevation prompt. If the user declines,
        ' Process.Start throws and this instance keeps running.
        Dim elevatedStartInfo As New ProcessStartInfo
        elevatedStartInfo.UseShellExecute = True
        elevatedStartInfo.WorkingDirectory = Environment.CurrentDirectory
        elevatedStartInfo.FileName = Application.ExecutablePath
        elevatedStartInfo.Verb = "runas"
        Try
            Process.Start(elevatedStartInfo)
        Catch e As Exception
            Return 0
        End Try
        Application.Exit()
        Return 0
    End Function

    Private Sub CJoin(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CJoinButton.Click
        Dim UserInput As String = InputBox("CJoinEx Key:", "RBXPri")
        ' Cancel also returns an empty string, so it is ignored.
        If Not UserInput = "" Then
            ParseKey(UserInput)
            FormLoad(New Object(), New System.EventArgs())
        End If
    End Sub

    Function LoadSettings() As Boolean
        SettingsBandwidthBox.Enabled = My.Settings.KBPSLimitEnabled
        SettingsBandwidthBox.Text = My.Settings.KBPSLimit
        SettingsBandwidthMenu.Checked = My.Settings.KBPSLimitEnabled
        JoinUserIdBox.Text = My.Settings.DefaultUserId
        JoinUsernameBox.Text = My.Settings.DefaultUsername
        SettingsUserIdBox.Text = My.Settings.DefaultUserId
        SettingsUsernameBox.Text = My.Settings.DefaultUsername
        Return True
    End Function

    Private Sub ToggleKBPSLimiting(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsBandwidthMenu.Click
        My.Settings.KBPSLimitEnabled = SettingsBandwidthMenu.Checked
        SettingsBandwidthBox.Enabled = SettingsBandwidthMenu.Checked
    End Sub

    Private Sub SetKBPSLimit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsBandwidthBox.TextChanged
        If Loaded Then
            My.Settings.KBPSLimit = SettingsBandwidthBox.Text
        End If
    End Sub

    Private Sub SetDefaultUsername(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsUsernameBox.TextChanged
        If Loaded Then
            My.Settings.DefaultUsername = SettingsUsernameBox.Text
        End If
    End Sub

    Private Sub SetDefaultUserId(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsUserIdBox.TextChanged
        If Loaded Then
            My.Settings.DefaultUserId = SettingsUserIdBox.Text
        End If
    End Sub

    ''' <summary>
    ''' Returns Lua nil when limiting is off. Str adds a leading space to a non-negative number,
    ''' which Lua ignores inside the argument list.
    ''' </summary>
    Function GetLimitString() As String
        Dim LimitString As String = "nil"
        If My.Settings.KBPSLimitEnabled Then LimitString = Str(My.Settings.KBPSLimit)
        Return LimitString
    End Function

    Private Sub OpenPingMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsPingButton.Click
        ToolsPingDialog.ShowDialog()
    End Sub
End Class
