Imports System.Threading
Imports SchedLib

''' <summary>
''' Only the type of the form's session fields; it holds nothing.
''' </summary>
Public Class LockHolder
End Class

''' <summary>
''' Gives the dialogs the program's main window.
''' </summary>
Public Module MyServices
    ''' <summary>
    ''' The dialogs use this to reach the main window. My.Forms.SchedHandler is created on first
    ''' access and is the same default instance that Main hands to Application.Run.
    ''' </summary>
    Public Class ClientApp
        Public Shared Function GetCurrentScreen() As SchedHandler
            Return My.Forms.SchedHandler
        End Function
    End Class
End Module

Partial Public Class SchedHandler

    ''' <summary>
    ''' These delegate signatures match ApplySelectionStart and ApplyScrollToCaret, so those methods
    ''' can be wrapped and passed to Control.Invoke by code that runs off the UI thread.
    ''' </summary>
    Private Delegate Function SetTextHandler(ByVal [text] As String) As Integer
    Private Delegate Sub SetSelectionStartHandler(ByVal [selectionstart] As Integer)
    Private Delegate Sub ScrollToCaretHandler()

    ''' <summary>
    ''' One worker for each watched mailbox of each active profile while the service runs.
    ''' </summary>
    Private _workers As New List(Of SchedulerWorker)

    ''' <summary>
    ''' This sets a TextBox property directly, so it must run on the thread that created
    ''' _logTextBox, which is why a matching delegate is declared above.
    ''' </summary>
    Private Sub ApplySelectionStart(ByVal [selectionstart] As Integer)
        _logTextBox.SelectionStart = [selectionstart]
    End Sub

    Private Sub ApplyScrollToCaret()
        _logTextBox.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Reads the settings file into the two lists and the misc tab.
    ''' </summary>
    Private Sub SchedHandler_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Each handler on this form builds its own AppSettingsCollection rather than sharing one,
        ' so each reads the stored state as it is at that moment.
        Dim lSettings As New AppSettingsCollection
        _logToFileNameTextBox.Text = lSettings.TraceFileLocationBasic
        _tracingLevelNumeric.Value = lSettings.TraceLevel
        _tracingBasicSoundCheckBox.Checked = lSettings.TraceSoundActive
        _tracingBasicSoundNetCheckBox.Checked = lSettings.TraceSoundNetActive
        _tracingImapTrafficCheckBox.Checked = lSettings.TraceSoundImapTrafficActive
        FillLists(lSettings)
    End Sub

    ''' <summary>
    ''' Both lists are cleared before they are refilled, so entries that are no longer stored
    ''' disappear and any current selection is lost. Items are added in the order the collections
    ''' enumerate their keys, and an empty collection leaves its list empty.
    ''' </summary>
    Private Sub FillLists(ByVal pSettings As AppSettingsCollection)
        _schedPlansListBox.Items.Clear()
        For Each lName As String In pSettings.SettingsScheduler.Keys
            _schedPlansListBox.Items.Add(lName)
        Next
        _mailboxesListBox.Items.Clear()
        For Each lName As String In pSettings.SettingsMailbox.Keys
            _mailboxesListBox.Items.Add(lName)
        Next
    End Sub

#Region "IMAP idle tab"
    Private Sub MailboxNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _newButton.Click
        GatherSettingsMailbox(Nothing)
    End Sub

    Private Sub MailboxEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _editButton.Click
        ' With nothing selected, no dialog opens. The selected item is the key text that FillLists
        ' added.
        If _mailboxesListBox.SelectedItem IsNot Nothing Then GatherSettingsMailbox(_mailboxesListBox.SelectedItem)
    End Sub

    Private Sub MailboxDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _deleteButton.Click
        If _mailboxesListBox.SelectedItem Is Nothing Then Exit Sub
        Dim lSettings As New AppSettingsCollection
        ' The collection that was just saved is the one passed to FillLists, so the list shows
        ' exactly what was written.
        lSettings.SettingsMailbox.Remove(_mailboxesListBox.SelectedItem)
        lSettings.Save()
        FillLists(lSettings)
    End Sub

    ''' <summary>
    ''' Opens the mailbox dialog filled from the stored mailbox pMailboxName (empty for Nothing) and
    ''' stores it on Apply.
    ''' </summary>
    Public Sub GatherSettingsMailbox(ByVal pMailboxName As String)
        Dim lSettings As New AppSettingsCollection
        Dim ctl As New SettingsMailbox
        ' If the name is Nothing or no longer stored, the dialog opens with its own defaults, and
        ' Apply then adds a new entry.
        If pMailboxName IsNot Nothing AndAlso lSettings.SettingsMailbox.ContainsKey(pMailboxName) Then
            Dim lStored As AppSettingsMailbox = lSettings.SettingsMailbox(pMailboxName)
            ctl.ChkBoxActiveIdle.Checked = lStored.MailboxActiveIdle
            ctl.TbBoxName.Text = lStored.MailboxName
            ctl.TbUserName.Text = lStored.UserName
            ctl.TbPassword.Text = lStored.Password
            ctl.ChkSaveSettings.Checked = lStored.SaveSettings
            ctl.TbServer.Text = lStored.Server
            ' NumericUpDown.Value throws ArgumentOutOfRangeException if the stored number lies
            ' outside the control's Minimum..Maximum, and the same holds for the two refresh
            ' values below.
            ctl.NudPort.Value = lStored.Port
            ctl.ChkSsl.Checked = lStored.PortSSL
            ctl.ChkBoxActiveIdleAdv.Checked = lStored.MailboxActiveIdleAdv
            ctl.TbBoxFolder.Text = lStored.MailboxFolder
            ctl.NudRefreshSocketReset.Value = lStored.RefreshSocketReset
            ctl.NudRefreshSocketRead.Value = lStored.RefreshSocketRead
            ctl.ChkRefreshSocketReadPowersaving.Checked = lStored.RefreshSocketReadPowersaving
            ctl.ChkRefreshSocketReadPowersavingAlter.Checked = lStored.RefreshSocketReadPowersavingAlter
        End If
        ' ShowDialog blocks until the dialog closes. Cancel is read from the dialog's own flag,
        ' not from a DialogResult.
        ctl.ShowDialog()
        If Not ctl.Pressed_Cancel_Mailbox Then StoreSettingsMailbox(ctl, pMailboxName)
        ' A form shown with ShowDialog is not disposed when it closes, so it has to be disposed
        ' here.
        ctl.Dispose()
    End Sub

    ''' <summary>
    ''' Stores every field of the dialog under its box name, in place of pMailboxName.
    ''' </summary>
    Public Sub StoreSettingsMailbox(ByVal ctl As SettingsMailbox, ByVal pMailboxName As String)
        Dim lSettings As New AppSettingsCollection
        Dim lMailbox As New AppSettingsMailbox
        lMailbox.MailboxActiveIdle = ctl.ChkBoxActiveIdle.Checked
        lMailbox.MailboxName = ctl.TbBoxName.Text
        lMailbox.UserName = ctl.TbUserName.Text
        lMailbox.Password = ctl.TbPassword.Text
        lMailbox.SaveSettings = ctl.ChkSaveSettings.Checked
        lMailbox.Server = ctl.TbServer.Text
        lMailbox.Port = ctl.NudPort.Value
        lMailbox.PortSSL = ctl.ChkSsl.Checked
        lMailbox.MailboxActiveIdleAdv = ctl.ChkBoxActiveIdleAdv.Checked
        lMailbox.MailboxFolder = ctl.TbBoxFolder.Text
        lMailbox.RefreshSocketReset = ctl.NudRefreshSocketReset.Value
        lMailbox.RefreshSocketRead = ctl.NudRefreshSocketRead.Value
        lMailbox.RefreshSocketReadPowersaving = ctl.ChkRefreshSocketReadPowersaving.Checked
        lMailbox.RefreshSocketReadPowersavingAlter = ctl.ChkRefreshSocketReadPowersavingAlter.Checked
        ' Removing the old name first makes an edit that changes the box name a rename. For
        ' example, editing "Work" into "Home" drops "Work" and stores the entry as "Home". If the
        ' name is unchanged, the entry is removed and then stored again.
        If pMailboxName IsNot Nothing Then lSettings.SettingsMailbox.Remove(pMailboxName)
        lSettings.SettingsMailbox(lMailbox.MailboxName) = lMailbox
        lSettings.Save()
        FillLists(lSettings)
    End Sub
