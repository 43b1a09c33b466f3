Partial Public Class SchedHandler

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._schedulerContextMenu = New System.Windows.Forms.ContextMenu()
        Me._schedulerCopyMenuItem = New System.Windows.Forms.MenuItem()
        Me._mainTabControl = New System.Windows.Forms.TabControl()
        Me._mainTabPage = New System.Windows.Forms.TabPage()
        Me._schedulerTabPage = New System.Windows.Forms.TabPage()
        Me._imapIdleTabPage = New System.Windows.Forms.TabPage()
        Me._miscTabPage = New System.Windows.Forms.TabPage()
        Me._startButton = New System.Windows.Forms.Button()
        Me._stopButton = New System.Windows.Forms.Button()
        Me._statusButton = New System.Windows.Forms.Button()
        Me._clearLogButton = New System.Windows.Forms.Button()
        Me._logUpdateCheckBox = New System.Windows.Forms.CheckBox()
        Me._logTextBox = New System.Windows.Forms.TextBox()
        Me._schedPlansListBox = New System.Windows.Forms.ListBox()
        Me._schedNewButton = New System.Windows.Forms.Button()
        Me._schedEditButton = New System.Windows.Forms.Button()
        Me._schedDeleteButton = New System.Windows.Forms.Button()
        Me._mailboxesListBox = New System.Windows.Forms.ListBox()
        Me._newButton = New System.Windows.Forms.Button()
        Me._editButton = New System.Windows.Forms.Button()
        Me._deleteButton = New System.Windows.Forms.Button()
        Me._logLabel = New System.Windows.Forms.Label()
        Me._logToFileNameTextBox = New System.Windows.Forms.TextBox()
        Me._miscLabel7 = New System.Windows.Forms.Label()
        Me._tracingLevelNumeric = New System.Windows.Forms.NumericUpDown()
        Me._tracingBasicSoundCheckBox = New System.Windows.Forms.CheckBox()
        Me._tracingBasicSoundNetCheckBox = New System.Windows.Forms.CheckBox()
        Me._tracingImapTrafficCheckBox = New System.Windows.Forms.CheckBox()
        Me._mainTabControl.SuspendLayout()
        Me._mainTabPage.SuspendLayout()
        Me._schedulerTabPage.SuspendLayout()
        Me._imapIdleTabPage.SuspendLayout()
        Me._miscTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainTabControl
        '
        Me._mainTabControl.Location = New System.Drawing.Point(0, 0)
        Me._mainTabControl.Name = "_mainTabControl"
        Me._mainTabControl.Size = New System.Drawing.Size(400, 460)
        Me._mainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'mainTabPage
        '
        Me._mainTabPage.Name = "_mainTabPage"
        Me._mainTabPage.Text = "Main"
        '
        'schedulerTabPage
        '
        Me._schedulerTabPage.Name = "_schedulerTabPage"
        Me._schedulerTabPage.Text = "Scheduler"
        '
        'imapIdleTabPage
        '
        Me._imapIdleTabPage.Name = "_imapIdleTabPage"
        Me._imapIdleTabPage.Text = "IMAP idle"
        '
        'miscTabPage
        '
        Me._miscTabPage.Name = "_miscTabPage"
        Me._miscTabPage.Text = "Misc"
        '
        'startButton
        '
        Me._startButton.Location = New System.Drawing.Point(6, 6)
        Me._startButton.Name = "_startButton"
        Me._startButton.Size = New System.Drawing.Size(85, 24)
        Me._startButton.Text = "Start"
        '
        'stopButton
        '
        Me._stopButton.Location = New System.Drawing.Point(96, 6)
        Me._stopButton.Name = "_stopButton"
        Me._stopButton.Size = New System.Drawing.Size(85, 24)
        Me._stopButton.Text = "Stop"
        '
        'statusButton
        '
        Me._statusButton.Location = New System.Drawing.Point(186, 6)
        Me._statusButton.Name = "_statusButton"
        Me._statusButton.Size = New System.Drawing.Size(85, 24)
        Me._statusButton.Text = "Status"
        '
        'clearLogButton
        '
        Me._clearLogButton.Location = New System.Drawing.Point(276, 6)
        Me._clearLogButton.Name = "_clearLogButton"
        Me._clearLogButton.Size = New System.Drawing.Size(85, 24)
        Me._clearLogButton.Text = "Clear log"
        '
        'logUpdateCheckBox
        '
        Me._logUpdateCheckBox.Location = New System.Drawing.Point(6, 36)
        Me._logUpdateCheckBox.Name = "_logUpdateCheckBox"
        Me._logUpdateCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._logUpdateCheckBox.Text = "Update the log"
        '
        'logTextBox
        '
        Me._logTextBox.Location = New System.Drawing.Point(6, 62)
        Me._logTextBox.Name = "_logTextBox"
        Me._logTextBox.Size = New System.Drawing.Size(380, 360)
        Me._logTextBox.Multiline = True
        Me._logTextBox.ReadOnly = True
        Me._logTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'schedPlansListBox
        '
        Me._schedPlansListBox.Location = New System.Drawing.Point(6, 6)
        Me._schedPlansListBox.Name = "_schedPlansListBox"
        Me._schedPlansListBox.Size = New System.Drawing.Size(360, 340)
        '
        'schedNewButton
        '
        Me._schedNewButton.Location = New System.Drawing.Point(6, 352)
        Me._schedNewButton.Name = "_schedNewButton"
        Me._schedNewButton.Size = New System.Drawing.Size(85, 24)
        Me._schedNewButton.Text = "New"
        '
        'schedEditButton
        '
        Me._schedEditButton.Location = New System.Drawing.Point(96, 352)
        Me._schedEditButton.Name = "_schedEditButton"
        Me._schedEditButton.Size = New System.Drawing.Size(85, 24)
        Me._schedEditButton.Text = "Edit"
        '
        'schedDeleteButton
        '
        Me._schedDeleteButton.Location = New System.Drawing.Point(186, 352)
        Me._schedDeleteButton.Name = "_schedDeleteButton"
        Me._schedDeleteButton.Size = New System.Drawing.Size(85, 24)
        Me._schedDeleteButton.Text = "Delete"
        '
        'mailboxesListBox
        '
        Me._mailboxesListBox.Location = New System.Drawing.Point(6, 6)
        Me._mailboxesListBox.Name = "_mailboxesListBox"
        Me._mailboxesListBox.Size = New System.Drawing.Size(360, 340)
        '
        'newButton
        '
        Me._newButton.Location = New System.Drawing.Point(6, 352)
        Me._newButton.Name = "_newButton"
        Me._newButton.Size = New System.Drawing.Size(85, 24)
        Me._newButton.Text = "New"
        '
        'editButton
        '
        Me._editButton.Location = New System.Drawing.Point(96, 352)
        Me._editButton.Name = "_editButton"
        Me._editButton.Size = New System.Drawing.Size(85, 24)
        Me._editButton.Text = "Edit"
        '
        'deleteButton
        '
        Me._deleteButton.Location = New System.Drawing.Point(186, 352)
        Me._deleteButton.Name = "_deleteButton"
        Me._deleteButton.Size = New System.Drawing.Size(85, 24)
        Me._deleteButton.Text = "Delete"
        '
        'logLabel
        '
        Me._logLabel.Location = New System.Drawing.Point(6, 9)
        Me._logLabel.Name = "_logLabel"
        Me._logLabel.Size = New System.Drawing.Size(130, 18)
        Me._logLabel.Text = "Log file:"
        '
        'logToFileNameTextBox
        '
        Me._logToFileNameTextBox.Location = New System.Drawing.Point(141, 6)
        Me._logToFileNameTextBox.Name = "_logToFileNameTextBox"
        Me._logToFileNameTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'miscLabel7
        '
        Me._miscLabel7.Location = New System.Drawing.Point(6, 35)
        Me._miscLabel7.Name = "_miscLabel7"
        Me._miscLabel7.Size = New System.Drawing.Size(130, 18)
        Me._miscLabel7.Text = "Trace level:"
        '
        'tracingLevelNumeric
        '
        Me._tracingLevelNumeric.Location = New System.Drawing.Point(141, 32)
        Me._tracingLevelNumeric.Name = "_tracingLevelNumeric"
        Me._tracingLevelNumeric.Size = New System.Drawing.Size(90, 20)
        Me._tracingLevelNumeric.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'tracingBasicSoundCheckBox
        '
        Me._tracingBasicSoundCheckBox.Location = New System.Drawing.Point(6, 58)
        Me._tracingBasicSoundCheckBox.Name = "_tracingBasicSoundCheckBox"
        Me._tracingBasicSoundCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._tracingBasicSoundCheckBox.Text = "Sound on service events"
        '
        'tracingBasicSoundNetCheckBox
        '
        Me._tracingBasicSoundNetCheckBox.Location = New System.Drawing.Point(6, 84)
        Me._tracingBasicSoundNetCheckBox.Name = "_tracingBasicSoundNetCheckBox"
        Me._tracingBasicSoundNetCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._tracingBasicSoundNetCheckBox.Text = "Sound on network events"
        '
        'tracingImapTrafficCheckBox
        '
        Me._tracingImapTrafficCheckBox.Location = New System.Drawing.Point(6, 110)
        Me._tracingImapTrafficCheckBox.Name = "_tracingImapTrafficCheckBox"
        Me._tracingImapTrafficCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._tracingImapTrafficCheckBox.Text = "Sound on IMAP traffic"
        Me.Controls.Add(Me._mainTabControl)
        Me._mainTabControl.Controls.Add(Me._mainTabPage)
        Me._mainTabControl.Controls.Add(Me._schedulerTabPage)
        Me._mainTabControl.Controls.Add(Me._imapIdleTabPage)
        Me._mainTabControl.Controls.Add(Me._miscTabPage)
        Me._mainTabPage.Controls.Add(Me._startButton)
        Me._mainTabPage.Controls.Add(Me._stopButton)
        Me._mainTabPage.Controls.Add(Me._statusButton)
        Me._mainTabPage.Controls.Add(Me._clearLogButton)
        Me._mainTabPage.Controls.Add(Me._logUpdateCheckBox)
        Me._mainTabPage.Controls.Add(Me._logTextBox)
        Me._schedulerTabPage.Controls.Add(Me._schedPlansListBox)
        Me._schedulerTabPage.Controls.Add(Me._schedNewButton)
        Me._schedulerTabPage.Controls.Add(Me._schedEditButton)
        Me._schedulerTabPage.Controls.Add(Me._schedDeleteButton)
        Me._imapIdleTabPage.Controls.Add(Me._mailboxesListBox)
        Me._imapIdleTabPage.Controls.Add(Me._newButton)
        Me._imapIdleTabPage.Controls.Add(Me._editButton)
        Me._imapIdleTabPage.Controls.Add(Me._deleteButton)
        Me._miscTabPage.Controls.Add(Me._logLabel)
        Me._miscTabPage.Controls.Add(Me._logToFileNameTextBox)
        Me._miscTabPage.Controls.Add(Me._miscLabel7)
        Me._miscTabPage.Controls.Add(Me._tracingLevelNumeric)
        Me._miscTabPage.Controls.Add(Me._tracingBasicSoundCheckBox)
        Me._miscTabPage.Controls.Add(Me._tracingBasicSoundNetCheckBox)
        Me._miscTabPage.Controls.Add(Me._tracingImapTrafficCheckBox)
        '
        '_schedulerContextMenu
        '
        Me._schedulerContextMenu.MenuItems.Add(Me._schedulerCopyMenuItem)
        Me._schedulerCopyMenuItem.Text = "Copy"
        Me._schedPlansListBox.ContextMenu = Me._schedulerContextMenu
        '
        'SchedHandler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(400, 460)
        Me.Name = "SchedHandler"
        Me.Text = "Scheduler"
        Me._mainTabControl.ResumeLayout(False)
        Me._mainTabPage.ResumeLayout(False)
        Me._schedulerTabPage.ResumeLayout(False)
        Me._imapIdleTabPage.ResumeLayout(False)
        Me._miscTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
