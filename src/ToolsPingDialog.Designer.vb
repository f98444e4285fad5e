<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolsPingDialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PingHostLabel = New System.Windows.Forms.Label()
        Me.PingHostBox = New System.Windows.Forms.TextBox()
        Me.PingButton = New System.Windows.Forms.Button()
        Me.PingResultLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'PingHostLabel
        '
        Me.PingHostLabel.AutoSize = True
        Me.PingHostLabel.Location = New System.Drawing.Point(14, 17)
        Me.PingHostLabel.Name = "PingHostLabel"
        Me.PingHostLabel.Text = "Server IP:"
        '
        'PingHostBox
        '
        Me.PingHostBox.Location = New System.Drawing.Point(101, 14)
        Me.PingHostBox.Name = "PingHostBox"
        Me.PingHostBox.Size = New System.Drawing.Size(149, 26)
        Me.PingHostBox.TabIndex = 0
        Me.PingHostBox.Text = "127.0.0.1"
        '
        'PingButton
        '
        Me.PingButton.Location = New System.Drawing.Point(256, 12)
        Me.PingButton.Name = "PingButton"
        Me.PingButton.Size = New System.Drawing.Size(75, 29)
        Me.PingButton.TabIndex = 1
        Me.PingButton.Text = "Ping"
        Me.PingButton.UseVisualStyleBackColor = True
        '
        'PingResultLabel
        '
        Me.PingResultLabel.AutoSize = True
        Me.PingResultLabel.Location = New System.Drawing.Point(14, 54)
        Me.PingResultLabel.Name = "PingResultLabel"
        '
        'ToolsPingDialog
        '
        Me.AcceptButton = Me.PingButton
        Me.ClientSize = New System.Drawing.Size(345, 90)
        Me.Controls.Add(Me.PingHostLabel)
        Me.Controls.Add(Me.PingHostBox)
        Me.Controls.Add(Me.PingButton)
        Me.Controls.Add(Me.PingResultLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ToolsPingDialog"
        Me.Text = "Ping"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PingHostLabel As System.Windows.Forms.Label
    Friend WithEvents PingHostBox As System.Windows.Forms.TextBox
    Friend WithEvents PingButton As System.Windows.Forms.Button
    Friend WithEvents PingResultLabel As System.Windows.Forms.Label

End Class
