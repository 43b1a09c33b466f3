Partial Class SettingsScheduler
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._mainMenu = New System.Windows.Forms.MainMenu()
        Me._schedulerSettingsCancelItem = New System.Windows.Forms.MenuItem()
        Me._schedulerSettingsOkItem = New System.Windows.Forms.MenuItem()
        Me._schedulerPanel1 = New System.Windows.Forms.Panel()
        Me._schedulerServiceActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label1 = New System.Windows.Forms.Label()
        Me._schedulerServiceNameTextBox = New System.Windows.Forms.TextBox()
        Me._schedulerTabControl = New System.Windows.Forms.TabControl()
        Me._timeplanTabPage = New System.Windows.Forms.TabPage()
        Me._scanningTabPage = New System.Windows.Forms.TabPage()
        Me._executeTabPage = New System.Windows.Forms.TabPage()
        Me._checkTabPage = New System.Windows.Forms.TabPage()
        Me._timePlanActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label2 = New System.Windows.Forms.Label()
        Me._timeplanTimeStartPicker = New System.Windows.Forms.DateTimePicker()
        Me._label3 = New System.Windows.Forms.Label()
        Me._timeplanTimeEndPicker = New System.Windows.Forms.DateTimePicker()
        Me._timeplanMondayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanTuesdayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanWednesdayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanThursdayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanFridayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanSaturdayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timeplanSundayCheckBox = New System.Windows.Forms.CheckBox()
        Me._timePlanAddButton = New System.Windows.Forms.Button()
        Me._deleteButton = New System.Windows.Forms.Button()
        Me._timePlanCheckListBox = New System.Windows.Forms.ListBox()
        Me._scanImapIdleActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label4 = New System.Windows.Forms.Label()
        Me._label5 = New System.Windows.Forms.Label()
        Me._mailboxesListBox = New System.Windows.Forms.ListBox()
        Me._imapIdleAddButton = New System.Windows.Forms.Button()
        Me._imapIdleRemoveButton = New System.Windows.Forms.Button()
        Me._scanImapIdleListBox = New System.Windows.Forms.ListBox()
        Me._imapIdleEmailExistsResetCheckBox = New System.Windows.Forms.CheckBox()
        Me._imapIdleFileExistActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label6 = New System.Windows.Forms.Label()
        Me._imapIdleFileExistTextBox = New System.Windows.Forms.TextBox()
        Me._imapIdleFileNotExistActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label7 = New System.Windows.Forms.Label()
        Me._imapIdleFileNotExistTextBox = New System.Windows.Forms.TextBox()
        Me._imapIdleApplRunningActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label8 = New System.Windows.Forms.Label()
        Me._imapIdleApplRunningTextBox = New System.Windows.Forms.TextBox()
        Me._imapIdleApplNotRunningActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label9 = New System.Windows.Forms.Label()
        Me._imapIdleApplNotRunningTextBox = New System.Windows.Forms.TextBox()
        Me._scanWheelTimeActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label10 = New System.Windows.Forms.Label()
        Me._scanWheelTimeUpDown = New System.Windows.Forms.NumericUpDown()
        Me._scanFileExistActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label11 = New System.Windows.Forms.Label()
        Me._scanFileExistTextBox = New System.Windows.Forms.TextBox()
        Me._scanFileNotExistActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label12 = New System.Windows.Forms.Label()
        Me._scanFileNotExistTextBox = New System.Windows.Forms.TextBox()
        Me._scanApplRunningActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label13 = New System.Windows.Forms.Label()
        Me._scanApplRunningTextBox = New System.Windows.Forms.TextBox()
        Me._scanApplNotRunningActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label14 = New System.Windows.Forms.Label()
        Me._scanApplNotRunningTextBox = New System.Windows.Forms.TextBox()
        Me._pollMailboxActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._pollMailboxWaitForAnswerCheckBox = New System.Windows.Forms.CheckBox()
        Me._label15 = New System.Windows.Forms.Label()
        Me._label16 = New System.Windows.Forms.Label()
        Me._pollMailboxesListBox = New System.Windows.Forms.ListBox()
        Me._pollAddButton = New System.Windows.Forms.Button()
        Me._pollRemoveButton = New System.Windows.Forms.Button()
        Me._executePollMailboxesListBox = New System.Windows.Forms.ListBox()
        Me._cmdActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label17 = New System.Windows.Forms.Label()
        Me._cmdTextBox = New System.Windows.Forms.TextBox()
        Me._label18 = New System.Windows.Forms.Label()
        Me._cmdParameterTextBox = New System.Windows.Forms.TextBox()
        Me._createActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label19 = New System.Windows.Forms.Label()
        Me._createTextBox = New System.Windows.Forms.TextBox()
        Me._deleteActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label20 = New System.Windows.Forms.Label()
        Me._deleteTextBox = New System.Windows.Forms.TextBox()
        Me._killActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label21 = New System.Windows.Forms.Label()
        Me._killTextBox = New System.Windows.Forms.TextBox()
        Me._playSoundActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label22 = New System.Windows.Forms.Label()
        Me._playSoundTextBox = New System.Windows.Forms.TextBox()
        Me._switchActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._switchRadioActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._panel1 = New System.Windows.Forms.Panel()
        Me._switchRadioOnRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchRadioOffRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchRadioToggleRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchGprsActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._panel2 = New System.Windows.Forms.Panel()
        Me._switchGprsOnRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchGprsOffRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchGprsToggleRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchWlanActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._panel3 = New System.Windows.Forms.Panel()
        Me._switchWlanOnRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchWlanOffRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchWlanToggleRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._panel4 = New System.Windows.Forms.Panel()
        Me._switchBluetoothOnRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothOffRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothToggleRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothActiveAltCheckBox = New System.Windows.Forms.CheckBox()
        Me._panel5 = New System.Windows.Forms.Panel()
        Me._switchBluetoothOnAltRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothOffAltRadioButton = New System.Windows.Forms.RadioButton()
        Me._switchBluetoothToggleAltRadioButton = New System.Windows.Forms.RadioButton()
        Me._regKeyGprsActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._regKeyGprsAlwaysOnCheckBox = New System.Windows.Forms.CheckBox()
        Me._label23 = New System.Windows.Forms.Label()
        Me._regKeyGprsIdleTimeUpDown = New System.Windows.Forms.NumericUpDown()
        Me._powerWakeupActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._powerSleepActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._label24 = New System.Windows.Forms.Label()
        Me._powerSleepTimeUpDown = New System.Windows.Forms.NumericUpDown()
        Me._powerSleepAlterCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionActiveAdvCheckBox = New System.Windows.Forms.CheckBox()
        Me._label25 = New System.Windows.Forms.Label()
        Me._networkConnectionServerTextBox = New System.Windows.Forms.TextBox()
        Me._label26 = New System.Windows.Forms.Label()
        Me._networkConnectionServerPortUpDown = New System.Windows.Forms.NumericUpDown()
        Me._networkConnectionServerPortSslCheckBox = New System.Windows.Forms.CheckBox()
        Me._label27 = New System.Windows.Forms.Label()
        Me._networkConnectionComboBox = New System.Windows.Forms.ComboBox()
        Me._networkConnectionSpecStrictCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionSpecAlternativeCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionRoamingCheckBox = New System.Windows.Forms.CheckBox()
        Me._label28 = New System.Windows.Forms.Label()
        Me._networkConnectionRefreshUpDown = New System.Windows.Forms.NumericUpDown()
        Me._networkConnectionResetCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionRestartCheckBox = New System.Windows.Forms.CheckBox()
        Me._networkConnectionDoNotResetCheckBox = New System.Windows.Forms.CheckBox()
        Me._schedulerPanel1.SuspendLayout()
        Me._schedulerTabControl.SuspendLayout()
        Me._timeplanTabPage.SuspendLayout()
        Me._scanningTabPage.SuspendLayout()
        Me._executeTabPage.SuspendLayout()
        Me._checkTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'schedulerPanel1
        '
        Me._schedulerPanel1.Location = New System.Drawing.Point(0, 0)
        Me._schedulerPanel1.Name = "_schedulerPanel1"
        Me._schedulerPanel1.Size = New System.Drawing.Size(400, 56)
        Me._schedulerPanel1.Dock = System.Windows.Forms.DockStyle.Top
        '
        'schedulerServiceActiveCheckBox
        '
        Me._schedulerServiceActiveCheckBox.Location = New System.Drawing.Point(6, 6)
        Me._schedulerServiceActiveCheckBox.Name = "_schedulerServiceActiveCheckBox"
        Me._schedulerServiceActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._schedulerServiceActiveCheckBox.Text = "Scheduler service active"
        '
        'label1
        '
        Me._label1.Location = New System.Drawing.Point(6, 35)
        Me._label1.Name = "_label1"
        Me._label1.Size = New System.Drawing.Size(130, 18)
        Me._label1.Text = "Profile name:"
        '
        'schedulerServiceNameTextBox
        '
        Me._schedulerServiceNameTextBox.Location = New System.Drawing.Point(141, 32)
        Me._schedulerServiceNameTextBox.Name = "_schedulerServiceNameTextBox"
        Me._schedulerServiceNameTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'schedulerTabControl
        '
        Me._schedulerTabControl.Location = New System.Drawing.Point(0, 56)
        Me._schedulerTabControl.Name = "_schedulerTabControl"
        Me._schedulerTabControl.Size = New System.Drawing.Size(400, 470)
        Me._schedulerTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'timeplanTabPage
        '
        Me._timeplanTabPage.AutoScroll = True
        Me._timeplanTabPage.Name = "_timeplanTabPage"
        Me._timeplanTabPage.Text = "Time plan"
        '
        'scanningTabPage
        '
        Me._scanningTabPage.AutoScroll = True
        Me._scanningTabPage.Name = "_scanningTabPage"
        Me._scanningTabPage.Text = "Scanning"
        '
        'executeTabPage
        '
        Me._executeTabPage.AutoScroll = True
        Me._executeTabPage.Name = "_executeTabPage"
        Me._executeTabPage.Text = "Execute"
        '
        'checkTabPage
        '
        Me._checkTabPage.AutoScroll = True
        Me._checkTabPage.Name = "_checkTabPage"
        Me._checkTabPage.Text = "Network"
        '
        'timePlanActiveCheckBox
        '
        Me._timePlanActiveCheckBox.Location = New System.Drawing.Point(6, 6)
        Me._timePlanActiveCheckBox.Name = "_timePlanActiveCheckBox"
        Me._timePlanActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._timePlanActiveCheckBox.Text = "Time plan active"
        '
        'label2
        '
        Me._label2.Location = New System.Drawing.Point(6, 35)
        Me._label2.Name = "_label2"
        Me._label2.Size = New System.Drawing.Size(130, 18)
        Me._label2.Text = "Start:"
        '
        'timeplanTimeStartPicker
        '
        Me._timeplanTimeStartPicker.Location = New System.Drawing.Point(141, 32)
        Me._timeplanTimeStartPicker.Name = "_timeplanTimeStartPicker"
        Me._timeplanTimeStartPicker.Size = New System.Drawing.Size(110, 20)
        Me._timeplanTimeStartPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me._timeplanTimeStartPicker.CustomFormat = "HH:mm:ss"
        Me._timeplanTimeStartPicker.ShowUpDown = True
        '
        'label3
        '
        Me._label3.Location = New System.Drawing.Point(6, 61)
        Me._label3.Name = "_label3"
        Me._label3.Size = New System.Drawing.Size(130, 18)
        Me._label3.Text = "End:"
        '
        'timeplanTimeEndPicker
        '
        Me._timeplanTimeEndPicker.Location = New System.Drawing.Point(141, 58)
        Me._timeplanTimeEndPicker.Name = "_timeplanTimeEndPicker"
        Me._timeplanTimeEndPicker.Size = New System.Drawing.Size(110, 20)
        Me._timeplanTimeEndPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me._timeplanTimeEndPicker.CustomFormat = "HH:mm:ss"
        Me._timeplanTimeEndPicker.ShowUpDown = True
        '
        'timeplanMondayCheckBox
        '
        Me._timeplanMondayCheckBox.Location = New System.Drawing.Point(6, 84)
        Me._timeplanMondayCheckBox.Name = "_timeplanMondayCheckBox"
        Me._timeplanMondayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanMondayCheckBox.Text = "Mo"
        '
        'timeplanTuesdayCheckBox
        '
        Me._timeplanTuesdayCheckBox.Location = New System.Drawing.Point(58, 84)
        Me._timeplanTuesdayCheckBox.Name = "_timeplanTuesdayCheckBox"
        Me._timeplanTuesdayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanTuesdayCheckBox.Text = "Tu"
        '
        'timeplanWednesdayCheckBox
        '
        Me._timeplanWednesdayCheckBox.Location = New System.Drawing.Point(110, 84)
        Me._timeplanWednesdayCheckBox.Name = "_timeplanWednesdayCheckBox"
        Me._timeplanWednesdayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanWednesdayCheckBox.Text = "We"
        '
        'timeplanThursdayCheckBox
        '
        Me._timeplanThursdayCheckBox.Location = New System.Drawing.Point(162, 84)
        Me._timeplanThursdayCheckBox.Name = "_timeplanThursdayCheckBox"
        Me._timeplanThursdayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanThursdayCheckBox.Text = "Th"
        '
        'timeplanFridayCheckBox
        '
        Me._timeplanFridayCheckBox.Location = New System.Drawing.Point(214, 84)
        Me._timeplanFridayCheckBox.Name = "_timeplanFridayCheckBox"
        Me._timeplanFridayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanFridayCheckBox.Text = "Fr"
        '
        'timeplanSaturdayCheckBox
        '
        Me._timeplanSaturdayCheckBox.Location = New System.Drawing.Point(266, 84)
        Me._timeplanSaturdayCheckBox.Name = "_timeplanSaturdayCheckBox"
        Me._timeplanSaturdayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanSaturdayCheckBox.Text = "Sa"
        '
        'timeplanSundayCheckBox
        '
        Me._timeplanSundayCheckBox.Location = New System.Drawing.Point(318, 84)
        Me._timeplanSundayCheckBox.Name = "_timeplanSundayCheckBox"
        Me._timeplanSundayCheckBox.Size = New System.Drawing.Size(52, 22)
        Me._timeplanSundayCheckBox.Text = "Su"
        '
        'timePlanAddButton
        '
        Me._timePlanAddButton.Location = New System.Drawing.Point(6, 110)
        Me._timePlanAddButton.Name = "_timePlanAddButton"
        Me._timePlanAddButton.Size = New System.Drawing.Size(85, 24)
        Me._timePlanAddButton.Text = "Add"
        '
        'deleteButton
        '
        Me._deleteButton.Location = New System.Drawing.Point(96, 110)
        Me._deleteButton.Name = "_deleteButton"
        Me._deleteButton.Size = New System.Drawing.Size(85, 24)
        Me._deleteButton.Text = "Delete"
        '
        'timePlanCheckListBox
        '
        Me._timePlanCheckListBox.Location = New System.Drawing.Point(6, 140)
        Me._timePlanCheckListBox.Name = "_timePlanCheckListBox"
        Me._timePlanCheckListBox.Size = New System.Drawing.Size(360, 150)
        '
        'scanImapIdleActiveCheckBox
        '
        Me._scanImapIdleActiveCheckBox.Location = New System.Drawing.Point(6, 6)
        Me._scanImapIdleActiveCheckBox.Name = "_scanImapIdleActiveCheckBox"
        Me._scanImapIdleActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanImapIdleActiveCheckBox.Text = "IMAP IDLE push active"
        '
        'label4
        '
        Me._label4.Location = New System.Drawing.Point(6, 35)
        Me._label4.Name = "_label4"
        Me._label4.Size = New System.Drawing.Size(160, 18)
        Me._label4.Text = "Mailboxes:"
        '
        'label5
        '
        Me._label5.Location = New System.Drawing.Point(216, 35)
        Me._label5.Name = "_label5"
        Me._label5.Size = New System.Drawing.Size(160, 18)
        Me._label5.Text = "Watched:"
        '
        'mailboxesListBox
        '
        Me._mailboxesListBox.Location = New System.Drawing.Point(6, 54)
        Me._mailboxesListBox.Name = "_mailboxesListBox"
        Me._mailboxesListBox.Size = New System.Drawing.Size(160, 80)
        '
        'imapIdleAddButton
        '
        Me._imapIdleAddButton.Location = New System.Drawing.Point(171, 64)
        Me._imapIdleAddButton.Name = "_imapIdleAddButton"
        Me._imapIdleAddButton.Size = New System.Drawing.Size(40, 24)
        Me._imapIdleAddButton.Text = ">"
        '
        'imapIdleRemoveButton
        '
        Me._imapIdleRemoveButton.Location = New System.Drawing.Point(171, 98)
        Me._imapIdleRemoveButton.Name = "_imapIdleRemoveButton"
        Me._imapIdleRemoveButton.Size = New System.Drawing.Size(40, 24)
        Me._imapIdleRemoveButton.Text = "<"
        '
        'scanImapIdleListBox
        '
        Me._scanImapIdleListBox.Location = New System.Drawing.Point(216, 54)
        Me._scanImapIdleListBox.Name = "_scanImapIdleListBox"
        Me._scanImapIdleListBox.Size = New System.Drawing.Size(160, 80)
        '
        'imapIdleEmailExistsResetCheckBox
        '
        Me._imapIdleEmailExistsResetCheckBox.Location = New System.Drawing.Point(6, 140)
        Me._imapIdleEmailExistsResetCheckBox.Name = "_imapIdleEmailExistsResetCheckBox"
        Me._imapIdleEmailExistsResetCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._imapIdleEmailExistsResetCheckBox.Text = "Any change of the message count is new mail"
        '
        'imapIdleFileExistActiveCheckBox
        '
        Me._imapIdleFileExistActiveCheckBox.Location = New System.Drawing.Point(6, 166)
        Me._imapIdleFileExistActiveCheckBox.Name = "_imapIdleFileExistActiveCheckBox"
        Me._imapIdleFileExistActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._imapIdleFileExistActiveCheckBox.Text = "Only if this file exists"
        '
        'label6
        '
        Me._label6.Location = New System.Drawing.Point(6, 195)
        Me._label6.Name = "_label6"
        Me._label6.Size = New System.Drawing.Size(130, 18)
        Me._label6.Text = "File exists:"
        '
        'imapIdleFileExistTextBox
        '
        Me._imapIdleFileExistTextBox.Location = New System.Drawing.Point(141, 192)
        Me._imapIdleFileExistTextBox.Name = "_imapIdleFileExistTextBox"
        Me._imapIdleFileExistTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'imapIdleFileNotExistActiveCheckBox
        '
        Me._imapIdleFileNotExistActiveCheckBox.Location = New System.Drawing.Point(6, 218)
        Me._imapIdleFileNotExistActiveCheckBox.Name = "_imapIdleFileNotExistActiveCheckBox"
        Me._imapIdleFileNotExistActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._imapIdleFileNotExistActiveCheckBox.Text = "Only if this file does not exist"
        '
        'label7
        '
        Me._label7.Location = New System.Drawing.Point(6, 247)
        Me._label7.Name = "_label7"
        Me._label7.Size = New System.Drawing.Size(130, 18)
        Me._label7.Text = "File not exists:"
        '
        'imapIdleFileNotExistTextBox
        '
        Me._imapIdleFileNotExistTextBox.Location = New System.Drawing.Point(141, 244)
        Me._imapIdleFileNotExistTextBox.Name = "_imapIdleFileNotExistTextBox"
        Me._imapIdleFileNotExistTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'imapIdleApplRunningActiveCheckBox
        '
        Me._imapIdleApplRunningActiveCheckBox.Location = New System.Drawing.Point(6, 270)
        Me._imapIdleApplRunningActiveCheckBox.Name = "_imapIdleApplRunningActiveCheckBox"
        Me._imapIdleApplRunningActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._imapIdleApplRunningActiveCheckBox.Text = "Only if this task runs"
        '
        'label8
        '
        Me._label8.Location = New System.Drawing.Point(6, 299)
        Me._label8.Name = "_label8"
        Me._label8.Size = New System.Drawing.Size(130, 18)
        Me._label8.Text = "Task running:"
        '
        'imapIdleApplRunningTextBox
        '
        Me._imapIdleApplRunningTextBox.Location = New System.Drawing.Point(141, 296)
        Me._imapIdleApplRunningTextBox.Name = "_imapIdleApplRunningTextBox"
        Me._imapIdleApplRunningTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'imapIdleApplNotRunningActiveCheckBox
        '
        Me._imapIdleApplNotRunningActiveCheckBox.Location = New System.Drawing.Point(6, 322)
        Me._imapIdleApplNotRunningActiveCheckBox.Name = "_imapIdleApplNotRunningActiveCheckBox"
        Me._imapIdleApplNotRunningActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._imapIdleApplNotRunningActiveCheckBox.Text = "Only if this task does not run"
        '
        'label9
        '
        Me._label9.Location = New System.Drawing.Point(6, 351)
        Me._label9.Name = "_label9"
        Me._label9.Size = New System.Drawing.Size(130, 18)
        Me._label9.Text = "Task not running:"
        '
        'imapIdleApplNotRunningTextBox
        '
        Me._imapIdleApplNotRunningTextBox.Location = New System.Drawing.Point(141, 348)
        Me._imapIdleApplNotRunningTextBox.Name = "_imapIdleApplNotRunningTextBox"
        Me._imapIdleApplNotRunningTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'scanWheelTimeActiveCheckBox
        '
        Me._scanWheelTimeActiveCheckBox.Location = New System.Drawing.Point(6, 374)
        Me._scanWheelTimeActiveCheckBox.Name = "_scanWheelTimeActiveCheckBox"
        Me._scanWheelTimeActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanWheelTimeActiveCheckBox.Text = "Scan wheel time active"
        '
        'label10
        '
        Me._label10.Location = New System.Drawing.Point(6, 403)
        Me._label10.Name = "_label10"
        Me._label10.Size = New System.Drawing.Size(130, 18)
        Me._label10.Text = "Wheel time (s):"
        '
        'scanWheelTimeUpDown
        '
        Me._scanWheelTimeUpDown.Location = New System.Drawing.Point(141, 400)
        Me._scanWheelTimeUpDown.Name = "_scanWheelTimeUpDown"
        Me._scanWheelTimeUpDown.Size = New System.Drawing.Size(90, 20)
        Me._scanWheelTimeUpDown.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        '
        'scanFileExistActiveCheckBox
        '
        Me._scanFileExistActiveCheckBox.Location = New System.Drawing.Point(6, 426)
        Me._scanFileExistActiveCheckBox.Name = "_scanFileExistActiveCheckBox"
        Me._scanFileExistActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanFileExistActiveCheckBox.Text = "Plan only if this file exists"
        '
        'label11
        '
        Me._label11.Location = New System.Drawing.Point(6, 455)
        Me._label11.Name = "_label11"
        Me._label11.Size = New System.Drawing.Size(130, 18)
        Me._label11.Text = "File exists:"
        '
        'scanFileExistTextBox
        '
        Me._scanFileExistTextBox.Location = New System.Drawing.Point(141, 452)
        Me._scanFileExistTextBox.Name = "_scanFileExistTextBox"
        Me._scanFileExistTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'scanFileNotExistActiveCheckBox
        '
        Me._scanFileNotExistActiveCheckBox.Location = New System.Drawing.Point(6, 478)
        Me._scanFileNotExistActiveCheckBox.Name = "_scanFileNotExistActiveCheckBox"
        Me._scanFileNotExistActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanFileNotExistActiveCheckBox.Text = "Plan only if this file does not exist"
        '
        'label12
        '
        Me._label12.Location = New System.Drawing.Point(6, 507)
        Me._label12.Name = "_label12"
        Me._label12.Size = New System.Drawing.Size(130, 18)
        Me._label12.Text = "File not exists:"
        '
        'scanFileNotExistTextBox
        '
        Me._scanFileNotExistTextBox.Location = New System.Drawing.Point(141, 504)
        Me._scanFileNotExistTextBox.Name = "_scanFileNotExistTextBox"
        Me._scanFileNotExistTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'scanApplRunningActiveCheckBox
        '
        Me._scanApplRunningActiveCheckBox.Location = New System.Drawing.Point(6, 530)
        Me._scanApplRunningActiveCheckBox.Name = "_scanApplRunningActiveCheckBox"
        Me._scanApplRunningActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanApplRunningActiveCheckBox.Text = "Plan only if this task runs"
        '
        'label13
        '
        Me._label13.Location = New System.Drawing.Point(6, 559)
        Me._label13.Name = "_label13"
        Me._label13.Size = New System.Drawing.Size(130, 18)
        Me._label13.Text = "Task running:"
        '
        'scanApplRunningTextBox
        '
        Me._scanApplRunningTextBox.Location = New System.Drawing.Point(141, 556)
        Me._scanApplRunningTextBox.Name = "_scanApplRunningTextBox"
        Me._scanApplRunningTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'scanApplNotRunningActiveCheckBox
        '
        Me._scanApplNotRunningActiveCheckBox.Location = New System.Drawing.Point(6, 582)
        Me._scanApplNotRunningActiveCheckBox.Name = "_scanApplNotRunningActiveCheckBox"
        Me._scanApplNotRunningActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._scanApplNotRunningActiveCheckBox.Text = "Plan only if this task does not run"
        '
        'label14
        '
        Me._label14.Location = New System.Drawing.Point(6, 611)
        Me._label14.Name = "_label14"
        Me._label14.Size = New System.Drawing.Size(130, 18)
        Me._label14.Text = "Task not running:"
        '
        'scanApplNotRunningTextBox
        '
        Me._scanApplNotRunningTextBox.Location = New System.Drawing.Point(141, 608)
        Me._scanApplNotRunningTextBox.Name = "_scanApplNotRunningTextBox"
        Me._scanApplNotRunningTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'pollMailboxActiveCheckBox
        '
        Me._pollMailboxActiveCheckBox.Location = New System.Drawing.Point(6, 6)
        Me._pollMailboxActiveCheckBox.Name = "_pollMailboxActiveCheckBox"
        Me._pollMailboxActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._pollMailboxActiveCheckBox.Text = "Poll mail accounts"
        '
        'pollMailboxWaitForAnswerCheckBox
        '
        Me._pollMailboxWaitForAnswerCheckBox.Location = New System.Drawing.Point(6, 32)
        Me._pollMailboxWaitForAnswerCheckBox.Name = "_pollMailboxWaitForAnswerCheckBox"
        Me._pollMailboxWaitForAnswerCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._pollMailboxWaitForAnswerCheckBox.Text = "Wait for the answer"
        '
        'label15
        '
        Me._label15.Location = New System.Drawing.Point(6, 61)
        Me._label15.Name = "_label15"
        Me._label15.Size = New System.Drawing.Size(160, 18)
        Me._label15.Text = "Mail accounts:"
        '
        'label16
        '
        Me._label16.Location = New System.Drawing.Point(216, 61)
        Me._label16.Name = "_label16"
        Me._label16.Size = New System.Drawing.Size(160, 18)
        Me._label16.Text = "Polled:"
        '
        'pollMailboxesListBox
        '
        Me._pollMailboxesListBox.Location = New System.Drawing.Point(6, 80)
        Me._pollMailboxesListBox.Name = "_pollMailboxesListBox"
        Me._pollMailboxesListBox.Size = New System.Drawing.Size(160, 80)
        '
        'pollAddButton
        '
        Me._pollAddButton.Location = New System.Drawing.Point(171, 90)
        Me._pollAddButton.Name = "_pollAddButton"
        Me._pollAddButton.Size = New System.Drawing.Size(40, 24)
        Me._pollAddButton.Text = ">"
        '
        'pollRemoveButton
        '
        Me._pollRemoveButton.Location = New System.Drawing.Point(171, 124)
        Me._pollRemoveButton.Name = "_pollRemoveButton"
        Me._pollRemoveButton.Size = New System.Drawing.Size(40, 24)
        Me._pollRemoveButton.Text = "<"
        '
        'executePollMailboxesListBox
        '
        Me._executePollMailboxesListBox.Location = New System.Drawing.Point(216, 80)
        Me._executePollMailboxesListBox.Name = "_executePollMailboxesListBox"
        Me._executePollMailboxesListBox.Size = New System.Drawing.Size(160, 80)
        '
        'cmdActiveCheckBox
        '
        Me._cmdActiveCheckBox.Location = New System.Drawing.Point(6, 166)
        Me._cmdActiveCheckBox.Name = "_cmdActiveCheckBox"
        Me._cmdActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._cmdActiveCheckBox.Text = "Run command"
        '
        'label17
        '
        Me._label17.Location = New System.Drawing.Point(6, 195)
        Me._label17.Name = "_label17"
        Me._label17.Size = New System.Drawing.Size(130, 18)
        Me._label17.Text = "Command:"
        '
        'cmdTextBox
        '
        Me._cmdTextBox.Location = New System.Drawing.Point(141, 192)
        Me._cmdTextBox.Name = "_cmdTextBox"
        Me._cmdTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'label18
        '
        Me._label18.Location = New System.Drawing.Point(6, 221)
        Me._label18.Name = "_label18"
        Me._label18.Size = New System.Drawing.Size(130, 18)
        Me._label18.Text = "Parameter:"
        '
        'cmdParameterTextBox
        '
        Me._cmdParameterTextBox.Location = New System.Drawing.Point(141, 218)
        Me._cmdParameterTextBox.Name = "_cmdParameterTextBox"
        Me._cmdParameterTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'createActiveCheckBox
        '
        Me._createActiveCheckBox.Location = New System.Drawing.Point(6, 244)
        Me._createActiveCheckBox.Name = "_createActiveCheckBox"
        Me._createActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._createActiveCheckBox.Text = "Create file"
        '
        'label19
        '
        Me._label19.Location = New System.Drawing.Point(6, 273)
        Me._label19.Name = "_label19"
        Me._label19.Size = New System.Drawing.Size(130, 18)
        Me._label19.Text = "File:"
        '
        'createTextBox
        '
        Me._createTextBox.Location = New System.Drawing.Point(141, 270)
        Me._createTextBox.Name = "_createTextBox"
        Me._createTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'deleteActiveCheckBox
        '
        Me._deleteActiveCheckBox.Location = New System.Drawing.Point(6, 296)
        Me._deleteActiveCheckBox.Name = "_deleteActiveCheckBox"
        Me._deleteActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._deleteActiveCheckBox.Text = "Delete file"
        '
        'label20
        '
        Me._label20.Location = New System.Drawing.Point(6, 325)
        Me._label20.Name = "_label20"
        Me._label20.Size = New System.Drawing.Size(130, 18)
        Me._label20.Text = "File:"
        '
        'deleteTextBox
        '
        Me._deleteTextBox.Location = New System.Drawing.Point(141, 322)
        Me._deleteTextBox.Name = "_deleteTextBox"
        Me._deleteTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'killActiveCheckBox
        '
        Me._killActiveCheckBox.Location = New System.Drawing.Point(6, 348)
        Me._killActiveCheckBox.Name = "_killActiveCheckBox"
        Me._killActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._killActiveCheckBox.Text = "Kill task"
        '
        'label21
        '
        Me._label21.Location = New System.Drawing.Point(6, 377)
        Me._label21.Name = "_label21"
        Me._label21.Size = New System.Drawing.Size(130, 18)
        Me._label21.Text = "Task:"
        '
        'killTextBox
        '
        Me._killTextBox.Location = New System.Drawing.Point(141, 374)
        Me._killTextBox.Name = "_killTextBox"
        Me._killTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'playSoundActiveCheckBox
        '
        Me._playSoundActiveCheckBox.Location = New System.Drawing.Point(6, 400)
        Me._playSoundActiveCheckBox.Name = "_playSoundActiveCheckBox"
        Me._playSoundActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._playSoundActiveCheckBox.Text = "Play sound"
        '
        'label22
        '
        Me._label22.Location = New System.Drawing.Point(6, 429)
        Me._label22.Name = "_label22"
        Me._label22.Size = New System.Drawing.Size(130, 18)
        Me._label22.Text = "Sound file:"
        '
        'playSoundTextBox
        '
        Me._playSoundTextBox.Location = New System.Drawing.Point(141, 426)
        Me._playSoundTextBox.Name = "_playSoundTextBox"
        Me._playSoundTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'switchActiveCheckBox
        '
        Me._switchActiveCheckBox.Location = New System.Drawing.Point(6, 452)
        Me._switchActiveCheckBox.Name = "_switchActiveCheckBox"
        Me._switchActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchActiveCheckBox.Text = "Switch devices"
        '
        'switchRadioActiveCheckBox
        '
        Me._switchRadioActiveCheckBox.Location = New System.Drawing.Point(6, 478)
        Me._switchRadioActiveCheckBox.Name = "_switchRadioActiveCheckBox"
        Me._switchRadioActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchRadioActiveCheckBox.Text = "Phone radio"
        '
        'panel1
        '
        Me._panel1.Location = New System.Drawing.Point(26, 504)
        Me._panel1.Name = "_panel1"
        Me._panel1.Size = New System.Drawing.Size(340, 24)
        '
        'switchRadioOnRadioButton
        '
        Me._switchRadioOnRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._switchRadioOnRadioButton.Name = "_switchRadioOnRadioButton"
        Me._switchRadioOnRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchRadioOnRadioButton.Text = "On"
        '
        'switchRadioOffRadioButton
        '
        Me._switchRadioOffRadioButton.Location = New System.Drawing.Point(112, 0)
        Me._switchRadioOffRadioButton.Name = "_switchRadioOffRadioButton"
        Me._switchRadioOffRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchRadioOffRadioButton.Text = "Off"
        '
        'switchRadioToggleRadioButton
        '
        Me._switchRadioToggleRadioButton.Location = New System.Drawing.Point(224, 0)
        Me._switchRadioToggleRadioButton.Name = "_switchRadioToggleRadioButton"
        Me._switchRadioToggleRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchRadioToggleRadioButton.Text = "Toggle"
        '
        'switchGprsActiveCheckBox
        '
        Me._switchGprsActiveCheckBox.Location = New System.Drawing.Point(6, 532)
        Me._switchGprsActiveCheckBox.Name = "_switchGprsActiveCheckBox"
        Me._switchGprsActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchGprsActiveCheckBox.Text = "GPRS"
        '
        'panel2
        '
        Me._panel2.Location = New System.Drawing.Point(26, 558)
        Me._panel2.Name = "_panel2"
        Me._panel2.Size = New System.Drawing.Size(340, 24)
        '
        'switchGprsOnRadioButton
        '
        Me._switchGprsOnRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._switchGprsOnRadioButton.Name = "_switchGprsOnRadioButton"
        Me._switchGprsOnRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchGprsOnRadioButton.Text = "On"
        '
        'switchGprsOffRadioButton
        '
        Me._switchGprsOffRadioButton.Location = New System.Drawing.Point(112, 0)
        Me._switchGprsOffRadioButton.Name = "_switchGprsOffRadioButton"
        Me._switchGprsOffRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchGprsOffRadioButton.Text = "Off"
        '
        'switchGprsToggleRadioButton
        '
        Me._switchGprsToggleRadioButton.Location = New System.Drawing.Point(224, 0)
        Me._switchGprsToggleRadioButton.Name = "_switchGprsToggleRadioButton"
        Me._switchGprsToggleRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchGprsToggleRadioButton.Text = "Toggle"
        '
        'switchWlanActiveCheckBox
        '
        Me._switchWlanActiveCheckBox.Location = New System.Drawing.Point(6, 586)
        Me._switchWlanActiveCheckBox.Name = "_switchWlanActiveCheckBox"
        Me._switchWlanActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchWlanActiveCheckBox.Text = "WLAN"
        '
        'panel3
        '
        Me._panel3.Location = New System.Drawing.Point(26, 612)
        Me._panel3.Name = "_panel3"
        Me._panel3.Size = New System.Drawing.Size(340, 24)
        '
        'switchWlanOnRadioButton
        '
        Me._switchWlanOnRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._switchWlanOnRadioButton.Name = "_switchWlanOnRadioButton"
        Me._switchWlanOnRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchWlanOnRadioButton.Text = "On"
        '
        'switchWlanOffRadioButton
        '
        Me._switchWlanOffRadioButton.Location = New System.Drawing.Point(112, 0)
        Me._switchWlanOffRadioButton.Name = "_switchWlanOffRadioButton"
        Me._switchWlanOffRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchWlanOffRadioButton.Text = "Off"
        '
        'switchWlanToggleRadioButton
        '
        Me._switchWlanToggleRadioButton.Location = New System.Drawing.Point(224, 0)
        Me._switchWlanToggleRadioButton.Name = "_switchWlanToggleRadioButton"
        Me._switchWlanToggleRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchWlanToggleRadioButton.Text = "Toggle"
        '
        'switchBluetoothActiveCheckBox
        '
        Me._switchBluetoothActiveCheckBox.Location = New System.Drawing.Point(6, 640)
        Me._switchBluetoothActiveCheckBox.Name = "_switchBluetoothActiveCheckBox"
        Me._switchBluetoothActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchBluetoothActiveCheckBox.Text = "Bluetooth"
        '
        'panel4
        '
        Me._panel4.Location = New System.Drawing.Point(26, 666)
        Me._panel4.Name = "_panel4"
        Me._panel4.Size = New System.Drawing.Size(340, 24)
        '
        'switchBluetoothOnRadioButton
        '
        Me._switchBluetoothOnRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._switchBluetoothOnRadioButton.Name = "_switchBluetoothOnRadioButton"
        Me._switchBluetoothOnRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothOnRadioButton.Text = "On"
        '
        'switchBluetoothOffRadioButton
        '
        Me._switchBluetoothOffRadioButton.Location = New System.Drawing.Point(112, 0)
        Me._switchBluetoothOffRadioButton.Name = "_switchBluetoothOffRadioButton"
        Me._switchBluetoothOffRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothOffRadioButton.Text = "Off"
        '
        'switchBluetoothToggleRadioButton
        '
        Me._switchBluetoothToggleRadioButton.Location = New System.Drawing.Point(224, 0)
        Me._switchBluetoothToggleRadioButton.Name = "_switchBluetoothToggleRadioButton"
        Me._switchBluetoothToggleRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothToggleRadioButton.Text = "Toggle"
        '
        'switchBluetoothActiveAltCheckBox
        '
        Me._switchBluetoothActiveAltCheckBox.Location = New System.Drawing.Point(6, 694)
        Me._switchBluetoothActiveAltCheckBox.Name = "_switchBluetoothActiveAltCheckBox"
        Me._switchBluetoothActiveAltCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._switchBluetoothActiveAltCheckBox.Text = "Bluetooth (alternative)"
        '
        'panel5
        '
        Me._panel5.Location = New System.Drawing.Point(26, 720)
        Me._panel5.Name = "_panel5"
        Me._panel5.Size = New System.Drawing.Size(340, 24)
        '
        'switchBluetoothOnAltRadioButton
        '
        Me._switchBluetoothOnAltRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._switchBluetoothOnAltRadioButton.Name = "_switchBluetoothOnAltRadioButton"
        Me._switchBluetoothOnAltRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothOnAltRadioButton.Text = "On"
        '
        'switchBluetoothOffAltRadioButton
        '
        Me._switchBluetoothOffAltRadioButton.Location = New System.Drawing.Point(112, 0)
        Me._switchBluetoothOffAltRadioButton.Name = "_switchBluetoothOffAltRadioButton"
        Me._switchBluetoothOffAltRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothOffAltRadioButton.Text = "Off"
        '
        'switchBluetoothToggleAltRadioButton
        '
        Me._switchBluetoothToggleAltRadioButton.Location = New System.Drawing.Point(224, 0)
        Me._switchBluetoothToggleAltRadioButton.Name = "_switchBluetoothToggleAltRadioButton"
        Me._switchBluetoothToggleAltRadioButton.Size = New System.Drawing.Size(110, 22)
        Me._switchBluetoothToggleAltRadioButton.Text = "Toggle"
        '
        'regKeyGprsActiveCheckBox
        '
        Me._regKeyGprsActiveCheckBox.Location = New System.Drawing.Point(6, 748)
        Me._regKeyGprsActiveCheckBox.Name = "_regKeyGprsActiveCheckBox"
        Me._regKeyGprsActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._regKeyGprsActiveCheckBox.Text = "GPRS registry settings"
        '
        'regKeyGprsAlwaysOnCheckBox
        '
        Me._regKeyGprsAlwaysOnCheckBox.Location = New System.Drawing.Point(6, 774)
        Me._regKeyGprsAlwaysOnCheckBox.Name = "_regKeyGprsAlwaysOnCheckBox"
        Me._regKeyGprsAlwaysOnCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._regKeyGprsAlwaysOnCheckBox.Text = "GPRS always on"
        '
        'label23
        '
        Me._label23.Location = New System.Drawing.Point(6, 803)
        Me._label23.Name = "_label23"
        Me._label23.Size = New System.Drawing.Size(130, 18)
        Me._label23.Text = "GPRS idle time (s):"
        '
        'regKeyGprsIdleTimeUpDown
        '
        Me._regKeyGprsIdleTimeUpDown.Location = New System.Drawing.Point(141, 800)
        Me._regKeyGprsIdleTimeUpDown.Name = "_regKeyGprsIdleTimeUpDown"
        Me._regKeyGprsIdleTimeUpDown.Size = New System.Drawing.Size(90, 20)
        Me._regKeyGprsIdleTimeUpDown.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        '
        'powerWakeupActiveCheckBox
        '
        Me._powerWakeupActiveCheckBox.Location = New System.Drawing.Point(6, 826)
        Me._powerWakeupActiveCheckBox.Name = "_powerWakeupActiveCheckBox"
        Me._powerWakeupActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._powerWakeupActiveCheckBox.Text = "Wake up"
        '
        'powerSleepActiveCheckBox
        '
        Me._powerSleepActiveCheckBox.Location = New System.Drawing.Point(6, 852)
        Me._powerSleepActiveCheckBox.Name = "_powerSleepActiveCheckBox"
        Me._powerSleepActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._powerSleepActiveCheckBox.Text = "Sleep after the plan"
        '
        'label24
        '
        Me._label24.Location = New System.Drawing.Point(6, 881)
        Me._label24.Name = "_label24"
        Me._label24.Size = New System.Drawing.Size(130, 18)
        Me._label24.Text = "Sleep time (s):"
        '
        'powerSleepTimeUpDown
        '
        Me._powerSleepTimeUpDown.Location = New System.Drawing.Point(141, 878)
        Me._powerSleepTimeUpDown.Name = "_powerSleepTimeUpDown"
        Me._powerSleepTimeUpDown.Size = New System.Drawing.Size(90, 20)
        Me._powerSleepTimeUpDown.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        '
        'powerSleepAlterCheckBox
        '
        Me._powerSleepAlterCheckBox.Location = New System.Drawing.Point(6, 904)
        Me._powerSleepAlterCheckBox.Name = "_powerSleepAlterCheckBox"
        Me._powerSleepAlterCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._powerSleepAlterCheckBox.Text = "Alternative sleep"
        '
        'networkConnectionActiveCheckBox
        '
        Me._networkConnectionActiveCheckBox.Location = New System.Drawing.Point(6, 6)
        Me._networkConnectionActiveCheckBox.Name = "_networkConnectionActiveCheckBox"
        Me._networkConnectionActiveCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionActiveCheckBox.Text = "Network connection check"
        '
        'networkConnectionActiveAdvCheckBox
        '
        Me._networkConnectionActiveAdvCheckBox.Location = New System.Drawing.Point(6, 32)
        Me._networkConnectionActiveAdvCheckBox.Name = "_networkConnectionActiveAdvCheckBox"
        Me._networkConnectionActiveAdvCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionActiveAdvCheckBox.Text = "Advanced check"
        '
        'label25
        '
        Me._label25.Location = New System.Drawing.Point(6, 61)
        Me._label25.Name = "_label25"
        Me._label25.Size = New System.Drawing.Size(130, 18)
        Me._label25.Text = "Server:"
        '
        'networkConnectionServerTextBox
        '
        Me._networkConnectionServerTextBox.Location = New System.Drawing.Point(141, 58)
        Me._networkConnectionServerTextBox.Name = "_networkConnectionServerTextBox"
        Me._networkConnectionServerTextBox.Size = New System.Drawing.Size(230, 20)
        '
        'label26
        '
        Me._label26.Location = New System.Drawing.Point(6, 87)
        Me._label26.Name = "_label26"
        Me._label26.Size = New System.Drawing.Size(130, 18)
        Me._label26.Text = "Port:"
        '
        'networkConnectionServerPortUpDown
        '
        Me._networkConnectionServerPortUpDown.Location = New System.Drawing.Point(141, 84)
        Me._networkConnectionServerPortUpDown.Name = "_networkConnectionServerPortUpDown"
        Me._networkConnectionServerPortUpDown.Size = New System.Drawing.Size(90, 20)
        Me._networkConnectionServerPortUpDown.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        '
        'networkConnectionServerPortSslCheckBox
        '
        Me._networkConnectionServerPortSslCheckBox.Location = New System.Drawing.Point(6, 110)
        Me._networkConnectionServerPortSslCheckBox.Name = "_networkConnectionServerPortSslCheckBox"
        Me._networkConnectionServerPortSslCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionServerPortSslCheckBox.Text = "SSL"
        '
        'label27
        '
        Me._label27.Location = New System.Drawing.Point(6, 139)
        Me._label27.Name = "_label27"
        Me._label27.Size = New System.Drawing.Size(130, 18)
        Me._label27.Text = "Connection:"
        '
        'networkConnectionComboBox
        '
        Me._networkConnectionComboBox.Location = New System.Drawing.Point(141, 136)
        Me._networkConnectionComboBox.Name = "_networkConnectionComboBox"
        Me._networkConnectionComboBox.Size = New System.Drawing.Size(230, 21)
        Me._networkConnectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'networkConnectionSpecStrictCheckBox
        '
        Me._networkConnectionSpecStrictCheckBox.Location = New System.Drawing.Point(6, 164)
        Me._networkConnectionSpecStrictCheckBox.Name = "_networkConnectionSpecStrictCheckBox"
        Me._networkConnectionSpecStrictCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionSpecStrictCheckBox.Text = "Only this connection"
        '
        'networkConnectionSpecAlternativeCheckBox
        '
        Me._networkConnectionSpecAlternativeCheckBox.Location = New System.Drawing.Point(6, 190)
        Me._networkConnectionSpecAlternativeCheckBox.Name = "_networkConnectionSpecAlternativeCheckBox"
        Me._networkConnectionSpecAlternativeCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionSpecAlternativeCheckBox.Text = "Alternative connection"
        '
        'networkConnectionRoamingCheckBox
        '
        Me._networkConnectionRoamingCheckBox.Location = New System.Drawing.Point(6, 216)
        Me._networkConnectionRoamingCheckBox.Name = "_networkConnectionRoamingCheckBox"
        Me._networkConnectionRoamingCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionRoamingCheckBox.Text = "Also when roaming"
        '
        'label28
        '
        Me._label28.Location = New System.Drawing.Point(6, 245)
        Me._label28.Name = "_label28"
        Me._label28.Size = New System.Drawing.Size(130, 18)
        Me._label28.Text = "Refresh (s):"
        '
        'networkConnectionRefreshUpDown
        '
        Me._networkConnectionRefreshUpDown.Location = New System.Drawing.Point(141, 242)
        Me._networkConnectionRefreshUpDown.Name = "_networkConnectionRefreshUpDown"
        Me._networkConnectionRefreshUpDown.Size = New System.Drawing.Size(90, 20)
        Me._networkConnectionRefreshUpDown.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        '
        'networkConnectionResetCheckBox
        '
        Me._networkConnectionResetCheckBox.Location = New System.Drawing.Point(6, 268)
        Me._networkConnectionResetCheckBox.Name = "_networkConnectionResetCheckBox"
        Me._networkConnectionResetCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionResetCheckBox.Text = "Reset connection"
        '
        'networkConnectionRestartCheckBox
        '
        Me._networkConnectionRestartCheckBox.Location = New System.Drawing.Point(6, 294)
        Me._networkConnectionRestartCheckBox.Name = "_networkConnectionRestartCheckBox"
        Me._networkConnectionRestartCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionRestartCheckBox.Text = "Restart connection"
        '
        'networkConnectionDoNotResetCheckBox
        '
        Me._networkConnectionDoNotResetCheckBox.Location = New System.Drawing.Point(6, 320)
        Me._networkConnectionDoNotResetCheckBox.Name = "_networkConnectionDoNotResetCheckBox"
        Me._networkConnectionDoNotResetCheckBox.Size = New System.Drawing.Size(360, 22)
        Me._networkConnectionDoNotResetCheckBox.Text = "Do not reset"
        Me.Controls.Add(Me._schedulerTabControl)
        Me.Controls.Add(Me._schedulerPanel1)
        Me._schedulerPanel1.Controls.Add(Me._schedulerServiceActiveCheckBox)
        Me._schedulerPanel1.Controls.Add(Me._label1)
        Me._schedulerPanel1.Controls.Add(Me._schedulerServiceNameTextBox)
        Me._schedulerTabControl.Controls.Add(Me._timeplanTabPage)
        Me._schedulerTabControl.Controls.Add(Me._scanningTabPage)
        Me._schedulerTabControl.Controls.Add(Me._executeTabPage)
        Me._schedulerTabControl.Controls.Add(Me._checkTabPage)
        Me._timeplanTabPage.Controls.Add(Me._timePlanActiveCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._label2)
        Me._timeplanTabPage.Controls.Add(Me._timeplanTimeStartPicker)
        Me._timeplanTabPage.Controls.Add(Me._label3)
        Me._timeplanTabPage.Controls.Add(Me._timeplanTimeEndPicker)
        Me._timeplanTabPage.Controls.Add(Me._timeplanMondayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanTuesdayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanWednesdayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanThursdayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanFridayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanSaturdayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timeplanSundayCheckBox)
        Me._timeplanTabPage.Controls.Add(Me._timePlanAddButton)
        Me._timeplanTabPage.Controls.Add(Me._deleteButton)
        Me._timeplanTabPage.Controls.Add(Me._timePlanCheckListBox)
        Me._scanningTabPage.Controls.Add(Me._scanImapIdleActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label4)
        Me._scanningTabPage.Controls.Add(Me._label5)
        Me._scanningTabPage.Controls.Add(Me._mailboxesListBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleAddButton)
        Me._scanningTabPage.Controls.Add(Me._imapIdleRemoveButton)
        Me._scanningTabPage.Controls.Add(Me._scanImapIdleListBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleEmailExistsResetCheckBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleFileExistActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label6)
        Me._scanningTabPage.Controls.Add(Me._imapIdleFileExistTextBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleFileNotExistActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label7)
        Me._scanningTabPage.Controls.Add(Me._imapIdleFileNotExistTextBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleApplRunningActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label8)
        Me._scanningTabPage.Controls.Add(Me._imapIdleApplRunningTextBox)
        Me._scanningTabPage.Controls.Add(Me._imapIdleApplNotRunningActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label9)
        Me._scanningTabPage.Controls.Add(Me._imapIdleApplNotRunningTextBox)
        Me._scanningTabPage.Controls.Add(Me._scanWheelTimeActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label10)
        Me._scanningTabPage.Controls.Add(Me._scanWheelTimeUpDown)
        Me._scanningTabPage.Controls.Add(Me._scanFileExistActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label11)
        Me._scanningTabPage.Controls.Add(Me._scanFileExistTextBox)
        Me._scanningTabPage.Controls.Add(Me._scanFileNotExistActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label12)
        Me._scanningTabPage.Controls.Add(Me._scanFileNotExistTextBox)
        Me._scanningTabPage.Controls.Add(Me._scanApplRunningActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label13)
        Me._scanningTabPage.Controls.Add(Me._scanApplRunningTextBox)
        Me._scanningTabPage.Controls.Add(Me._scanApplNotRunningActiveCheckBox)
        Me._scanningTabPage.Controls.Add(Me._label14)
        Me._scanningTabPage.Controls.Add(Me._scanApplNotRunningTextBox)
        Me._executeTabPage.Controls.Add(Me._pollMailboxActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._pollMailboxWaitForAnswerCheckBox)
        Me._executeTabPage.Controls.Add(Me._label15)
        Me._executeTabPage.Controls.Add(Me._label16)
        Me._executeTabPage.Controls.Add(Me._pollMailboxesListBox)
        Me._executeTabPage.Controls.Add(Me._pollAddButton)
        Me._executeTabPage.Controls.Add(Me._pollRemoveButton)
        Me._executeTabPage.Controls.Add(Me._executePollMailboxesListBox)
        Me._executeTabPage.Controls.Add(Me._cmdActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label17)
        Me._executeTabPage.Controls.Add(Me._cmdTextBox)
        Me._executeTabPage.Controls.Add(Me._label18)
        Me._executeTabPage.Controls.Add(Me._cmdParameterTextBox)
        Me._executeTabPage.Controls.Add(Me._createActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label19)
        Me._executeTabPage.Controls.Add(Me._createTextBox)
        Me._executeTabPage.Controls.Add(Me._deleteActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label20)
        Me._executeTabPage.Controls.Add(Me._deleteTextBox)
        Me._executeTabPage.Controls.Add(Me._killActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label21)
        Me._executeTabPage.Controls.Add(Me._killTextBox)
        Me._executeTabPage.Controls.Add(Me._playSoundActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label22)
        Me._executeTabPage.Controls.Add(Me._playSoundTextBox)
        Me._executeTabPage.Controls.Add(Me._switchActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._switchRadioActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._panel1)
        Me._executeTabPage.Controls.Add(Me._switchGprsActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._panel2)
        Me._executeTabPage.Controls.Add(Me._switchWlanActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._panel3)
        Me._executeTabPage.Controls.Add(Me._switchBluetoothActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._panel4)
        Me._executeTabPage.Controls.Add(Me._switchBluetoothActiveAltCheckBox)
        Me._executeTabPage.Controls.Add(Me._panel5)
        Me._executeTabPage.Controls.Add(Me._regKeyGprsActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._regKeyGprsAlwaysOnCheckBox)
        Me._executeTabPage.Controls.Add(Me._label23)
        Me._executeTabPage.Controls.Add(Me._regKeyGprsIdleTimeUpDown)
        Me._executeTabPage.Controls.Add(Me._powerWakeupActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._powerSleepActiveCheckBox)
        Me._executeTabPage.Controls.Add(Me._label24)
        Me._executeTabPage.Controls.Add(Me._powerSleepTimeUpDown)
        Me._executeTabPage.Controls.Add(Me._powerSleepAlterCheckBox)
        Me._panel1.Controls.Add(Me._switchRadioOnRadioButton)
        Me._panel1.Controls.Add(Me._switchRadioOffRadioButton)
        Me._panel1.Controls.Add(Me._switchRadioToggleRadioButton)
        Me._panel2.Controls.Add(Me._switchGprsOnRadioButton)
        Me._panel2.Controls.Add(Me._switchGprsOffRadioButton)
        Me._panel2.Controls.Add(Me._switchGprsToggleRadioButton)
        Me._panel3.Controls.Add(Me._switchWlanOnRadioButton)
        Me._panel3.Controls.Add(Me._switchWlanOffRadioButton)
        Me._panel3.Controls.Add(Me._switchWlanToggleRadioButton)
        Me._panel4.Controls.Add(Me._switchBluetoothOnRadioButton)
        Me._panel4.Controls.Add(Me._switchBluetoothOffRadioButton)
        Me._panel4.Controls.Add(Me._switchBluetoothToggleRadioButton)
        Me._panel5.Controls.Add(Me._switchBluetoothOnAltRadioButton)
        Me._panel5.Controls.Add(Me._switchBluetoothOffAltRadioButton)
        Me._panel5.Controls.Add(Me._switchBluetoothToggleAltRadioButton)
        Me._checkTabPage.Controls.Add(Me._networkConnectionActiveCheckBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionActiveAdvCheckBox)
        Me._checkTabPage.Controls.Add(Me._label25)
        Me._checkTabPage.Controls.Add(Me._networkConnectionServerTextBox)
        Me._checkTabPage.Controls.Add(Me._label26)
        Me._checkTabPage.Controls.Add(Me._networkConnectionServerPortUpDown)
        Me._checkTabPage.Controls.Add(Me._networkConnectionServerPortSslCheckBox)
        Me._checkTabPage.Controls.Add(Me._label27)
        Me._checkTabPage.Controls.Add(Me._networkConnectionComboBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionSpecStrictCheckBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionSpecAlternativeCheckBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionRoamingCheckBox)
        Me._checkTabPage.Controls.Add(Me._label28)
        Me._checkTabPage.Controls.Add(Me._networkConnectionRefreshUpDown)
        Me._checkTabPage.Controls.Add(Me._networkConnectionResetCheckBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionRestartCheckBox)
        Me._checkTabPage.Controls.Add(Me._networkConnectionDoNotResetCheckBox)
        '
        '_mainMenu
        '
        Me._mainMenu.MenuItems.Add(Me._schedulerSettingsCancelItem)
        Me._mainMenu.MenuItems.Add(Me._schedulerSettingsOkItem)
        Me._schedulerSettingsCancelItem.Text = "Cancel"
        Me._schedulerSettingsOkItem.Text = "Apply"
        '
        'SettingsScheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(400, 520)
        Me.Menu = Me._mainMenu
        Me.Name = "SettingsScheduler"
        Me.Text = "Scheduler profile"
        Me._schedulerPanel1.ResumeLayout(False)
        Me._schedulerTabControl.ResumeLayout(False)
        Me._timeplanTabPage.ResumeLayout(False)
        Me._scanningTabPage.ResumeLayout(False)
        Me._executeTabPage.ResumeLayout(False)
        Me._checkTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents _label62 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionRestartCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _networkConnectionResetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _networkConnectionRefreshUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label53 As System.Windows.Forms.Label
    Friend WithEvents _label52 As System.Windows.Forms.Label
    Friend WithEvents _label47 As System.Windows.Forms.Label
    Friend WithEvents _label30 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionRoamingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label51 As System.Windows.Forms.Label
    Friend WithEvents _extraPanel3 As System.Windows.Forms.Panel
    Private WithEvents _extraPanel2 As System.Windows.Forms.Panel
    Friend WithEvents _scanningPanel6 As System.Windows.Forms.Panel
    Friend WithEvents _scanningPanel5 As System.Windows.Forms.Panel
    Friend WithEvents _scanWheelTimeAbsolutePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _scanWheelTimeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label57 As System.Windows.Forms.Label
    Friend WithEvents _label58 As System.Windows.Forms.Label
    Friend WithEvents _scanFileExistActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _scanFileNotExistActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _scanApplRunningActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _scanApplNotRunningActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _scanApplNotRunningTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _scanApplRunningTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _scanFileNotExistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _scanFileExistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label22 As System.Windows.Forms.Label
    Friend WithEvents _label23 As System.Windows.Forms.Label
    Friend WithEvents _label25 As System.Windows.Forms.Label
    Friend WithEvents _label26 As System.Windows.Forms.Label
    Friend WithEvents _scanningPanel4 As System.Windows.Forms.Panel
    Friend WithEvents _scanWheelTimeActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label28 As System.Windows.Forms.Label
    Friend WithEvents _scanningPanel3 As System.Windows.Forms.Panel
    Friend WithEvents _imapIdlePanel4 As System.Windows.Forms.Panel
    Friend WithEvents _imapIdleEmailExistsResetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label46 As System.Windows.Forms.Label
    Friend WithEvents _imapIdlePanel3 As System.Windows.Forms.Panel
    Friend WithEvents _imapIdlePanel3d As System.Windows.Forms.Panel
    Friend WithEvents _mailboxesListBox As System.Windows.Forms.ListBox
    Friend WithEvents _imapIdlePanel3e As System.Windows.Forms.Panel
    Friend WithEvents _imapIdlePanel3c As System.Windows.Forms.Panel
    Friend WithEvents _imapIdleRemoveButton As System.Windows.Forms.Button
    Friend WithEvents _imapIdleAddButton As System.Windows.Forms.Button
    Friend WithEvents _imapIdlePanel3a1 As System.Windows.Forms.Panel
    Friend WithEvents _imapIdlePanel3b As System.Windows.Forms.Panel
    Friend WithEvents _scanImapIdleListBox As System.Windows.Forms.ListBox
    Friend WithEvents _imapIdlePanel3a As System.Windows.Forms.Panel
    Friend WithEvents _imapIdlePanel2 As System.Windows.Forms.Panel
    Friend WithEvents _label1 As System.Windows.Forms.Label
    Friend WithEvents _label16 As System.Windows.Forms.Label
    Friend WithEvents _scanningPanel2 As System.Windows.Forms.Panel
    Friend WithEvents _scanImapIdleActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label21 As System.Windows.Forms.Label
    Friend WithEvents _scanningPanel1 As System.Windows.Forms.Panel
    Friend WithEvents _label48 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel4 As System.Windows.Forms.Panel
    Friend WithEvents _executingPanel4c As System.Windows.Forms.Panel
    Friend WithEvents _pollMailboxWaitForAnswerCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label63 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel4b As System.Windows.Forms.Panel
    Friend WithEvents _executingPanel4b4 As System.Windows.Forms.Panel
    Friend WithEvents _pollMailboxesListBox As System.Windows.Forms.ListBox
    Friend WithEvents _executingPanel4b5 As System.Windows.Forms.Panel
    Friend WithEvents _executingPanel4b3 As System.Windows.Forms.Panel
    Friend WithEvents _pollRemoveButton As System.Windows.Forms.Button
    Friend WithEvents _pollAddButton As System.Windows.Forms.Button
    Friend WithEvents _executingPanel4b2 As System.Windows.Forms.Panel
    Friend WithEvents _executePollMailboxesListBox As System.Windows.Forms.ListBox
    Friend WithEvents _executingPanel4b1 As System.Windows.Forms.Panel
    Friend WithEvents _executingPanel4a As System.Windows.Forms.Panel
    Friend WithEvents _label4 As System.Windows.Forms.Label
    Friend WithEvents _label3 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel3 As System.Windows.Forms.Panel
    Friend WithEvents _pollMailboxActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label31 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel2 As System.Windows.Forms.Panel
    Friend WithEvents _powerWakeupActiveCheckBox As System.Windows.Forms.CheckBox
End Class