#End Region

#Region "Scheduler tab"
    Private Sub SchedNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _schedNewButton.Click
        GatherSettingsScheduler(Nothing, Nothing, False)
        ' The list is rebuilt from a freshly built collection after the dialog returns, so it
        ' reflects whatever GatherSettingsScheduler stored.
        FillLists(New AppSettingsCollection)
    End Sub

    Private Sub SchedEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _schedEditButton.Click
        If _schedPlansListBox.SelectedItem Is Nothing Then Exit Sub
        GatherSettingsScheduler(_schedPlansListBox.SelectedItem, Nothing, False)
        FillLists(New AppSettingsCollection)
    End Sub

    Private Sub SchedCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _schedulerCopyMenuItem.Click
        If _schedPlansListBox.SelectedItem Is Nothing Then Exit Sub
        ' The suggested copy name is the selected name plus " 2", so "Daily" suggests "Daily 2".
        Dim lNewName As String = InputBox("Name of the copy:", Me.Text, _schedPlansListBox.SelectedItem & " 2")
        ' InputBox returns an empty string when the user cancels, so both cancel and an empty name
        ' end here.
        If lNewName.Length = 0 Then Exit Sub
        GatherSettingsScheduler(_schedPlansListBox.SelectedItem, lNewName, True)
        FillLists(New AppSettingsCollection)
    End Sub

    Private Sub SchedDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _schedDeleteButton.Click
        If _schedPlansListBox.SelectedItem Is Nothing Then Exit Sub
        Dim lSettings As New AppSettingsCollection
        lSettings.SettingsScheduler.Remove(_schedPlansListBox.SelectedItem)
        lSettings.Save()
        FillLists(lSettings)
    End Sub
