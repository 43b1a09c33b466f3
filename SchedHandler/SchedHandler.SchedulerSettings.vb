Imports Microsoft.WindowsMobile
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.PocketOutlook
Imports SchedLib
Imports System.Runtime.InteropServices
Imports System.Reflection.Assembly

Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

    Public Function GetAvailableDestinations() As List(Of String)
        Dim m_Destinations As List(Of String)

        ' The order of this list fixes the combo indices from 1 upward.
        m_Destinations = ConnectionsEnumerator.GetAvailableConnections
        Return m_Destinations

    End Function


    Public Sub AddLog(ByVal pLog As String, Optional ByVal doit As Boolean = False)

        gotnewitem = True

        ' Locking covers both the reset and the trimming, so the count check and the Dequeue
        ' cannot interleave with another writer.
        SyncLock (_logLock)
            Try
                ' This exact string is a reset command rather than a message. It empties the log
                ' and leaves a single "Initialised..." entry.
                If (pLog = "Scheduler[%d%m.%y.%H:%M]") Then
                    m_Log.Clear()
                    m_Log.Enqueue(DateTime.Now.ToString("ddMM.yy.HH:mm") & "Initialised...")
                Else
                    ' The 13-character "ddMM.yy.HH:mm" stamp is joined to the message with no
                    ' separator.
                    m_Log.Enqueue(DateTime.Now.ToString("ddMM.yy.HH:mm") & pLog)
                    ' Only one entry is removed per call. This holds the cap because every call
                    ' adds exactly one entry.
                    If (m_Log.Count > 3000) Then
                        m_Log.Dequeue()
                    End If
                End If

            Catch ex As Exception
                ' The message box is shown while the lock is still held, so other callers of
                ' AddLog wait until it is dismissed.
                MsgBox(DateTime.Now.ToString("ddMM.yy.HH:mm") & " - " & pLog & " - " & ex.Message, , SchedLib.Win32.SetupName & " - Scheduler[%d%m.%y.%H:%M]")
            End Try
        End SyncLock

    End Sub


    ''' <summary>
    ''' Opens the profile dialog filled from the stored profile named pSchedulerName, or empty when
    ''' that is Nothing or unknown, and saves what the user confirms. With CopyIt the dialog is
    ''' skipped and the loaded values are stored under pSchedulerNameNew. The returned profile has
    ''' SchedulerServiceName set to Nothing when the dialog was cancelled.
    ''' </summary>
    Public Function GatherSettingsScheduler(ByVal pSchedulerName As String, _
                                        ByVal pSchedulerNameNew As String, _
                                        ByVal CopyIt As Boolean) _
                                        As AppSettingsScheduler

        ' Any runtime error jumps to Errorex, which shows it and resumes at the statement after
        ' the failing one. One bad field therefore does not stop the rest of the load or the save.
        On Error GoTo Errorex

        Dim A01_Settings As New AppSettingsCollection
        Dim Ai As AppSettingsScheduler

        ' These trace settings come from the main window. They are written into the collection so
        ' the Save below stores them together with the profile.
        _pendingMessage = Me._logToFileNameTextBox.Text
        A01_Settings.TraceFileLocationBasic = _pendingMessage

        A01_Settings.TraceLevel = Me._tracingLevelNumeric.Value
        A01_Settings.TraceSoundActive = Me._tracingBasicSoundCheckBox.Checked
        A01_Settings.TraceSoundNetActive = Me._tracingBasicSoundNetCheckBox.Checked
        A01_Settings.TraceSoundImapTrafficActive = Me._tracingImapTrafficCheckBox.Checked

        Dim ctl As New SettingsScheduler
        Dim Bi As AppSettingsScheduler = New AppSettingsScheduler

        ' "Alle" must be added first so it sits at index 0. The stored connection numbers depend
        ' on that offset.
        ctl._networkConnectionComboBox.Items.Add("Alle")

        Dim m_Destinations As List(Of String)
        Dim destination As String

        m_Destinations = GetAvailableDestinations()
        For Each destination In m_Destinations
            ctl._networkConnectionComboBox.Items.Add(destination)
        Next

        If (pSchedulerName IsNot Nothing) Then
            If (A01_Settings.SettingsScheduler.ContainsKey(pSchedulerName)) Then
                Ai = A01_Settings.SettingsScheduler.Item(pSchedulerName)

                ctl._schedulerServiceActiveCheckBox.Checked = Ai.SchedulerServiceActive
                ctl._schedulerServiceNameTextBox.Text = Ai.SchedulerServiceName

                ctl._timePlanActiveCheckBox.Checked = Ai.TimePlanActive
                For Each SplitString In Split(Ai.TimePlanList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._timePlanCheckListBox.Items.Add(SplitString)
                    End If
                Next

                ctl._networkConnectionActiveCheckBox.Checked = Ai.ExecuteNetworkConnectionActive
                ctl._networkConnectionActiveAdvCheckBox.Checked = Ai.ExecuteNetworkConnectionADV
                ctl._networkConnectionServerTextBox.Text = Ai.ExecuteNetworkConnectionServer
                ctl._networkConnectionServerPortUpDown.Value = Ai.ExecuteNetworkConnectionServerPort
                ctl._networkConnectionServerPortSslCheckBox.Checked = Ai.ExecuteNetworkConnectionServerPortSSL
                If Ai.ExecuteNetworkConnectionUseSpecific = True Then
                    ' The stored number is used directly as a combo index. It only lines up if the
                    ' available connections are listed in the same order as when it was saved.
                    ctl._networkConnectionComboBox.SelectedIndex = Ai.ExecuteNetworkConnection
                Else
                    ctl._networkConnectionComboBox.SelectedIndex = 0
                End If
                ctl._networkConnectionSpecStrictCheckBox.Checked = Ai.ExecuteNetworkConnectionStrict
                ctl._networkConnectionSpecAlternativeCheckBox.Checked = Ai.ExecuteNetworkConnectionAlternative
                ctl._networkConnectionRoamingCheckBox.Checked = Ai.ExecuteNetworkConnectionRoaming
                ctl._networkConnectionRefreshUpDown.Value = Ai.ExecuteNetworkConnectionRefresh
                ctl._networkConnectionResetCheckBox.Checked = Ai.ExecuteNetworkConnectionReset
                ctl._networkConnectionRestartCheckBox.Checked = Ai.ExecuteNetworkConnectionRestart
                ctl._networkConnectionDoNotResetCheckBox.Checked = Ai.ExecuteNetworkConnectionDoNotReset

                ctl._scanImapIdleActiveCheckBox.Checked = Ai.ScanImapIdleActive
                For Each SplitString In Split(Ai.ScanImapIdleList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._scanImapIdleListBox.Items.Add(SplitString)
                    End If
                Next
                ctl._imapIdleEmailExistsResetCheckBox.Checked = Ai.ScanImapIdleEmailEXISTSReset
                ctl._imapIdleFileExistActiveCheckBox.Checked = Ai.ScanImapIdleFileExistActive
                ctl._imapIdleFileExistTextBox.Text = Ai.ScanImapIdleFileExist
                ctl._imapIdleFileNotExistActiveCheckBox.Checked = Ai.ScanImapIdleFileNotExistActive
                ctl._imapIdleFileNotExistTextBox.Text = Ai.ScanImapIdleFileNotExist
                ctl._imapIdleApplRunningActiveCheckBox.Checked = Ai.ScanImapIdleApplRunningActive
                ctl._imapIdleApplRunningTextBox.Text = Ai.ScanImapIdleApplRunning
                ctl._imapIdleApplNotRunningActiveCheckBox.Checked = Ai.ScanImapIdleApplNotRunningActive
                ctl._imapIdleApplNotRunningTextBox.Text = Ai.ScanImapIdleApplNotRunning

                ctl._scanWheelTimeActiveCheckBox.Checked = Ai.ScanWheelTimeActive
                ctl._scanWheelTimeUpDown.Value = Ai.ScanWheelTime
                ctl._scanFileExistActiveCheckBox.Checked = Ai.ScanFileExistActive
                ctl._scanFileExistTextBox.Text = Ai.ScanFileExist
                ctl._scanFileNotExistActiveCheckBox.Checked = Ai.ScanFileNotExistActive
                ctl._scanFileNotExistTextBox.Text = Ai.ScanFileNotExist
                ctl._scanApplRunningActiveCheckBox.Checked = Ai.ScanApplRunningActive
                ctl._scanApplRunningTextBox.Text = Ai.ScanApplRunning
                ctl._scanApplNotRunningActiveCheckBox.Checked = Ai.ScanApplNotRunningActive
                ctl._scanApplNotRunningTextBox.Text = Ai.ScanApplNotRunning

                ctl._pollMailboxActiveCheckBox.Checked = Ai.ExecutePollMailboxActive
                ctl._pollMailboxWaitForAnswerCheckBox.Checked = Ai.ExecutePollMailboxWaitForAnswer

                For Each SplitString In Split(Ai.ExecutePollMailboxList, vbNewLine)
                    If (Len(" " & SplitString) > 1) Then
                        ctl._executePollMailboxesListBox.Items.Add(SplitString)
                    End If
                Next

                ctl._cmdActiveCheckBox.Checked = Ai.ExecuteCmdActive
                ctl._cmdTextBox.Text = Ai.ExecuteCmd
                ctl._cmdParameterTextBox.Text = Ai.ExecuteCmdParameter
                ctl._createActiveCheckBox.Checked = Ai.ExecuteCreateActive
                ctl._createTextBox.Text = Ai.ExecuteCreate
                ctl._deleteActiveCheckBox.Checked = Ai.ExecuteDeleteActive
                ctl._deleteTextBox.Text = Ai.ExecuteDelete
                ctl._killActiveCheckBox.Checked = Ai.ExecuteKillActive
                ctl._killTextBox.Text = Ai.ExecuteKill
                ctl._playSoundActiveCheckBox.Checked = Ai.ExecutePlaySoundActive
                ctl._playSoundTextBox.Text = Ai.ExecutePlaySound
                ctl._switchActiveCheckBox.Checked = Ai.ExecuteSwitchActive
                ctl._switchRadioActiveCheckBox.Checked = Ai.ExecuteSwitchRadioActive
                ctl._switchRadioOnRadioButton.Checked = Ai.ExecuteSwitchRadioOn
                ctl._switchRadioOffRadioButton.Checked = Ai.ExecuteSwitchRadioOff
                ctl._switchRadioToggleRadioButton.Checked = Ai.ExecuteSwitchRadioToggle
                ctl._switchGprsActiveCheckBox.Checked = Ai.ExecuteSwitchGPRSActive
                ctl._switchGprsOnRadioButton.Checked = Ai.ExecuteSwitchGPRSOn
                ctl._switchGprsOffRadioButton.Checked = Ai.ExecuteSwitchGPRSOff
                ctl._switchGprsToggleRadioButton.Checked = Ai.ExecuteSwitchGPRSToggle
                ctl._switchWlanActiveCheckBox.Checked = Ai.ExecuteSwitchWlanActive
                ctl._switchWlanOnRadioButton.Checked = Ai.ExecuteSwitchWlanOn
                ctl._switchWlanOffRadioButton.Checked = Ai.ExecuteSwitchWlanOff
                ctl._switchWlanToggleRadioButton.Checked = Ai.ExecuteSwitchWlanToggle
                ctl._switchBluetoothActiveCheckBox.Checked = Ai.ExecuteSwitchBluetoothActive
                ctl._switchBluetoothOnRadioButton.Checked = Ai.ExecuteSwitchBluetoothOn
                ctl._switchBluetoothOffRadioButton.Checked = Ai.ExecuteSwitchBluetoothOff
                ctl._switchBluetoothToggleRadioButton.Checked = Ai.ExecuteSwitchBluetoothToggle

                ctl._switchBluetoothActiveAltCheckBox.Checked = Ai.ExecuteSwitchBluetoothActiveAlt
                ctl._switchBluetoothOnAltRadioButton.Checked = Ai.ExecuteSwitchBluetoothOnAlt
                ctl._switchBluetoothOffAltRadioButton.Checked = Ai.ExecuteSwitchBluetoothOffAlt
                ctl._switchBluetoothToggleAltRadioButton.Checked = Ai.ExecuteSwitchBluetoothToggleAlt

                ' Any active radio, GPRS, WLAN or Bluetooth toggle forces the master switch on,
                ' whatever ExecuteSwitchActive held.
                If ctl._switchBluetoothActiveCheckBox.Checked = True Or _
                ctl._switchBluetoothActiveAltCheckBox.Checked = True Or _
                ctl._switchWlanActiveCheckBox.Checked = True Or _
                ctl._switchRadioActiveCheckBox.Checked = True Or _
                ctl._switchGprsActiveCheckBox.Checked = True Then
                    ctl._switchActiveCheckBox.Checked = True
                End If

                ctl._regKeyGprsActiveCheckBox.Checked = Ai.ExecuteRegKeyGPRSActive
                ctl._regKeyGprsAlwaysOnCheckBox.Checked = Ai.ExecuteRegKeyGPRSAlwaysOn
                ctl._regKeyGprsIdleTimeUpDown.Value = Ai.ExecuteRegKeyGPRSIdleTime
                ctl._powerWakeupActiveCheckBox.Checked = Ai.ExecutePowerWakeupActive
                ctl._powerSleepActiveCheckBox.Checked = Ai.ExecutePowerSleepActive
                ctl._powerSleepTimeUpDown.Value = Ai.ExecutePowerSleepTime
                ctl._powerSleepAlterCheckBox.Checked = Ai.ExecutePowerSleepAlter

            End If

        End If

        For Each [aS] In A01_Settings.SettingsMailbox.Values
            ' Only mailboxes with idle monitoring enabled are offered in this list.
            If [aS].MailboxActiveIdle Then
                ctl._mailboxesListBox.Items.Add([aS].MailboxName)
            End If
        Next

        Dim xpAccountName As String = String.Empty
        Dim xpEmailAccount As EmailAccount
        Dim xpOutlook As New Microsoft.WindowsMobile.PocketOutlook.OutlookSession
        Dim ED As IEnumerator

        ' Lists the device's Pocket Outlook e-mail accounts for the poll-mailbox selection.
        ED = xpOutlook.EmailAccounts.GetEnumerator

        While ED.MoveNext
            xpEmailAccount = CType(ED.Current, EmailAccount)
            If (Len("   " & xpEmailAccount.Name) > 1) Then
                xpAccountName = xpEmailAccount.Name
                ctl._pollMailboxesListBox.Items.Add(xpAccountName)
            End If
        End While
        xpOutlook.Dispose()

        If Not CopyIt Then
            ' Modal: the values read below are those left in the dialog after it closes.
            ctl.ShowDialog()
        Else
            ' The copy takes the new name but keeps every other loaded setting, and is saved
            ' without user confirmation.
            ctl._schedulerServiceNameTextBox.Text = pSchedulerNameNew
        End If

        Dim ComboBoxExecuteNetworkConnectionIndex As Integer

        If Not ctl.Pressed_Cancel_Scheduler Then
            Bi.SchedulerServiceActive = ctl._schedulerServiceActiveCheckBox.Checked
            Bi.SchedulerServiceName = ctl._schedulerServiceNameTextBox.Text
            Bi.TimePlanActive = ctl._timePlanActiveCheckBox.Checked

            ' The time plan list is written only when the time plan is enabled. Otherwise the new
            ' profile keeps its default list and the old entries are dropped.
            If ctl._timePlanActiveCheckBox.Checked = True Then
                Dim iTimeCount As Integer
                Dim iTimeCount1 As Integer

                iTimeCount = ctl._timePlanCheckListBox.Items.Count
                If iTimeCount > 0 Then
                    For iTimeCount1 = 0 To iTimeCount - 1 Step 1
                        ' Each entry ends with vbNewLine, the separator Split uses when the list
                        ' is loaded again.
                        Bi.TimePlanList = Bi.TimePlanList & ctl._timePlanCheckListBox.Items.Item(iTimeCount1) & vbNewLine
                    Next
                End If

            End If

            Bi.ExecuteNetworkConnectionActive = ctl._networkConnectionActiveCheckBox.Checked
            Bi.ExecuteNetworkConnectionADV = ctl._networkConnectionActiveAdvCheckBox.Checked

            Bi.ExecuteNetworkConnectionServer = ctl._networkConnectionServerTextBox.Text
            Bi.ExecuteNetworkConnectionServerPort = ctl._networkConnectionServerPortUpDown.Value
            Bi.ExecuteNetworkConnectionServerPortSSL = ctl._networkConnectionServerPortSslCheckBox.Checked

            Dim UseSpecific As Boolean

            UseSpecific = False
            If ctl._networkConnectionComboBox.SelectedIndex <> 0 And _
                            ctl._networkConnectionComboBox.SelectedIndex <> -1 Then
                ' Index 0 is "Alle" and -1 means nothing is selected; both count as no specific
                ' connection.
                ComboBoxExecuteNetworkConnectionIndex = ctl._networkConnectionComboBox.SelectedIndex - 1
                UseSpecific = True
            End If
            If UseSpecific Then
                ' The stored value is the combo index itself, one above the position in the
                ' destinations list. If the list is A, B, choosing B gives SelectedIndex 2 and
                ' stores 2. On load that number is put straight back into SelectedIndex.
                Bi.ExecuteNetworkConnection = ComboBoxExecuteNetworkConnectionIndex + 1 ' For Logic between 'smart' numbering and Internal 'array'
            Else
                ' -1 stores "any connection". It must not be written into SelectedIndex on load.
                Bi.ExecuteNetworkConnection = -1
            End If

            Bi.ExecuteNetworkConnectionStrict = ctl._networkConnectionSpecStrictCheckBox.Checked
            Bi.ExecuteNetworkConnectionAlternative = ctl._networkConnectionSpecAlternativeCheckBox.Checked
            Bi.ExecuteNetworkConnectionRoaming = ctl._networkConnectionRoamingCheckBox.Checked
            Bi.ExecuteNetworkConnectionRefresh = ctl._networkConnectionRefreshUpDown.Value
            Bi.ExecuteNetworkConnectionReset = ctl._networkConnectionResetCheckBox.Checked
            Bi.ExecuteNetworkConnectionRestart = ctl._networkConnectionRestartCheckBox.Checked
            Bi.ExecuteNetworkConnectionDoNotReset = ctl._networkConnectionDoNotResetCheckBox.Checked

            Bi.ScanImapIdleActive = ctl._scanImapIdleActiveCheckBox.Checked
            Dim iCount As Integer
            Dim iCount1 As Integer
            Dim oItem As String

            iCount = ctl._scanImapIdleListBox.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                oItem = oItem & ctl._scanImapIdleListBox.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            Bi.ScanImapIdleList = oItem

            Bi.ScanImapIdleEmailEXISTSReset = ctl._imapIdleEmailExistsResetCheckBox.Checked
            Bi.ScanImapIdleFileExistActive = ctl._imapIdleFileExistActiveCheckBox.Checked
            Bi.ScanImapIdleFileExist = ctl._imapIdleFileExistTextBox.Text
            Bi.ScanImapIdleFileNotExistActive = ctl._imapIdleFileNotExistActiveCheckBox.Checked
            Bi.ScanImapIdleFileNotExist = ctl._imapIdleFileNotExistTextBox.Text
            Bi.ScanImapIdleApplRunningActive = ctl._imapIdleApplRunningActiveCheckBox.Checked
            Bi.ScanImapIdleApplRunning = ctl._imapIdleApplRunningTextBox.Text
            Bi.ScanImapIdleApplNotRunningActive = ctl._imapIdleApplNotRunningActiveCheckBox.Checked
            Bi.ScanImapIdleApplNotRunning = ctl._imapIdleApplNotRunningTextBox.Text

            Bi.ScanWheelTimeActive = ctl._scanWheelTimeActiveCheckBox.Checked
            Bi.ScanWheelTime = ctl._scanWheelTimeUpDown.Value
            Bi.ScanFileExistActive = ctl._scanFileExistActiveCheckBox.Checked
            Bi.ScanFileExist = ctl._scanFileExistTextBox.Text
            Bi.ScanFileNotExistActive = ctl._scanFileNotExistActiveCheckBox.Checked
            Bi.ScanFileNotExist = ctl._scanFileNotExistTextBox.Text
            Bi.ScanApplRunningActive = ctl._scanApplRunningActiveCheckBox.Checked
            Bi.ScanApplRunning = ctl._scanApplRunningTextBox.Text
            Bi.ScanApplNotRunningActive = ctl._scanApplNotRunningActiveCheckBox.Checked
            Bi.ScanApplNotRunning = ctl._scanApplNotRunningTextBox.Text

            Bi.ExecutePollMailboxActive = ctl._pollMailboxActiveCheckBox.Checked
            Bi.ExecutePollMailboxWaitForAnswer = ctl._pollMailboxWaitForAnswerCheckBox.Checked

            iCount = ctl._executePollMailboxesListBox.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                oItem = oItem & ctl._executePollMailboxesListBox.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            Bi.ExecutePollMailboxList = oItem


            Bi.ExecuteCmdActive = ctl._cmdActiveCheckBox.Checked
            Bi.ExecuteCmd = ctl._cmdTextBox.Text
            Bi.ExecuteCmdParameter = ctl._cmdParameterTextBox.Text
            Bi.ExecuteCreateActive = ctl._createActiveCheckBox.Checked
            Bi.ExecuteCreate = ctl._createTextBox.Text
            Bi.ExecuteDeleteActive = ctl._deleteActiveCheckBox.Checked
            Bi.ExecuteDelete = ctl._deleteTextBox.Text
            Bi.ExecuteKillActive = ctl._killActiveCheckBox.Checked
            Bi.ExecuteKill = ctl._killTextBox.Text
            Bi.ExecutePlaySoundActive = ctl._playSoundActiveCheckBox.Checked
            Bi.ExecutePlaySound = ctl._playSoundTextBox.Text
            Bi.ExecuteSwitchActive = ctl._switchActiveCheckBox.Checked
            Bi.ExecuteSwitchRadioActive = ctl._switchRadioActiveCheckBox.Checked
            Bi.ExecuteSwitchRadioOn = ctl._switchRadioOnRadioButton.Checked
            Bi.ExecuteSwitchRadioOff = ctl._switchRadioOffRadioButton.Checked
            Bi.ExecuteSwitchRadioToggle = ctl._switchRadioToggleRadioButton.Checked
            Bi.ExecuteSwitchGPRSActive = ctl._switchGprsActiveCheckBox.Checked
            Bi.ExecuteSwitchGPRSOn = ctl._switchGprsOnRadioButton.Checked
            Bi.ExecuteSwitchGPRSOff = ctl._switchGprsOffRadioButton.Checked
            Bi.ExecuteSwitchGPRSToggle = ctl._switchGprsToggleRadioButton.Checked
            Bi.ExecuteSwitchWlanActive = ctl._switchWlanActiveCheckBox.Checked
            Bi.ExecuteSwitchWlanOn = ctl._switchWlanOnRadioButton.Checked
            Bi.ExecuteSwitchWlanOff = ctl._switchWlanOffRadioButton.Checked
            Bi.ExecuteSwitchWlanToggle = ctl._switchWlanToggleRadioButton.Checked
            Bi.ExecuteSwitchBluetoothActive = ctl._switchBluetoothActiveCheckBox.Checked
            Bi.ExecuteSwitchBluetoothOn = ctl._switchBluetoothOnRadioButton.Checked
            Bi.ExecuteSwitchBluetoothOff = ctl._switchBluetoothOffRadioButton.Checked
            Bi.ExecuteSwitchBluetoothToggle = ctl._switchBluetoothToggleRadioButton.Checked

            Bi.ExecuteSwitchBluetoothActiveAlt = ctl._switchBluetoothActiveAltCheckBox.Checked
            Bi.ExecuteSwitchBluetoothOnAlt = ctl._switchBluetoothOnAltRadioButton.Checked
            Bi.ExecuteSwitchBluetoothOffAlt = ctl._switchBluetoothOffAltRadioButton.Checked
            Bi.ExecuteSwitchBluetoothToggleAlt = ctl._switchBluetoothToggleAltRadioButton.Checked

            Bi.ExecuteRegKeyGPRSActive = ctl._regKeyGprsActiveCheckBox.Checked
            Bi.ExecuteRegKeyGPRSAlwaysOn = ctl._regKeyGprsAlwaysOnCheckBox.Checked
            Bi.ExecuteRegKeyGPRSIdleTime = ctl._regKeyGprsIdleTimeUpDown.Value
            Bi.ExecutePowerWakeupActive = ctl._powerWakeupActiveCheckBox.Checked
            Bi.ExecutePowerSleepActive = ctl._powerSleepActiveCheckBox.Checked
            Bi.ExecutePowerSleepTime = ctl._powerSleepTimeUpDown.Value
            Bi.ExecutePowerSleepAlter = ctl._powerSleepAlterCheckBox.Checked


            If Len(" " & pSchedulerName) > 1 Then
                ' When editing, the old entry is removed first, so a renamed profile does not
                ' leave its old name behind. When copying, the source entry stays and the copy is
                ' added under the new name.
                If Not CopyIt And A01_Settings.SettingsScheduler.ContainsKey(pSchedulerName) Then
                    A01_Settings.SettingsScheduler.Remove(pSchedulerName)
                End If
            End If

            ' The profile is keyed by the name typed in the dialog, not by pSchedulerName. A profile
            ' already stored under that name is replaced, so the edited one is never lost.
            A01_Settings.SettingsScheduler(Bi.SchedulerServiceName) = Bi

            A01_Settings.Save()
        Else
            ' A Nothing name tells the caller nothing was saved. The collection is left untouched.
            Bi.SchedulerServiceName = Nothing
        End If

        ctl.Dispose()
        Return Bi

        ' Error handlingblock_Errorex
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
