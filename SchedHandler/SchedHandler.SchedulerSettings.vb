' Provides the SchedHandler form's rolling in-memory log and the routine that edits, creates or
' copies one scheduler profile. AddLog appends time-stamped lines to m_Log while holding _logLock,
' and sets gotnewitem on every call. GatherSettingsScheduler builds an AppSettingsCollection and
' fills a SettingsScheduler dialog. The dialog gets the stored profile of the given name plus the
' connection list, the idle-active mailboxes and the Pocket Outlook account names. It then either
' shows the dialog or, when copying, only puts the new name in it, reads every control back into a
' fresh AppSettingsScheduler, stores it by the dialog's name and saves the collection. A caller
' can tell a cancelled edit because the returned profile's name is Nothing.
Imports Microsoft.WindowsMobile
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.PocketOutlook
Imports SchedLib
Imports System.Runtime.InteropServices
Imports System.Reflection.Assembly

Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Whatever ConnectionsEnumerator reports is returned as is. GatherSettingsScheduler puts these
    ''' names after a leading "Alle" entry, so a destination's combo index is its list position plus
    ''' one.
    ''' </summary>
    Public Function GetAvailableDestinations() As List(Of String)
        Return ConnectionsEnumerator.GetAvailableConnections

    End Function


    ''' <summary>
    ''' The queue is capped so it cannot grow without limit. A new line is stamped with the current
    ''' time in the form two-digit day, two-digit month, a dot, two-digit year, a dot, then 24-hour
    ''' hours:minutes, and the message text follows directly with no separator.
    ''' </summary>
    Public Sub AddLog(ByVal pLog As String, Optional ByVal doit As Boolean = False)

        ' This is set before the lock is taken, so it is raised even when the enqueue below fails
        ' and only the message box is shown.
        gotnewitem = True

        ' All reads and changes of m_Log in this method happen inside this lock, so concurrent
        ' callers never interleave the clear, enqueue and dequeue steps.
        SyncLock (_logLock)
            Try
                ' This exact literal acts as a reset command rather than as log text: the queue is
                ' emptied and a single stamped "Initialised..." line replaces its whole history.
                If (pLog = "Scheduler[%d%m.%y.%H:%M]") Then
                    m_Log.Clear()
                    m_Log.Enqueue(DateTime.Now.ToString("ddMM.yy.HH:mm") & "Initialised...")
                Else
                    m_Log.Enqueue(DateTime.Now.ToString("ddMM.yy.HH:mm") & pLog)
                    ' The oldest line is dropped at most once per call. With 3000 lines present,
                    ' the enqueue gives 3001 and this removes one, so this path never leaves more
                    ' than 3000.
                    If (m_Log.Count > 3000) Then
                        m_Log.Dequeue()
                    End If
                End If

            Catch ex As Exception
                ' Failures are reported to the user instead of being rethrown, so logging never
                ' makes the caller fail. The box shows the timestamp, the rejected text and the
                ' exception message.
                MsgBox(DateTime.Now.ToString("ddMM.yy.HH:mm") & " - " & pLog & " - " & ex.Message, , SchedLib.Win32.SetupName & " - Scheduler[%d%m.%y.%H:%M]")
            End Try
        End SyncLock

    End Sub


    ''' <summary>
    ''' pSchedulerName selects the stored profile to preload; Nothing or an unknown name starts the
    ''' dialog from its defaults. With CopyIt set, the dialog is never shown and the loaded profile
    ''' is stored again under pSchedulerNameNew, leaving the original entry in place.
    ''' </summary>
    Public Function GatherSettingsScheduler(ByVal pSchedulerName As String, _
                                        ByVal pSchedulerNameNew As String, _
                                        ByVal CopyIt As Boolean) _
                                        As AppSettingsScheduler

        ' The handler covers the whole body, including the modal dialog and Save, so a failing
        ' control assignment does not end the method; it reports and carries on from the next
        ' statement.
        On Error GoTo Errorex

        ' This one collection is both the source of the stored profile and the object saved at the
        ' end, so the tracing values set just below go along with it.
        Dim lSettings As New AppSettingsCollection
        Dim lStored As AppSettingsScheduler

        ' The current tracing controls on this form are copied into the collection before anything
        ' else, so saving a scheduler profile also writes whatever tracing values the form shows
        ' now.
        lSettings.TraceFileLocationBasic = Me._logToFileNameTextBox.Text

        lSettings.TraceLevel = Me._tracingLevelNumeric.Value
        lSettings.TraceSoundActive = Me._tracingBasicSoundCheckBox.Checked
        lSettings.TraceSoundNetActive = Me._tracingBasicSoundNetCheckBox.Checked
        lSettings.TraceSoundImapTrafficActive = Me._tracingImapTrafficCheckBox.Checked

        ' The dialog and the profile are created up front. If the user cancels, lProfile is still
        ' returned, with its name cleared to Nothing.
        Dim ctl As New SettingsScheduler
        Dim lProfile As AppSettingsScheduler = New AppSettingsScheduler

        ' Index 0 is reserved for "Alle", meaning no specific connection. The save path below
        ' depends on this offset when it turns the selected index into the stored number.
        ctl._networkConnectionComboBox.Items.Add("Alle")

        ' Destinations are added fresh on every call. A stored index therefore points at whatever
        ' name now sits at that position, and an index past the end makes the SelectedIndex
        ' assignment raise, which the error handler reports before continuing.
        For Each destination As String In GetAvailableDestinations()
            ctl._networkConnectionComboBox.Items.Add(destination)
        Next

        ' The two checks are nested so ContainsKey is never called with Nothing. A new profile
        ' skips all preloading but still gets the mailbox and account lists below.
        If (pSchedulerName IsNot Nothing) Then
            If (lSettings.SettingsScheduler.ContainsKey(pSchedulerName)) Then
                lStored = lSettings.SettingsScheduler.Item(pSchedulerName)

                ctl._schedulerServiceActiveCheckBox.Checked = lStored.SchedulerServiceActive
                ctl._schedulerServiceNameTextBox.Text = lStored.SchedulerServiceName

                ctl._timePlanActiveCheckBox.Checked = lStored.TimePlanActive
                ' Stored lists are newline-joined with a trailing newline. Prefixing a space and
                ' testing for length above one keeps only non-empty pieces, so "08:00" newline
                ' "12:00" newline splits into three pieces but adds only two items.
                For Each SplitString In Split(lStored.TimePlanList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._timePlanCheckListBox.Items.Add(SplitString)
                    End If
                Next

                ctl._networkConnectionActiveCheckBox.Checked = lStored.ExecuteNetworkConnectionActive
                ctl._networkConnectionActiveAdvCheckBox.Checked = lStored.ExecuteNetworkConnectionADV
                ctl._networkConnectionServerTextBox.Text = lStored.ExecuteNetworkConnectionServer
                ctl._networkConnectionServerPortUpDown.Value = lStored.ExecuteNetworkConnectionServerPort
                ctl._networkConnectionServerPortSslCheckBox.Checked = lStored.ExecuteNetworkConnectionServerPortSSL
                ' The stored number is used directly as the combo index. It equals the index
                ' chosen on the last save, so "Alle" plus destinations A and B with B saved gives
                ' 2 and reselects B.
                If lStored.ExecuteNetworkConnectionUseSpecific = True Then
                    ctl._networkConnectionComboBox.SelectedIndex = lStored.ExecuteNetworkConnection
                Else
                    ' When no specific connection is flagged, the combo falls back to "Alle"
                    ' whatever number is stored.
                    ctl._networkConnectionComboBox.SelectedIndex = 0
                End If
                ctl._networkConnectionSpecStrictCheckBox.Checked = lStored.ExecuteNetworkConnectionStrict
                ctl._networkConnectionSpecAlternativeCheckBox.Checked = lStored.ExecuteNetworkConnectionAlternative
                ctl._networkConnectionRoamingCheckBox.Checked = lStored.ExecuteNetworkConnectionRoaming
                ctl._networkConnectionRefreshUpDown.Value = lStored.ExecuteNetworkConnectionRefresh
                ctl._networkConnectionResetCheckBox.Checked = lStored.ExecuteNetworkConnectionReset
                ctl._networkConnectionRestartCheckBox.Checked = lStored.ExecuteNetworkConnectionRestart
                ctl._networkConnectionDoNotResetCheckBox.Checked = lStored.ExecuteNetworkConnectionDoNotReset

                ctl._scanImapIdleActiveCheckBox.Checked = lStored.ScanImapIdleActive
                For Each SplitString In Split(lStored.ScanImapIdleList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._scanImapIdleListBox.Items.Add(SplitString)
                    End If
                Next
                ctl._imapIdleEmailExistsResetCheckBox.Checked = lStored.ScanImapIdleEmailEXISTSReset
                ctl._imapIdleFileExistActiveCheckBox.Checked = lStored.ScanImapIdleFileExistActive
                ctl._imapIdleFileExistTextBox.Text = lStored.ScanImapIdleFileExist
                ctl._imapIdleFileNotExistActiveCheckBox.Checked = lStored.ScanImapIdleFileNotExistActive
                ctl._imapIdleFileNotExistTextBox.Text = lStored.ScanImapIdleFileNotExist
                ctl._imapIdleApplRunningActiveCheckBox.Checked = lStored.ScanImapIdleApplRunningActive
                ctl._imapIdleApplRunningTextBox.Text = lStored.ScanImapIdleApplRunning
                ctl._imapIdleApplNotRunningActiveCheckBox.Checked = lStored.ScanImapIdleApplNotRunningActive
                ctl._imapIdleApplNotRunningTextBox.Text = lStored.ScanImapIdleApplNotRunning

                ctl._scanWheelTimeActiveCheckBox.Checked = lStored.ScanWheelTimeActive
                ctl._scanWheelTimeUpDown.Value = lStored.ScanWheelTime
                ctl._scanFileExistActiveCheckBox.Checked = lStored.ScanFileExistActive
                ctl._scanFileExistTextBox.Text = lStored.ScanFileExist
                ctl._scanFileNotExistActiveCheckBox.Checked = lStored.ScanFileNotExistActive
                ctl._scanFileNotExistTextBox.Text = lStored.ScanFileNotExist
                ctl._scanApplRunningActiveCheckBox.Checked = lStored.ScanApplRunningActive
                ctl._scanApplRunningTextBox.Text = lStored.ScanApplRunning
                ctl._scanApplNotRunningActiveCheckBox.Checked = lStored.ScanApplNotRunningActive
                ctl._scanApplNotRunningTextBox.Text = lStored.ScanApplNotRunning

                ctl._pollMailboxActiveCheckBox.Checked = lStored.ExecutePollMailboxActive
                ctl._pollMailboxWaitForAnswerCheckBox.Checked = lStored.ExecutePollMailboxWaitForAnswer

                For Each SplitString In Split(lStored.ExecutePollMailboxList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._executePollMailboxesListBox.Items.Add(SplitString)
                    End If
                Next

                ctl._cmdActiveCheckBox.Checked = lStored.ExecuteCmdActive
                ctl._cmdTextBox.Text = lStored.ExecuteCmd
                ctl._cmdParameterTextBox.Text = lStored.ExecuteCmdParameter
                ctl._createActiveCheckBox.Checked = lStored.ExecuteCreateActive
                ctl._createTextBox.Text = lStored.ExecuteCreate
                ctl._deleteActiveCheckBox.Checked = lStored.ExecuteDeleteActive
                ctl._deleteTextBox.Text = lStored.ExecuteDelete
                ctl._killActiveCheckBox.Checked = lStored.ExecuteKillActive
                ctl._killTextBox.Text = lStored.ExecuteKill
                ctl._playSoundActiveCheckBox.Checked = lStored.ExecutePlaySoundActive
                ctl._playSoundTextBox.Text = lStored.ExecutePlaySound
                ctl._switchActiveCheckBox.Checked = lStored.ExecuteSwitchActive
                ctl._switchRadioActiveCheckBox.Checked = lStored.ExecuteSwitchRadioActive
                ctl._switchRadioOnRadioButton.Checked = lStored.ExecuteSwitchRadioOn
                ctl._switchRadioOffRadioButton.Checked = lStored.ExecuteSwitchRadioOff
                ctl._switchRadioToggleRadioButton.Checked = lStored.ExecuteSwitchRadioToggle
                ctl._switchGprsActiveCheckBox.Checked = lStored.ExecuteSwitchGPRSActive
                ctl._switchGprsOnRadioButton.Checked = lStored.ExecuteSwitchGPRSOn
                ctl._switchGprsOffRadioButton.Checked = lStored.ExecuteSwitchGPRSOff
                ctl._switchGprsToggleRadioButton.Checked = lStored.ExecuteSwitchGPRSToggle
                ctl._switchWlanActiveCheckBox.Checked = lStored.ExecuteSwitchWlanActive
                ctl._switchWlanOnRadioButton.Checked = lStored.ExecuteSwitchWlanOn
                ctl._switchWlanOffRadioButton.Checked = lStored.ExecuteSwitchWlanOff
                ctl._switchWlanToggleRadioButton.Checked = lStored.ExecuteSwitchWlanToggle
                ctl._switchBluetoothActiveCheckBox.Checked = lStored.ExecuteSwitchBluetoothActive
                ctl._switchBluetoothOnRadioButton.Checked = lStored.ExecuteSwitchBluetoothOn
                ctl._switchBluetoothOffRadioButton.Checked = lStored.ExecuteSwitchBluetoothOff
                ctl._switchBluetoothToggleRadioButton.Checked = lStored.ExecuteSwitchBluetoothToggle

                ctl._switchBluetoothActiveAltCheckBox.Checked = lStored.ExecuteSwitchBluetoothActiveAlt
                ctl._switchBluetoothOnAltRadioButton.Checked = lStored.ExecuteSwitchBluetoothOnAlt
                ctl._switchBluetoothOffAltRadioButton.Checked = lStored.ExecuteSwitchBluetoothOffAlt
                ctl._switchBluetoothToggleAltRadioButton.Checked = lStored.ExecuteSwitchBluetoothToggleAlt

                ' The master switch checkbox is forced on whenever any individual radio, GPRS,
                ' WLAN or Bluetooth switch is active, even if the stored master flag was off. It
                ' is never forced off here.
                If ctl._switchBluetoothActiveCheckBox.Checked = True Or _
                ctl._switchBluetoothActiveAltCheckBox.Checked = True Or _
                ctl._switchWlanActiveCheckBox.Checked = True Or _
                ctl._switchRadioActiveCheckBox.Checked = True Or _
                ctl._switchGprsActiveCheckBox.Checked = True Then
                    ctl._switchActiveCheckBox.Checked = True
                End If

                ctl._regKeyGprsActiveCheckBox.Checked = lStored.ExecuteRegKeyGPRSActive
                ctl._regKeyGprsAlwaysOnCheckBox.Checked = lStored.ExecuteRegKeyGPRSAlwaysOn
                ctl._regKeyGprsIdleTimeUpDown.Value = lStored.ExecuteRegKeyGPRSIdleTime
                ctl._powerWakeupActiveCheckBox.Checked = lStored.ExecutePowerWakeupActive
                ctl._powerSleepActiveCheckBox.Checked = lStored.ExecutePowerSleepActive
                ctl._powerSleepTimeUpDown.Value = lStored.ExecutePowerSleepTime
                ctl._powerSleepAlterCheckBox.Checked = lStored.ExecutePowerSleepAlter

            End If

        End If

        ' Only mailboxes flagged MailboxActiveIdle are offered, and this list is filled for new
        ' profiles as well as existing ones.
        For Each lMailbox In lSettings.SettingsMailbox.Values
            If lMailbox.MailboxActiveIdle Then
                ctl._mailboxesListBox.Items.Add(lMailbox.MailboxName)
            End If
        Next

        Dim xpAccountName As String = String.Empty
        Dim xpEmailAccount As EmailAccount
        ' The session is used only to read account names and is disposed as soon as the
        ' enumeration ends, before the dialog opens.
        Dim xpOutlook As New Microsoft.WindowsMobile.PocketOutlook.OutlookSession
        Dim lAccountEnumerator As IEnumerator

        ' The accounts are walked through a plain IEnumerator, and each Current is cast to
        ' EmailAccount.
        lAccountEnumerator = xpOutlook.EmailAccounts.GetEnumerator

        While lAccountEnumerator.MoveNext
            xpEmailAccount = CType(lAccountEnumerator.Current, EmailAccount)
            If (Len("   " & xpEmailAccount.Name) > 1) Then
                xpAccountName = xpEmailAccount.Name
                ctl._pollMailboxesListBox.Items.Add(xpAccountName)
            End If
        End While
        xpOutlook.Dispose()

        ' ShowDialog blocks until the user closes the dialog. Every control read below therefore
        ' sees the user's final values, or the preloaded ones when copying.
        If Not CopyIt Then
            ctl.ShowDialog()
        Else
            ' Copying skips the dialog and only swaps in the new name. The profile stored below is
            ' then the loaded one under that name.
            ctl._schedulerServiceNameTextBox.Text = pSchedulerNameNew
        End If

        Dim ComboBoxExecuteNetworkConnectionIndex As Integer

        ' The whole read-back and save runs only when the dialog did not report cancel. Otherwise
        ' nothing is stored and the profile returns with a Nothing name.
        If Not ctl.Pressed_Cancel_Scheduler Then
            lProfile.SchedulerServiceActive = ctl._schedulerServiceActiveCheckBox.Checked
            lProfile.SchedulerServiceName = ctl._schedulerServiceNameTextBox.Text
            lProfile.TimePlanActive = ctl._timePlanActiveCheckBox.Checked

            ' The time plan is written only when its checkbox is on. An inactive plan keeps the
            ' profile's initial list, and any entries shown in the dialog are discarded.
            If ctl._timePlanActiveCheckBox.Checked = True Then
                Dim iTimeCount As Integer
                Dim iTimeCount1 As Integer

                iTimeCount = ctl._timePlanCheckListBox.Items.Count
                If iTimeCount > 0 Then
                    For iTimeCount1 = 0 To iTimeCount - 1 Step 1
                        ' Each entry gets a trailing newline, which is the empty last piece that
                        ' the loading loop skips when it splits this string again.
                        lProfile.TimePlanList = lProfile.TimePlanList & ctl._timePlanCheckListBox.Items.Item(iTimeCount1) & vbNewLine
                    Next
                End If

            End If

            lProfile.ExecuteNetworkConnectionActive = ctl._networkConnectionActiveCheckBox.Checked
            lProfile.ExecuteNetworkConnectionADV = ctl._networkConnectionActiveAdvCheckBox.Checked

            lProfile.ExecuteNetworkConnectionServer = ctl._networkConnectionServerTextBox.Text
            lProfile.ExecuteNetworkConnectionServerPort = ctl._networkConnectionServerPortUpDown.Value
            lProfile.ExecuteNetworkConnectionServerPortSSL = ctl._networkConnectionServerPortSslCheckBox.Checked

            Dim UseSpecific As Boolean

            UseSpecific = False
            ' Both 0 ("Alle") and -1 (nothing selected) mean no specific connection, so either one
            ' stores -1 below.
            If ctl._networkConnectionComboBox.SelectedIndex <> 0 And _
                            ctl._networkConnectionComboBox.SelectedIndex <> -1 Then
                ' The "Alle" offset is removed here to get the destination's position in the list,
                ' and it is added back below when stored. Selecting index 2 gives 1 here and 2 in
                ' the profile.
                ComboBoxExecuteNetworkConnectionIndex = ctl._networkConnectionComboBox.SelectedIndex - 1
                UseSpecific = True
            End If
            If UseSpecific Then
                ' The stored value therefore equals the combo index, which lets the loading path
                ' assign it straight to SelectedIndex.
                lProfile.ExecuteNetworkConnection = ComboBoxExecuteNetworkConnectionIndex + 1 ' For Logic between 'smart' numbering and Internal 'array'
            Else
                ' -1 is stored whenever "Alle" or no selection was chosen.
                lProfile.ExecuteNetworkConnection = -1
            End If

            lProfile.ExecuteNetworkConnectionStrict = ctl._networkConnectionSpecStrictCheckBox.Checked
            lProfile.ExecuteNetworkConnectionAlternative = ctl._networkConnectionSpecAlternativeCheckBox.Checked
            lProfile.ExecuteNetworkConnectionRoaming = ctl._networkConnectionRoamingCheckBox.Checked
            lProfile.ExecuteNetworkConnectionRefresh = ctl._networkConnectionRefreshUpDown.Value
            lProfile.ExecuteNetworkConnectionReset = ctl._networkConnectionResetCheckBox.Checked
            lProfile.ExecuteNetworkConnectionRestart = ctl._networkConnectionRestartCheckBox.Checked
            lProfile.ExecuteNetworkConnectionDoNotReset = ctl._networkConnectionDoNotResetCheckBox.Checked

            lProfile.ScanImapIdleActive = ctl._scanImapIdleActiveCheckBox.Checked
            Dim iCount As Integer
            Dim iCount1 As Integer
            Dim oItem As String

            ' Unlike the time plan, the IMAP idle list is always written, even when its active
            ' checkbox is off, so entries survive toggling the feature.
            iCount = ctl._scanImapIdleListBox.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                ' Each list item is followed by a newline, giving the same trailing-newline format
                ' that the loading Split expects.
                oItem = oItem & ctl._scanImapIdleListBox.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            lProfile.ScanImapIdleList = oItem

            lProfile.ScanImapIdleEmailEXISTSReset = ctl._imapIdleEmailExistsResetCheckBox.Checked
            lProfile.ScanImapIdleFileExistActive = ctl._imapIdleFileExistActiveCheckBox.Checked
            lProfile.ScanImapIdleFileExist = ctl._imapIdleFileExistTextBox.Text
            lProfile.ScanImapIdleFileNotExistActive = ctl._imapIdleFileNotExistActiveCheckBox.Checked
            lProfile.ScanImapIdleFileNotExist = ctl._imapIdleFileNotExistTextBox.Text
            lProfile.ScanImapIdleApplRunningActive = ctl._imapIdleApplRunningActiveCheckBox.Checked
            lProfile.ScanImapIdleApplRunning = ctl._imapIdleApplRunningTextBox.Text
            lProfile.ScanImapIdleApplNotRunningActive = ctl._imapIdleApplNotRunningActiveCheckBox.Checked
            lProfile.ScanImapIdleApplNotRunning = ctl._imapIdleApplNotRunningTextBox.Text

            lProfile.ScanWheelTimeActive = ctl._scanWheelTimeActiveCheckBox.Checked
            lProfile.ScanWheelTime = ctl._scanWheelTimeUpDown.Value
            lProfile.ScanFileExistActive = ctl._scanFileExistActiveCheckBox.Checked
            lProfile.ScanFileExist = ctl._scanFileExistTextBox.Text
            lProfile.ScanFileNotExistActive = ctl._scanFileNotExistActiveCheckBox.Checked
            lProfile.ScanFileNotExist = ctl._scanFileNotExistTextBox.Text
            lProfile.ScanApplRunningActive = ctl._scanApplRunningActiveCheckBox.Checked
            lProfile.ScanApplRunning = ctl._scanApplRunningTextBox.Text
            lProfile.ScanApplNotRunningActive = ctl._scanApplNotRunningActiveCheckBox.Checked
            lProfile.ScanApplNotRunning = ctl._scanApplNotRunningTextBox.Text

            lProfile.ExecutePollMailboxActive = ctl._pollMailboxActiveCheckBox.Checked
            lProfile.ExecutePollMailboxWaitForAnswer = ctl._pollMailboxWaitForAnswerCheckBox.Checked

            ' The poll-mailbox list reuses the same counters and buffer. Resetting oItem to empty
            ' first keeps IMAP idle entries out of this list.
            iCount = ctl._executePollMailboxesListBox.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                oItem = oItem & ctl._executePollMailboxesListBox.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            lProfile.ExecutePollMailboxList = oItem


            lProfile.ExecuteCmdActive = ctl._cmdActiveCheckBox.Checked
            lProfile.ExecuteCmd = ctl._cmdTextBox.Text
            lProfile.ExecuteCmdParameter = ctl._cmdParameterTextBox.Text
            lProfile.ExecuteCreateActive = ctl._createActiveCheckBox.Checked
            lProfile.ExecuteCreate = ctl._createTextBox.Text
            lProfile.ExecuteDeleteActive = ctl._deleteActiveCheckBox.Checked
            lProfile.ExecuteDelete = ctl._deleteTextBox.Text
            lProfile.ExecuteKillActive = ctl._killActiveCheckBox.Checked
            lProfile.ExecuteKill = ctl._killTextBox.Text
            lProfile.ExecutePlaySoundActive = ctl._playSoundActiveCheckBox.Checked
            lProfile.ExecutePlaySound = ctl._playSoundTextBox.Text
            lProfile.ExecuteSwitchActive = ctl._switchActiveCheckBox.Checked
            lProfile.ExecuteSwitchRadioActive = ctl._switchRadioActiveCheckBox.Checked
            lProfile.ExecuteSwitchRadioOn = ctl._switchRadioOnRadioButton.Checked
            lProfile.ExecuteSwitchRadioOff = ctl._switchRadioOffRadioButton.Checked
            lProfile.ExecuteSwitchRadioToggle = ctl._switchRadioToggleRadioButton.Checked
            lProfile.ExecuteSwitchGPRSActive = ctl._switchGprsActiveCheckBox.Checked
            lProfile.ExecuteSwitchGPRSOn = ctl._switchGprsOnRadioButton.Checked
            lProfile.ExecuteSwitchGPRSOff = ctl._switchGprsOffRadioButton.Checked
            lProfile.ExecuteSwitchGPRSToggle = ctl._switchGprsToggleRadioButton.Checked
            lProfile.ExecuteSwitchWlanActive = ctl._switchWlanActiveCheckBox.Checked
            lProfile.ExecuteSwitchWlanOn = ctl._switchWlanOnRadioButton.Checked
            lProfile.ExecuteSwitchWlanOff = ctl._switchWlanOffRadioButton.Checked
            lProfile.ExecuteSwitchWlanToggle = ctl._switchWlanToggleRadioButton.Checked
            lProfile.ExecuteSwitchBluetoothActive = ctl._switchBluetoothActiveCheckBox.Checked
            lProfile.ExecuteSwitchBluetoothOn = ctl._switchBluetoothOnRadioButton.Checked
            lProfile.ExecuteSwitchBluetoothOff = ctl._switchBluetoothOffRadioButton.Checked
            lProfile.ExecuteSwitchBluetoothToggle = ctl._switchBluetoothToggleRadioButton.Checked

            lProfile.ExecuteSwitchBluetoothActiveAlt = ctl._switchBluetoothActiveAltCheckBox.Checked
            lProfile.ExecuteSwitchBluetoothOnAlt = ctl._switchBluetoothOnAltRadioButton.Checked
            lProfile.ExecuteSwitchBluetoothOffAlt = ctl._switchBluetoothOffAltRadioButton.Checked
            lProfile.ExecuteSwitchBluetoothToggleAlt = ctl._switchBluetoothToggleAltRadioButton.Checked

            lProfile.ExecuteRegKeyGPRSActive = ctl._regKeyGprsActiveCheckBox.Checked
            lProfile.ExecuteRegKeyGPRSAlwaysOn = ctl._regKeyGprsAlwaysOnCheckBox.Checked
            lProfile.ExecuteRegKeyGPRSIdleTime = ctl._regKeyGprsIdleTimeUpDown.Value
            lProfile.ExecutePowerWakeupActive = ctl._powerWakeupActiveCheckBox.Checked
            lProfile.ExecutePowerSleepActive = ctl._powerSleepActiveCheckBox.Checked
            lProfile.ExecutePowerSleepTime = ctl._powerSleepTimeUpDown.Value
            lProfile.ExecutePowerSleepAlter = ctl._powerSleepAlterCheckBox.Checked


            ' The same space-prefix length test treats Nothing and "" alike as no original name,
            ' so removal is attempted only for a named profile.
            If Len(" " & pSchedulerName) > 1 Then
                ' When editing, the old key is removed so that renaming a profile does not leave a
                ' stale copy under its former name. When copying, the original is kept.
                If Not CopyIt And lSettings.SettingsScheduler.ContainsKey(pSchedulerName) Then
                    lSettings.SettingsScheduler.Remove(pSchedulerName)
                End If
            End If

            ' The profile is keyed by the name typed in the dialog, not by pSchedulerName. A profile
            ' already stored under that name is replaced, so the edited one is never lost.
            lSettings.SettingsScheduler(lProfile.SchedulerServiceName) = lProfile

            ' Save runs once, after the profile has been stored, and it writes the whole
            ' collection, including the tracing values set at the start.
            lSettings.Save()
        Else
            ' A Nothing name is how a cancelled dialog is reported. The rest of the profile still
            ' holds its initial values and was not stored.
            lProfile.SchedulerServiceName = Nothing
        End If

        ' The dialog is disposed on both the saved and the cancelled paths before the profile is
        ' returned.
        ctl.Dispose()
        Return lProfile

Errorex:
        ' Reached only on error, because the normal path returns just above. Resume Next continues
        ' after the statement that failed. An error while storing the profile still lets Save run.
        MsgBox("Scheduler[%d%m.%y.%H:%M] Errornumber:" & _
                     Err.Number & vbCrLf & "Description: " & _
                     Err.Description, , _
                     SchedLib.Win32.SetupName & " - Scheduler[%d%m.%y.%H:%M]")
        Resume Next
    End Function

End Class
