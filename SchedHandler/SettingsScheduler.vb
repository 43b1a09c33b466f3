' Manages scheduler settings in a Windows Forms dialog whose controls cover time plans, scanning,
' actions to execute, conditions to check and a network connection. The handlers here edit state
' held in the controls. Time plan entries are built as delimited strings in a list box. Mailbox
' entries move between paired list boxes through one shared helper. The OK and Cancel menu items
' both close the form and record which one was used in a public flag, which the code holding the
' form should read after it has closed.
Imports System.ComponentModel
Imports Microsoft.WindowsMobile.Status

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SettingsScheduler
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer
    Private _mainMenu As System.Windows.Forms.MainMenu
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach their handlers to these controls; assigning
    ''' a new control to such a field moves the attached handlers to that new control.
    ''' </summary>
    Friend WithEvents _schedulerSettingsCancelItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerSettingsOkItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerPanel2 As System.Windows.Forms.Panel
    Friend WithEvents _timeplanContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _scanLeftContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _scanRightContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _executeLeftContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _executeRightContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _timeplanAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents _timeplanEditItem As System.Windows.Forms.MenuItem
    Friend WithEvents _timeplanDeleteItem As System.Windows.Forms.MenuItem
    Friend WithEvents _pollRemoveItem As System.Windows.Forms.MenuItem
    Friend WithEvents _pollAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleRemoveItem As System.Windows.Forms.MenuItem
    Friend WithEvents _label5 As System.Windows.Forms.Label
    Friend WithEvents _schedulerServiceActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _schedulerServiceNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _schedulerPanel1 As System.Windows.Forms.Panel
    Friend WithEvents _schedulerTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _timeplanTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _timePlanMainPanel As System.Windows.Forms.Panel
    Friend WithEvents _scanningTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _executeTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _checkTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _extraPanel1 As System.Windows.Forms.Panel
    Friend WithEvents _networkConnectionActiveAdvCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label64 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionServerPortSslCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label55 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionServerPortUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label56 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionSpecStrictCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _networkConnectionSpecAlternativeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label50 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _label49 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionServerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label45 As System.Windows.Forms.Label
    Friend WithEvents _label44 As System.Windows.Forms.Label
    Friend WithEvents _networkConnectionActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label43 As System.Windows.Forms.Label
    Friend WithEvents _label42 As System.Windows.Forms.Label
    Friend WithEvents _timeplan3Panel As System.Windows.Forms.Panel
    Friend WithEvents _timeplan3Panel3 As System.Windows.Forms.Panel
    Friend WithEvents _editButton As System.Windows.Forms.Button
    Friend WithEvents _deleteButton As System.Windows.Forms.Button
    Friend WithEvents _timeplan3Panel1 As System.Windows.Forms.Panel
    Friend WithEvents _timeplan2Panel As System.Windows.Forms.Panel
    Friend WithEvents _newButton As System.Windows.Forms.Button
    Friend WithEvents _timePlanAddButton As System.Windows.Forms.Button
    Friend WithEvents _timeplanTimeEndPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _timeplanTimeStartPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents _timeplanSundayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label17 As System.Windows.Forms.Label
    Friend WithEvents _timeplanSaturdayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _timeplanFridayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _timeplanThursdayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _timeplanWednesdayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _timeplanTuesdayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label15 As System.Windows.Forms.Label
    Friend WithEvents _label14 As System.Windows.Forms.Label
    Friend WithEvents _label12 As System.Windows.Forms.Label
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents _timeplanMondayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label9 As System.Windows.Forms.Label
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents _timeplan1Panel As System.Windows.Forms.Panel
    Friend WithEvents _timePlanActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label13 As System.Windows.Forms.Label
    Friend WithEvents _timePlanCheckListBox As System.Windows.Forms.ListBox
    Friend WithEvents _networkConnectionDoNotResetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label61 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel1 As System.Windows.Forms.Panel
    Friend WithEvents _label40 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel14 As System.Windows.Forms.Panel
    Friend WithEvents _powerSleepTimeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label60 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel13 As System.Windows.Forms.Panel
    Friend WithEvents _powerSleepActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label59 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel12 As System.Windows.Forms.Panel
    Friend WithEvents _regKeyGprsIdleTimeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label27 As System.Windows.Forms.Label
    Friend WithEvents _regKeyGprsAlwaysOnCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label19 As System.Windows.Forms.Label
    Friend WithEvents _label24 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel11 As System.Windows.Forms.Panel
    Friend WithEvents _regKeyGprsActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label20 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel10 As System.Windows.Forms.Panel
    Friend WithEvents _panel2 As System.Windows.Forms.Panel
    Friend WithEvents _switchGprsToggleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchGprsOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchGprsOnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchGprsActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label38 As System.Windows.Forms.Label
    Friend WithEvents _panel5 As System.Windows.Forms.Panel
    Friend WithEvents _switchBluetoothToggleAltRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothOffAltRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothOnAltRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothActiveAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label54 As System.Windows.Forms.Label
    Friend WithEvents _panel4 As System.Windows.Forms.Panel
    Friend WithEvents _switchBluetoothToggleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothOnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _panel3 As System.Windows.Forms.Panel
    Friend WithEvents _switchWlanToggleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchWlanOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchWlanOnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _panel1 As System.Windows.Forms.Panel
    Friend WithEvents _switchRadioToggleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchRadioOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchRadioOnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _switchBluetoothActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _switchWlanActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _switchRadioActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label41 As System.Windows.Forms.Label
    Friend WithEvents _label36 As System.Windows.Forms.Label
    Friend WithEvents _label37 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel9 As System.Windows.Forms.Panel
    Friend WithEvents _switchActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label34 As System.Windows.Forms.Label
    Friend WithEvents _label33 As System.Windows.Forms.Label
    Friend WithEvents _label32 As System.Windows.Forms.Label
    Friend WithEvents _label35 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel8 As System.Windows.Forms.Panel
    Friend WithEvents _playSoundActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _playSoundTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label2 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel7 As System.Windows.Forms.Panel
    Friend WithEvents _killActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _killTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label11 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel6 As System.Windows.Forms.Panel
    Friend WithEvents _cmdParameterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label29 As System.Windows.Forms.Label
    Friend WithEvents _executingPanel5 As System.Windows.Forms.Panel
    Friend WithEvents _cmdActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _cmdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label39 As System.Windows.Forms.Label
    Friend WithEvents _imapIdleFileExistActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _imapIdleFileNotExistActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _imapIdleApplRunningActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _imapIdleApplNotRunningActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _imapIdleApplNotRunningTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _imapIdleApplRunningTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _imapIdleFileNotExistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _imapIdleFileExistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label18 As System.Windows.Forms.Label
    Friend WithEvents _label65 As System.Windows.Forms.Label
    Friend WithEvents _label66 As System.Windows.Forms.Label
    Friend WithEvents _label67 As System.Windows.Forms.Label
    Friend WithEvents _deleteActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _deleteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label69 As System.Windows.Forms.Label
    Friend WithEvents _createActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label68 As System.Windows.Forms.Label
    Friend WithEvents _label70 As System.Windows.Forms.Label
    Friend WithEvents _powerSleepAlterCheckBox As System.Windows.Forms.CheckBox
    Public trigger_edittimeplan As Boolean
    ''' <summary>
    ''' Set by the OK and Cancel menu items just before the form closes, so the code that showed the
    ''' form can tell the two apart. Closing the form any other way leaves the flag at its previous
    ''' value, which is False on a new instance.
    ''' </summary>
    Public Pressed_Cancel_Scheduler As Boolean

    Private Sub SettingsOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _schedulerSettingsOkItem.Click
        ' Cleared here rather than relied on as a default, so a form instance that an earlier
        ' Cancel closed now reports OK.
        Pressed_Cancel_Scheduler = False
        Me.Close()
    End Sub

    Private Sub SettingsCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _schedulerSettingsCancelItem.Click
        ' Set before Close, so the flag already reads True once the form has closed and the caller
        ' regains control.
        Pressed_Cancel_Scheduler = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds a time plan entry: start and end as hh:mm:ss, then Monday to Sunday each VALUETRUE or
    ''' "0", then an empty last field, all joined by ITEM2SEP.
    ''' </summary>
    Friend Sub TimePlanAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _timePlanAddButton.Click
        ' HH gives a 24-hour clock, so 1:05 pm is stored as 13:05:00 with no AM/PM marker, and the
        ' date part of each picker is dropped. In a .NET custom format the colon stands for the
        ' current culture's time separator, so the stored text follows that culture.
        Dim lEntry As String = _timeplanTimeStartPicker.Value.ToString("HH:mm:ss") & SchedLib.ITEM2SEP & _
                               _timeplanTimeEndPicker.Value.ToString("HH:mm:ss") & SchedLib.ITEM2SEP
        ' The array order fixes each day's position in the entry, from the third field onward, and
        ' anything that splits the entry on ITEM2SEP depends on that order. For example, start
        ' 08:30, end 17:00 with only Monday and Friday checked gives 08:30:00, 17:00:00,
        ' VALUETRUE, 0, 0, 0, VALUETRUE, 0, 0, each followed by ITEM2SEP.
        For Each lDay As CheckBox In New CheckBox() {_timeplanMondayCheckBox, _timeplanTuesdayCheckBox, _timeplanWednesdayCheckBox, _
                                                      _timeplanThursdayCheckBox, _timeplanFridayCheckBox, _timeplanSaturdayCheckBox, _timeplanSundayCheckBox}
            ' Every day contributes a field and a separator whether it is checked or not, so each
            ' entry has the same number of fields.
            lEntry &= If(lDay.Checked, SchedLib.VALUETRUE, "0") & SchedLib.ITEM2SEP
        Next
        ' The entry is appended as it stands. An end time earlier than the start, a plan with no
        ' day checked, or an exact duplicate of an existing entry are all added without complaint.
        _timePlanCheckListBox.Items.Add(lEntry)
    End Sub

    Private Sub TimePlanDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _deleteButton.Click
        ' SelectedIndex is -1 when no row is selected, and RemoveAt would throw for that index, so
        ' the guard turns a click with nothing selected into a no-op.
        If _timePlanCheckListBox.SelectedIndex > -1 Then _timePlanCheckListBox.Items.RemoveAt(_timePlanCheckListBox.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Moves the chosen entry of one list box to the other.
    ''' </summary>
    Private Shared Sub MoveSelected(ByVal pFrom As ListBox, ByVal pTo As ListBox)
        ' With nothing selected there is nothing to move, so both lists stay unchanged.
        If pFrom.SelectedItem Is Nothing Then Exit Sub
        ' The item is added to the target while it is still selected in the source; removing it
        ' first would change SelectedItem and the wrong value, or Nothing, would be added.
        pTo.Items.Add(pFrom.SelectedItem)
        ' Remove looks the item up by equality, so if the source holds two equal strings the first
        ' match is removed, which need not be the highlighted row.
        pFrom.Items.Remove(pFrom.SelectedItem)
    End Sub

    Private Sub ImapIdleAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _imapIdleAddButton.Click
        ' Moving instead of copying means a mailbox sits in only one list of the pair at a time,
        ' as long as it starts in only one.
        MoveSelected(_mailboxesListBox, _scanImapIdleListBox)
    End Sub

    Private Sub ImapIdleRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _imapIdleRemoveButton.Click
        ' Reverses the IMAP idle add, returning the chosen mailbox to the general mailbox list.
        MoveSelected(_scanImapIdleListBox, _mailboxesListBox)
    End Sub

    Private Sub PollAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _pollAddButton.Click
        ' Same move for the polling pair, from the available mailbox list into the list used on
        ' the execute side.
        MoveSelected(_pollMailboxesListBox, _executePollMailboxesListBox)
    End Sub

    Private Sub PollRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _pollRemoveButton.Click
        ' Reverses the poll add, returning the chosen mailbox to the available polling list.
        MoveSelected(_executePollMailboxesListBox, _pollMailboxesListBox)
    End Sub

End Class
