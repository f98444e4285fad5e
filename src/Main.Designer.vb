<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ModeLabel = New System.Windows.Forms.Label()
        Me.ModeBox = New System.Windows.Forms.ComboBox()
        Me.MainPortLabel = New System.Windows.Forms.Label()
        Me.MainPortBox = New System.Windows.Forms.TextBox()
        Me.JoinIPBox = New System.Windows.Forms.TextBox()
        Me.JoinIPLabel = New System.Windows.Forms.Label()
        Me.JoinUsernameLabel = New System.Windows.Forms.Label()
        Me.JoinUsernameBox = New System.Windows.Forms.TextBox()
        Me.JoinUserIdBox = New System.Windows.Forms.TextBox()
        Me.JoinUserIdLabel = New System.Windows.Forms.Label()
        Me.JoinButton = New System.Windows.Forms.Button()
        Me.StartServerButton = New System.Windows.Forms.Button()
        Me.PlaceIdBox = New System.Windows.Forms.TextBox()
        Me.PlaceIdLabel = New System.Windows.Forms.Label()
        Me.PlaceFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogButton = New System.Windows.Forms.Button()
        Me.PlaceClearButton = New System.Windows.Forms.Button()
        Me.CJoinButton = New System.Windows.Forms.Button()
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.SettingsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsBandwidthMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsBandwidthBox = New System.Windows.Forms.ToolStripTextBox()
        Me.SettingsDataMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsUsernameMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsUsernameBox = New System.Windows.Forms.ToolStripTextBox()
        Me.SettingsUserIdMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsUserIdBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsPingButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ModeLabel
        '
        Me.ModeLabel.AutoSize = True
        Me.ModeLabel.Location = New System.Drawing.Point(14, 49)
        Me.ModeLabel.Name = "ModeLabel"
        Me.ModeLabel.Size = New System.Drawing.Size(53, 20)
        Me.ModeLabel.TabIndex = 0
        Me.ModeLabel.Text = "Mode:"
        '
        'ModeBox
        '
        Me.ModeBox.FormattingEnabled = True
        Me.ModeBox.Items.AddRange(New Object() {"Connect to a server", "Start a server"})
        Me.ModeBox.Location = New System.Drawing.Point(78, 45)
        Me.ModeBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ModeBox.Name = "ModeBox"
        Me.ModeBox.Size = New System.Drawing.Size(214, 28)
        Me.ModeBox.TabIndex = 1
        Me.ModeBox.Text = "Connect to a server"
        '
        'MainPortLabel
        '
        Me.MainPortLabel.AutoSize = True
        Me.MainPortLabel.Location = New System.Drawing.Point(14, 108)
        Me.MainPortLabel.Name = "MainPortLabel"
        Me.MainPortLabel.Size = New System.Drawing.Size(42, 20)
        Me.MainPortLabel.TabIndex = 2
        Me.MainPortLabel.Text = "Port:"
        '
        'MainPortBox
        '
        Me.MainPortBox.Location = New System.Drawing.Point(101, 104)
        Me.MainPortBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MainPortBox.Name = "MainPortBox"
        Me.MainPortBox.Size = New System.Drawing.Size(149, 26)
        Me.MainPortBox.TabIndex = 3
        Me.MainPortBox.Text = "53640"
        '
        'JoinIPBox
        '
        Me.JoinIPBox.Location = New System.Drawing.Point(101, 142)
        Me.JoinIPBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.JoinIPBox.Name = "JoinIPBox"
        Me.JoinIPBox.Size = New System.Drawing.Size(149, 26)
        Me.JoinIPBox.TabIndex = 4
        Me.JoinIPBox.Text = "127.0.0.1"
        '
        'JoinIPLabel
        '
        Me.JoinIPLabel.AutoSize = True
        Me.JoinIPLabel.Location = New System.Drawing.Point(14, 146)
        Me.JoinIPLabel.Name = "JoinIPLabel"
        Me.JoinIPLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.JoinIPLabel.Size = New System.Drawing.Size(78, 20)
        Me.JoinIPLabel.TabIndex = 5
        Me.JoinIPLabel.Text = "Server IP:"
        '
        'JoinUsernameLabel
        '
        Me.JoinUsernameLabel.AutoSize = True
        Me.JoinUsernameLabel.Location = New System.Drawing.Point(14, 181)
        Me.JoinUsernameLabel.Name = "JoinUsernameLabel"
        Me.JoinUsernameLabel.Size = New System.Drawing.Size(87, 20)
        Me.JoinUsernameLabel.TabIndex = 6
        Me.JoinUsernameLabel.Text = "Username:"
        '
        'JoinUsernameBox
        '
        Me.JoinUsernameBox.Location = New System.Drawing.Point(101, 178)
        Me.JoinUsernameBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.JoinUsernameBox.Name = "JoinUsernameBox"
        Me.JoinUsernameBox.Size = New System.Drawing.Size(149, 26)
        Me.JoinUsernameBox.TabIndex = 7
        Me.JoinUsernameBox.Text = "Player"
        '
        'JoinUserIdBox
        '
        Me.JoinUserIdBox.Location = New System.Drawing.Point(101, 212)
        Me.JoinUserIdBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.JoinUserIdBox.Name = "JoinUserIdBox"
        Me.JoinUserIdBox.Size = New System.Drawing.Size(149, 26)
        Me.JoinUserIdBox.TabIndex = 8
        Me.JoinUserIdBox.Text = "0"
        '
        'JoinUserIdLabel
        '
        Me.JoinUserIdLabel.AutoSize = True
        Me.JoinUserIdLabel.Location = New System.Drawing.Point(14, 216)
        Me.JoinUserIdLabel.Name = "JoinUserIdLabel"
        Me.JoinUserIdLabel.Size = New System.Drawing.Size(61, 20)
        Me.JoinUserIdLabel.TabIndex = 9
        Me.JoinUserIdLabel.Text = "UserId:"
        '
        'JoinButton
        '
        Me.JoinButton.Location = New System.Drawing.Point(188, 267)
        Me.JoinButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.JoinButton.Name = "JoinButton"
        Me.JoinButton.Size = New System.Drawing.Size(125, 29)
        Me.JoinButton.TabIndex = 10
        Me.JoinButton.Text = "Join Server"
        Me.JoinButton.UseVisualStyleBackColor = True
        '
        'StartServerButton
        '
        Me.StartServerButton.Location = New System.Drawing.Point(101, 268)
        Me.StartServerButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.StartServerButton.Name = "StartServerButton"
        Me.StartServerButton.Size = New System.Drawing.Size(125, 28)
        Me.StartServerButton.TabIndex = 11
        Me.StartServerButton.Text = "Start Server"
        Me.StartServerButton.UseVisualStyleBackColor = True
        Me.StartServerButton.Visible = False
        '
        'PlaceIdBox
        '
        Me.PlaceIdBox.Location = New System.Drawing.Point(101, 142)
        Me.PlaceIdBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PlaceIdBox.Name = "PlaceIdBox"
        Me.PlaceIdBox.Size = New System.Drawing.Size(149, 26)
        Me.PlaceIdBox.TabIndex = 12
        Me.PlaceIdBox.Text = "47324"
        Me.PlaceIdBox.Visible = False
        '
        'PlaceIdLabel
        '
        Me.PlaceIdLabel.AutoSize = True
        Me.PlaceIdLabel.Location = New System.Drawing.Point(14, 142)
        Me.PlaceIdLabel.Name = "PlaceIdLabel"
        Me.PlaceIdLabel.Size = New System.Drawing.Size(66, 20)
        Me.PlaceIdLabel.TabIndex = 13
        Me.PlaceIdLabel.Text = "PlaceId:"
        Me.PlaceIdLabel.Visible = False
        '
        'OpenFileDialogButton
        '
        Me.OpenFileDialogButton.Location = New System.Drawing.Point(78, 184)
        Me.OpenFileDialogButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.OpenFileDialogButton.Name = "OpenFileDialogButton"
        Me.OpenFileDialogButton.Size = New System.Drawing.Size(173, 29)
        Me.OpenFileDialogButton.TabIndex = 16
        Me.OpenFileDialogButton.Text = "Open a RBXL"
        Me.OpenFileDialogButton.UseVisualStyleBackColor = True
        Me.OpenFileDialogButton.Visible = False
        '
        'PlaceClearButton
        '
        Me.PlaceClearButton.Location = New System.Drawing.Point(78, 220)
        Me.PlaceClearButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PlaceClearButton.Name = "PlaceClearButton"
        Me.PlaceClearButton.Size = New System.Drawing.Size(173, 29)
        Me.PlaceClearButton.TabIndex = 17
        Me.PlaceClearButton.Text = "Clear RBXL selection"
        Me.PlaceClearButton.UseVisualStyleBackColor = True
        Me.PlaceClearButton.Visible = False
        '
        'CJoinButton
        '
        Me.CJoinButton.Location = New System.Drawing.Point(20, 267)
        Me.CJoinButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CJoinButton.Name = "CJoinButton"
        Me.CJoinButton.Size = New System.Drawing.Size(125, 29)
        Me.CJoinButton.TabIndex = 18
        Me.CJoinButton.Text = "CJoin Key"
        Me.CJoinButton.UseVisualStyleBackColor = True
        '
        'MenuBar
        '
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsMenu, Me.ToolsMenu})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.Size = New System.Drawing.Size(333, 33)
        Me.MenuBar.TabIndex = 19
        Me.MenuBar.Text = "MenuBar"
        '
        'SettingsMenu
        '
        Me.SettingsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsBandwidthMenu, Me.SettingsDataMenu})
        Me.SettingsMenu.Name = "SettingsMenu"
        Me.SettingsMenu.Size = New System.Drawing.Size(88, 29)
        Me.SettingsMenu.Text = "Settings"
        '
        'SettingsBandwidthMenu
        '
        Me.SettingsBandwidthMenu.AutoToolTip = True
        Me.SettingsBandwidthMenu.CheckOnClick = True
        Me.SettingsBandwidthMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsBandwidthBox})
        Me.SettingsBandwidthMenu.Image = Global.RBXPrivateLauncher.My.Resources.Resources.connect
        Me.SettingsBandwidthMenu.Name = "SettingsBandwidthMenu"
        Me.SettingsBandwidthMenu.Size = New System.Drawing.Size(266, 30)
        Me.SettingsBandwidthMenu.Text = "Bandwidth Limit (KBPS)"
        Me.SettingsBandwidthMenu.ToolTipText = "Outgoing bandwidth limit (Server and client). Check this box to enable limits."
        '
        'SettingsBandwidthBox
        '
        Me.SettingsBandwidthBox.Enabled = False
        Me.SettingsBandwidthBox.Name = "SettingsBandwidthBox"
        Me.SettingsBandwidthBox.Size = New System.Drawing.Size(100, 31)
        Me.SettingsBandwidthBox.Text = "0"
        '
        'SettingsDataMenu
        '
        Me.SettingsDataMenu.AutoToolTip = True
        Me.SettingsDataMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsUsernameMenu, Me.SettingsUserIdMenu})
        Me.SettingsDataMenu.Image = Global.RBXPrivateLauncher.My.Resources.Resources.user_edit
        Me.SettingsDataMenu.Name = "SettingsDataMenu"
        Me.SettingsDataMenu.Size = New System.Drawing.Size(266, 30)
        Me.SettingsDataMenu.Text = "User Information"
        Me.SettingsDataMenu.ToolTipText = "Provides options for setting the default username and userId."
        '
        'SettingsUsernameMenu
        '
        Me.SettingsUsernameMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsUsernameBox})
        Me.SettingsUsernameMenu.Name = "SettingsUsernameMenu"
        Me.SettingsUsernameMenu.Size = New System.Drawing.Size(193, 30)
        Me.SettingsUsernameMenu.Text = "Set Username"
        '
        'SettingsUsernameBox
        '
        Me.SettingsUsernameBox.Name = "SettingsUsernameBox"
        Me.SettingsUsernameBox.Size = New System.Drawing.Size(100, 31)
        Me.SettingsUsernameBox.Text = "Player"
        '
        'SettingsUserIdMenu
        '
        Me.SettingsUserIdMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsUserIdBox})
        Me.SettingsUserIdMenu.Name = "SettingsUserIdMenu"
        Me.SettingsUserIdMenu.Size = New System.Drawing.Size(193, 30)
        Me.SettingsUserIdMenu.Text = "Set UserId"
        '
        'SettingsUserIdBox
        '
        Me.SettingsUserIdBox.Name = "SettingsUserIdBox"
        Me.SettingsUserIdBox.Size = New System.Drawing.Size(100, 31)
        Me.SettingsUserIdBox.Text = "0"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsPingButton})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(67, 29)
        Me.ToolsMenu.Text = "Tools"
        '
        'ToolsPingButton
        '
        Me.ToolsPingButton.Name = "ToolsPingButton"
        Me.ToolsPingButton.Size = New System.Drawing.Size(136, 30)
        Me.ToolsPingButton.Text = "Ping ..."
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 326)
        Me.Controls.Add(Me.CJoinButton)
        Me.Controls.Add(Me.PlaceClearButton)
        Me.Controls.Add(Me.OpenFileDialogButton)
        Me.Controls.Add(Me.PlaceIdLabel)
        Me.Controls.Add(Me.PlaceIdBox)
        Me.Controls.Add(Me.StartServerButton)
        Me.Controls.Add(Me.JoinButton)
        Me.Controls.Add(Me.JoinUserIdLabel)
        Me.Controls.Add(Me.JoinUserIdBox)
        Me.Controls.Add(Me.JoinUsernameBox)
        Me.Controls.Add(Me.JoinUsernameLabel)
        Me.Controls.Add(Me.JoinIPLabel)
        Me.Controls.Add(Me.JoinIPBox)
        Me.Controls.Add(Me.MainPortBox)
        Me.Controls.Add(Me.MainPortLabel)
        Me.Controls.Add(Me.ModeBox)
        Me.Controls.Add(Me.ModeLabel)
        Me.Controls.Add(Me.MenuBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuBar
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(355, 381)
        Me.MinimumSize = New System.Drawing.Size(355, 381)
        Me.Name = "Main"
        Me.Text = "RBXPri Launcher"
        Me.MenuBar.ResumeLayout(False)
        Me.MenuBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ModeLabel As System.Windows.Forms.Label
    Friend WithEvents ModeBox As System.Windows.Forms.ComboBox
    Friend WithEvents MainPortLabel As System.Windows.Forms.Label
    Friend WithEvents MainPortBox As System.Windows.Forms.TextBox
    Friend WithEvents JoinIPBox As System.Windows.Forms.TextBox
    Friend WithEvents JoinIPLabel As System.Windows.Forms.Label
    Friend WithEvents JoinUsernameLabel As System.Windows.Forms.Label
    Friend WithEvents JoinUsernameBox As System.Windows.Forms.TextBox
    Friend WithEvents JoinUserIdBox As System.Windows.Forms.TextBox
    Friend WithEvents JoinUserIdLabel As System.Windows.Forms.Label
    Friend WithEvents JoinButton As System.Windows.Forms.Button
    Friend WithEvents StartServerButton As System.Windows.Forms.Button
    Friend WithEvents PlaceIdBox As System.Windows.Forms.TextBox
    Friend WithEvents PlaceIdLabel As System.Windows.Forms.Label
    Friend WithEvents PlaceFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialogButton As System.Windows.Forms.Button
    Friend WithEvents PlaceClearButton As System.Windows.Forms.Button
    Friend WithEvents CJoinButton As System.Windows.Forms.Button
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsBandwidthMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsBandwidthBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SettingsDataMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsUsernameMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsUsernameBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SettingsUserIdMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsUserIdBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsPingButton As System.Windows.Forms.ToolStripMenuItem

End Class