#End Region

#Region "Main tab"
    Private Sub LogUpdate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _logUpdateCheckBox.CheckedChanged
        m_AutoLogUpdate = _logUpdateCheckBox.Checked
        ' Only checking the box starts a thread. Unchecking it only clears m_AutoLogUpdate. The
        ' flag is set before the thread starts, so the thread sees True from its first step.
        If m_AutoLogUpdate Then
            _workerThread = New Thread(Sub() update_tblog())
            ' As a background thread, it does not keep the process alive after the form closes.
            _workerThread.IsBackground = True
            _workerThread.Start()
        End If
    End Sub

    Private Sub ClearLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _clearLogButton.Click
        AddLog("Scheduler[%d%m.%y.%H:%M]")
    End Sub

    Private Sub Start_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _startButton.Click
        StartService()
    End Sub

    Private Sub Stop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _stopButton.Click
        StopService()
    End Sub

    Private Sub Status_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _statusButton.Click
        ' StartService and StopService change _workers under this same lock. Enumerating a List
        ' while it is being modified throws InvalidOperationException, and the count and the lines
        ' printed stay consistent with each other.
        SyncLock _sessionLock
            AddLog("Status: " & _workers.Count & " sessions running")
            For Each lWorker As SchedulerWorker In _workers
                AddLog("Status: " & lWorker.ToString())
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Starts one worker for each watched mailbox of each profile that is active and watches
    ''' mailboxes with IMAP IDLE.
    ''' </summary>
    Public Sub StartService()
        Dim lSettings As New AppSettingsCollection
        ' Stopping first means a second Start replaces the running workers instead of adding to
        ' them. It also clears NETWORKCONNECTIONUP, which is set back to True further down.
        StopService()
        Win32.TraceSoundActive = lSettings.TraceSoundActive
        Win32.TraceSoundNetActive = lSettings.TraceSoundNetActive
        Win32.TraceSoundImapTrafficActive = lSettings.TraceSoundImapTrafficActive
        ' The event handle is created only while it is still zero, so later starts reuse the first
        ' handle.
        If CType(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting, IntPtr) = IntPtr.Zero Then
            SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting = Win32.CreateEvent(0, 0, 0, "PowerHeartbeatWaiting")
        End If
        SchedLibClient.NETWORKCONNECTIONUP = True
        SyncLock _sessionLock
            For Each lProfile As AppSettingsScheduler In lSettings.SettingsScheduler.Values
                ' A profile needs both flags set before any of its mailboxes are watched.
                If lProfile.SchedulerServiceActive And lProfile.ScanImapIdleActive Then
                    ' The list is split on line breaks, so "Inbox" and "Work" on separate lines
                    ' give two names. A name that is not stored, including the empty piece left by
                    ' a trailing line break, is skipped. A mailbox listed in two active profiles
                    ' gets two workers.
                    For Each lName As String In Split(lProfile.ScanImapIdleList, vbNewLine)
                        If lSettings.SettingsMailbox.ContainsKey(lName) Then
                            Dim lWorker As New SchedulerWorker(lSettings, Nothing, Nothing, True)
                            ' The handler is attached before Start so that lines the worker logs
                            ' while starting already reach AddLog.
                            AddHandler lWorker.LogLine, Sub(pLine) AddLog(pLine)
                            ' The worker is added to the list before it starts, so StopService can
                            ' reach it even if a later iteration fails.
                            _workers.Add(lWorker)
                            lWorker.Start(lProfile, lSettings.SettingsMailbox(lName))
                            AddLog("Start: " & lWorker.ToString())
                        End If
                    Next
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Ends every session and waits for the workers.
    ''' </summary>
    Public Sub StopService()
        ' The flag is cleared before the lock is taken.
        SchedLibClient.NETWORKCONNECTIONUP = False
        SyncLock _sessionLock
            For Each lWorker As SchedulerWorker In _workers
                lWorker.Stop()
                AddLog("Stop: " & lWorker.ToString())
            Next
            ' The list is cleared only after every worker has been stopped, so Status then reports
            ' 0 sessions.
            _workers.Clear()
        End SyncLock
    End Sub
#End Region

End Class
