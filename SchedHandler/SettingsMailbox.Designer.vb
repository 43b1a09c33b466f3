<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsMailbox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MiMailboxCancel = New System.Windows.Forms.MenuItem()
        Me.MiMailboxOk = New System.Windows.Forms.MenuItem()
        Me.PImapIdle1 = New System.Windows.Forms.Panel()
        Me.ChkBoxActiveIdleAdv = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TbPassword = New System.Windows.Forms.TextBox()
        Me.ChkSaveSettings = New System.Windows.Forms.CheckBox()
        Me.ChkSsl = New System.Windows.Forms.CheckBox()
        Me.NudPort = New System.Windows.Forms.NumericUpDown()
        Me.TbServer = New System.Windows.Forms.TextBox()
        Me.TbUserName = New System.Windows.Forms.TextBox()
        Me.TbBoxName = New System.Windows.Forms.TextBox()
        Me.ChkBoxActiveIdle = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PImapIdle2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ChkRefreshSocketReadPowersaving = New System.Windows.Forms.CheckBox()
        Me.NudRefreshSocketRead = New System.Windows.Forms.NumericUpDown()
        Me.NudRefreshSocketReset = New System.Windows.Forms.NumericUpDown()
        Me.TbBoxFolder = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PImapIdle3 = New System.Windows.Forms.Panel()
        Me.ChkRefreshSocketReadPowersavingAlter = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PImapIdle1.SuspendLayout()
        Me.PImapIdle2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MiMailboxCancel)
        Me.MainMenu1.MenuItems.Add(Me.MiMailboxOk)
        '
        'MiMailboxCancel
        '
        Me.MiMailboxCancel.Text = "Cancel"
        '
        'MiMailboxOk
        '
        Me.MiMailboxOk.Text = "Apply"
        '
        'PImapIdle1
        '
        Me.PImapIdle1.Controls.Add(Me.ChkBoxActiveIdleAdv)
        Me.PImapIdle1.Controls.Add(Me.Label12)
        Me.PImapIdle1.Controls.Add(Me.TbPassword)
        Me.PImapIdle1.Controls.Add(Me.ChkSaveSettings)
        Me.PImapIdle1.Controls.Add(Me.ChkSsl)
        Me.PImapIdle1.Controls.Add(Me.NudPort)
        Me.PImapIdle1.Controls.Add(Me.TbServer)
        Me.PImapIdle1.Controls.Add(Me.TbUserName)
        Me.PImapIdle1.Controls.Add(Me.TbBoxName)
        Me.PImapIdle1.Controls.Add(Me.ChkBoxActiveIdle)
        Me.PImapIdle1.Controls.Add(Me.Label7)
        Me.PImapIdle1.Controls.Add(Me.Label4)
        Me.PImapIdle1.Controls.Add(Me.Label3)
        Me.PImapIdle1.Controls.Add(Me.Label2)
        Me.PImapIdle1.Controls.Add(Me.Label1)
        Me.PImapIdle1.Controls.Add(Me.Label6)
        Me.PImapIdle1.Controls.Add(Me.Label20)
        Me.PImapIdle1.Controls.Add(Me.Label13)
        Me.PImapIdle1.Controls.Add(Me.Label9)
        Me.PImapIdle1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PImapIdle1.Location = New System.Drawing.Point(0, 0)
        Me.PImapIdle1.Name = "PImapIdle1"
        Me.PImapIdle1.Size = New System.Drawing.Size(240, 175)
        '
        'ChkBoxActiveIdleAdv
        '
        Me.ChkBoxActiveIdleAdv.Location = New System.Drawing.Point(118, 157)
        Me.ChkBoxActiveIdleAdv.Name = "ChkBoxActiveIdleAdv"
        Me.ChkBoxActiveIdleAdv.Size = New System.Drawing.Size(19, 19)
        Me.ChkBoxActiveIdleAdv.TabIndex = 180
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(6, 159)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 15)
        Me.Label12.Text = "Advanced:"
        '
        'TbPassword
        '
        Me.TbPassword.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TbPassword.Location = New System.Drawing.Point(71, 91)
        Me.TbPassword.Name = "TbPassword"
        Me.TbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TbPassword.Size = New System.Drawing.Size(152, 19)
        Me.TbPassword.TabIndex = 130
        '
        'ChkSaveSettings
        '
        Me.ChkSaveSettings.Checked = True
        Me.ChkSaveSettings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSaveSettings.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkSaveSettings.Location = New System.Drawing.Point(208, 90)
        Me.ChkSaveSettings.Name = "ChkSaveSettings"
        Me.ChkSaveSettings.Size = New System.Drawing.Size(19, 19)
        Me.ChkSaveSettings.TabIndex = 140
        Me.ChkSaveSettings.Visible = False
        '
        'ChkSsl
        '
        Me.ChkSsl.Checked = True
        Me.ChkSsl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSsl.Location = New System.Drawing.Point(208, 134)
        Me.ChkSsl.Name = "ChkSsl"
        Me.ChkSsl.Size = New System.Drawing.Size(19, 19)
        Me.ChkSsl.TabIndex = 170
        '
        'NudPort
        '
        Me.NudPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NudPort.Location = New System.Drawing.Point(71, 135)
        Me.NudPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NudPort.Name = "NudPort"
        Me.NudPort.Size = New System.Drawing.Size(62, 20)
        Me.NudPort.TabIndex = 160
        Me.NudPort.Value = New Decimal(New Integer() {993, 0, 0, 0})
        '
        'TbServer
        '
        Me.TbServer.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TbServer.Location = New System.Drawing.Point(71, 113)
        Me.TbServer.Name = "TbServer"
        Me.TbServer.Size = New System.Drawing.Size(152, 19)
        Me.TbServer.TabIndex = 150
        Me.TbServer.Text = "name@domain.X"
        '
        'TbUserName
        '
        Me.TbUserName.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TbUserName.Location = New System.Drawing.Point(71, 69)
        Me.TbUserName.Name = "TbUserName"
        Me.TbUserName.Size = New System.Drawing.Size(152, 19)
        Me.TbUserName.TabIndex = 120
        Me.TbUserName.Text = "user"
        '
        'TbBoxName
        '
        Me.TbBoxName.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TbBoxName.Location = New System.Drawing.Point(71, 47)
        Me.TbBoxName.Name = "TbBoxName"
        Me.TbBoxName.Size = New System.Drawing.Size(152, 19)
        Me.TbBoxName.TabIndex = 110
        Me.TbBoxName.Text = "mail.example"
        '
        'ChkBoxActiveIdle
        '
        Me.ChkBoxActiveIdle.Checked = True
        Me.ChkBoxActiveIdle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBoxActiveIdle.Location = New System.Drawing.Point(71, 25)
        Me.ChkBoxActiveIdle.Name = "ChkBoxActiveIdle"
        Me.ChkBoxActiveIdle.Size = New System.Drawing.Size(19, 19)
        Me.ChkBoxActiveIdle.TabIndex = 100
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(162, 137)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 15)
        Me.Label7.Text = "SSL"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(6, 137)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 20)
        Me.Label4.Text = "Port:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(6, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 20)
        Me.Label3.Text = "Server:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(6, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Password:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(6, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 20)
        Me.Label1.Text = "Username:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(6, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 20)
        Me.Label6.Text = "Boxname:"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label20.Location = New System.Drawing.Point(5, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(125, 20)
        Me.Label20.Text = "Mail server and login:"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(6, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 15)
        Me.Label13.Text = "ActiveIdle"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(155, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 15)
        Me.Label9.Text = "Save login"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label9.Visible = False
        '
        'PImapIdle2
        '
        Me.PImapIdle2.Controls.Add(Me.ChkRefreshSocketReadPowersavingAlter)
        Me.PImapIdle2.Controls.Add(Me.Label15)
        Me.PImapIdle2.Controls.Add(Me.Label8)
        Me.PImapIdle2.Controls.Add(Me.ChkRefreshSocketReadPowersaving)
        Me.PImapIdle2.Controls.Add(Me.NudRefreshSocketRead)
        Me.PImapIdle2.Controls.Add(Me.NudRefreshSocketReset)
        Me.PImapIdle2.Controls.Add(Me.TbBoxFolder)
        Me.PImapIdle2.Controls.Add(Me.Label11)
        Me.PImapIdle2.Controls.Add(Me.Label10)
        Me.PImapIdle2.Controls.Add(Me.Label5)
        Me.PImapIdle2.Controls.Add(Me.Label14)
        Me.PImapIdle2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PImapIdle2.Location = New System.Drawing.Point(0, 175)
        Me.PImapIdle2.Name = "PImapIdle2"
        Me.PImapIdle2.Size = New System.Drawing.Size(240, 0)
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(135, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 16)
        Me.Label8.Text = "Powersaving"
        '
        'ChkRefreshSocketReadPowersaving
        '
        Me.ChkRefreshSocketReadPowersaving.Checked = True
        Me.ChkRefreshSocketReadPowersaving.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRefreshSocketReadPowersaving.Location = New System.Drawing.Point(208, 47)
        Me.ChkRefreshSocketReadPowersaving.Name = "ChkRefreshSocketReadPowersaving"
        Me.ChkRefreshSocketReadPowersaving.Size = New System.Drawing.Size(19, 19)
        Me.ChkRefreshSocketReadPowersaving.TabIndex = 229
        '
        'NudRefreshSocketRead
        '
        Me.NudRefreshSocketRead.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NudRefreshSocketRead.Increment = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NudRefreshSocketRead.Location = New System.Drawing.Point(71, 47)
        Me.NudRefreshSocketRead.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudRefreshSocketRead.Name = "NudRefreshSocketRead"
        Me.NudRefreshSocketRead.Size = New System.Drawing.Size(62, 20)
        Me.NudRefreshSocketRead.TabIndex = 228
        Me.NudRefreshSocketRead.Value = New Decimal(New Integer() {420, 0, 0, 0})
        '
        'NudRefreshSocketReset
        '
        Me.NudRefreshSocketReset.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NudRefreshSocketReset.Increment = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NudRefreshSocketReset.Location = New System.Drawing.Point(71, 25)
        Me.NudRefreshSocketReset.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudRefreshSocketReset.Name = "NudRefreshSocketReset"
        Me.NudRefreshSocketReset.Size = New System.Drawing.Size(62, 20)
        Me.NudRefreshSocketReset.TabIndex = 227
        Me.NudRefreshSocketReset.Value = New Decimal(New Integer() {1800, 0, 0, 0})
        '
        'TbBoxFolder
        '
        Me.TbBoxFolder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TbBoxFolder.Location = New System.Drawing.Point(71, 3)
        Me.TbBoxFolder.Name = "TbBoxFolder"
        Me.TbBoxFolder.Size = New System.Drawing.Size(152, 19)
        Me.TbBoxFolder.TabIndex = 226
        Me.TbBoxFolder.Text = "INBOX.Treasure"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(135, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(71, 15)
        Me.Label11.Text = "Powersaving"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(6, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 16)
        Me.Label10.Text = "SocketRead: "
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(6, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 16)
        Me.Label5.Text = "SocketReset: "
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(6, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 20)
        Me.Label14.Text = "Folder:"
        '
        'PImapIdle3
        '
        Me.PImapIdle3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PImapIdle3.Location = New System.Drawing.Point(0, 175)
        Me.PImapIdle3.Name = "PImapIdle3"
        Me.PImapIdle3.Size = New System.Drawing.Size(240, 13)
        '
        'ChkRefreshSocketReadPowersavingAlter
        '
        Me.ChkRefreshSocketReadPowersavingAlter.Checked = True
        Me.ChkRefreshSocketReadPowersavingAlter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRefreshSocketReadPowersavingAlter.Location = New System.Drawing.Point(208, 67)
        Me.ChkRefreshSocketReadPowersavingAlter.Name = "ChkRefreshSocketReadPowersavingAlter"
        Me.ChkRefreshSocketReadPowersavingAlter.Size = New System.Drawing.Size(19, 19)
        Me.ChkRefreshSocketReadPowersavingAlter.TabIndex = 235
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(135, 70)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 15)
        Me.Label15.Text = "Powersaving"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SettingsMailbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 188)
        Me.Controls.Add(Me.PImapIdle3)
        Me.Controls.Add(Me.PImapIdle2)
        Me.Controls.Add(Me.PImapIdle1)
        Me.Menu = Me.MainMenu1
        Me.Name = "SettingsMailbox"
        Me.Text = "Mail server and login:"
        Me.PImapIdle1.ResumeLayout(False)
        Me.PImapIdle2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MiMailboxCancel As System.Windows.Forms.MenuItem
    Friend WithEvents MiMailboxOk As System.Windows.Forms.MenuItem
    Friend WithEvents PImapIdle1 As System.Windows.Forms.Panel
    Friend WithEvents ChkSsl As System.Windows.Forms.CheckBox
    Friend WithEvents NudPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkBoxActiveIdle As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSaveSettings As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TbBoxName As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TbUserName As System.Windows.Forms.TextBox
    Friend WithEvents TbPassword As System.Windows.Forms.TextBox
    Friend WithEvents TbServer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ChkBoxActiveIdleAdv As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PImapIdle2 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ChkRefreshSocketReadPowersaving As System.Windows.Forms.CheckBox
    Friend WithEvents NudRefreshSocketRead As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudRefreshSocketReset As System.Windows.Forms.NumericUpDown
    Friend WithEvents TbBoxFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PImapIdle3 As System.Windows.Forms.Panel
    Friend WithEvents ChkRefreshSocketReadPowersavingAlter As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
