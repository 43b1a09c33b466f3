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
        _pendingMessage = Me.GetTextBox18.Text
        A01_Settings.TraceFileLocationBasic = _pendingMessage

        A01_Settings.TraceLevel = Me.CBoxTraceLevel.Value
        A01_Settings.TraceSoundActive = Me.GetCheckBox14.Checked
        A01_Settings.TraceSoundNetActive = Me.GetCheckBox59.Checked
        A01_Settings.TraceSoundImapTrafficActive = Me.GetCheckBox34.Checked

        Dim ctl As New SettingsScheduler
        Dim Bi As AppSettingsScheduler = New AppSettingsScheduler

        ' "Alle" must be added first so it sits at index 0. The stored connection numbers depend
        ' on that offset.
        ctl.ComboBoxExecuteNetworkConnection.Items.Add("Alle")

        Dim m_Destinations As List(Of String)
        Dim destination As String

        m_Destinations = GetAvailableDestinations()
        For Each destination In m_Destinations
            ctl.ComboBoxExecuteNetworkConnection.Items.Add(destination)
        Next

        If (pSchedulerName IsNot Nothing) Then
            If (A01_Settings.SettingsScheduler.ContainsKey(pSchedulerName)) Then
                Ai = A01_Settings.SettingsScheduler.Item(pSchedulerName)

                ctl.CheckBoxSchedulerService.Checked = Ai.SchedulerServiceActive
                ctl.TextBoxSchedulerServiceName.Text = Ai.SchedulerServiceName

                ctl.CheckBoxTimePlan.Checked = Ai.TimePlanActive
                For Each SplitString In Split(Ai.TimePlanList, vbNewLine)
                    If (Len("   " & SplitString) > 1) Then
                        ctl.ListBoxTimePlanList.Items.Add(SplitString)
                    End If
                Next

                ctl.CheckBoxExecuteNetworkConnection.Checked = Ai.ExecuteNetworkConnectionActive
                ctl.CheckBoxExecuteNetworkConnectionADV.Checked = Ai.ExecuteNetworkConnectionADV
                ctl.TextBoxExecuteNetworkConnectionServer.Text = Ai.ExecuteNetworkConnectionServer
                ctl.NumericUpDownExecuteNetworkConnectionServerPort.Value = Ai.ExecuteNetworkConnectionServerPort
                ctl.CheckBoxExecuteNetworkConnectionServerPortSSL.Checked = Ai.ExecuteNetworkConnectionServerPortSSL
                If Ai.ExecuteNetworkConnectionUseSpecific = True Then
                    ' The stored number is used directly as a combo index. It only lines up if the
                    ' available connections are listed in the same order as when it was saved.
                    ctl.ComboBoxExecuteNetworkConnection.SelectedIndex = Ai.ExecuteNetworkConnection
                Else
                    ctl.ComboBoxExecuteNetworkConnection.SelectedIndex = 0
                End If
                ctl.CheckBoxExecuteNetworkConnectionStrict.Checked = Ai.ExecuteNetworkConnectionStrict
                ctl.CheckBoxExecuteNetworkConnectionAlternative.Checked = Ai.ExecuteNetworkConnectionAlternative
                ctl.GetCheckBox09.Checked = Ai.ExecuteNetworkConnectionRoaming
                ctl.GetNumericUpDown04.Value = Ai.ExecuteNetworkConnectionRefresh
                ctl.GetCheckBox03.Checked = Ai.ExecuteNetworkConnectionReset
                ctl.CheckBoxExecuteNetworkConnectionRestart.Checked = Ai.ExecuteNetworkConnectionRestart
                ctl.CheckBoxExecuteNetworkConnectionDoNotReset.Checked = Ai.ExecuteNetworkConnectionDoNotReset

                ctl.GetCheckBox53.Checked = Ai.ScanImapIdleActive
                For Each SplitString In Split(Ai.ScanImapIdleList, vbNewLine)
                    If (Len("   " & SplitString) > 1) Then
                        ctl.GetListBox47.Items.Add(SplitString)
                    End If
                Next
                ctl.GetCheckBox36.Checked = Ai.ScanImapIdleEmailEXISTSReset
                ctl.CheckBoxScanImapIdleFileExistActive.Checked = Ai.ScanImapIdleFileExistActive
                ctl.TextBoxScanImapIdleFileExist.Text = Ai.ScanImapIdleFileExist
                ctl.CheckBoxScanImapIdleFileNotExistActive.Checked = Ai.ScanImapIdleFileNotExistActive
                ctl.TextBoxScanImapIdleFileNotExist.Text = Ai.ScanImapIdleFileNotExist
                ctl.CheckBoxScanImapIdleApplRunning.Checked = Ai.ScanImapIdleApplRunningActive
                ctl.TextBoxScanImapIdleApplRunning.Text = Ai.ScanImapIdleApplRunning
                ctl.CheckBoxScanImapIdleApplNotRunning.Checked = Ai.ScanImapIdleApplNotRunningActive
                ctl.TextBoxScanImapIdleApplNotRunning.Text = Ai.ScanImapIdleApplNotRunning

                ctl.CheckBoxScanWheelTime.Checked = Ai.ScanWheelTimeActive
                ctl.GetNumericUpDown16.Value = Ai.ScanWheelTime
                ctl.GetCheckBox19.Checked = Ai.ScanFileExistActive
                ctl.GetTextBox26.Text = Ai.ScanFileExist
                ctl.GetCheckBox20.Checked = Ai.ScanFileNotExistActive
                ctl.GetTextBox25.Text = Ai.ScanFileNotExist
                ctl.GetCheckBox21.Checked = Ai.ScanApplRunningActive
                ctl.GetTextBox24.Text = Ai.ScanApplRunning
                ctl.GetCheckBox22.Checked = Ai.ScanApplNotRunningActive
                ctl.GetTextBox23.Text = Ai.ScanApplNotRunning

                ctl.CheckBoxExecutePollMailbox.Checked = Ai.ExecutePollMailboxActive
                ctl.GetCheckBox59.Checked = Ai.ExecutePollMailboxWaitForAnswer

                For Each SplitString In Split(Ai.ExecutePollMailboxList, vbNewLine)
                    If (Len("   " & SplitString) > 1) Then
                        ctl.GetListBox69.Items.Add(SplitString)
                    End If
                Next

                ctl.ToggleCheckBox69.Checked = Ai.ExecuteCmdActive
                ctl.EntryTextBox70.Text = Ai.ExecuteCmd
                ctl.EntryTextBox66.Text = Ai.ExecuteCmdParameter
                ctl.CheckBoxExecuteCreate.Checked = Ai.ExecuteCreateActive
                ctl.TextBoxExecuteCreate.Text = Ai.ExecuteCreate
                ctl.CheckBoxExecuteDelete.Checked = Ai.ExecuteDeleteActive
                ctl.TextBoxExecuteDelete.Text = Ai.ExecuteDelete
                ctl.ToggleCheckBox62.Checked = Ai.ExecuteKillActive
                ctl.EntryTextBox63.Text = Ai.ExecuteKill
                ctl.ToggleCheckBox58.Checked = Ai.ExecutePlaySoundActive
                ctl.EntryTextBox59.Text = Ai.ExecutePlaySound
                ctl.CheckBoxExecuteSwitch.Checked = Ai.ExecuteSwitchActive
                ctl.ToggleCheckBox47.Checked = Ai.ExecuteSwitchRadioActive
                ctl.OptionRadio44.Checked = Ai.ExecuteSwitchRadioOn
                ctl.OptionRadio43.Checked = Ai.ExecuteSwitchRadioOff
                ctl.OptionRadio42.Checked = Ai.ExecuteSwitchRadioToggle
                ctl.ToggleCheckBox25.Checked = Ai.ExecuteSwitchGPRSActive
                ctl.OptionRadio24.Checked = Ai.ExecuteSwitchGPRSOn
                ctl.OptionRadio23.Checked = Ai.ExecuteSwitchGPRSOff
                ctl.CheckBoxExecuteSwitchGPRSToggle.Checked = Ai.ExecuteSwitchGPRSToggle
                ctl.ToggleCheckBox46.Checked = Ai.ExecuteSwitchWlanActive
                ctl.CheckBoxExecuteSwitchWlanOn.Checked = Ai.ExecuteSwitchWlanOn
                ctl.OptionRadio39.Checked = Ai.ExecuteSwitchWlanOff
                ctl.OptionRadio38.Checked = Ai.ExecuteSwitchWlanToggle
                ctl.ToggleCheckBox45.Checked = Ai.ExecuteSwitchBluetoothActive
                ctl.OptionRadio36.Checked = Ai.ExecuteSwitchBluetoothOn
                ctl.OptionRadio35.Checked = Ai.ExecuteSwitchBluetoothOff
                ctl.OptionRadio34.Checked = Ai.ExecuteSwitchBluetoothToggle

                ctl.ToggleCheckBox31.Checked = Ai.ExecuteSwitchBluetoothActiveAlt
                ctl.OptionRadio30.Checked = Ai.ExecuteSwitchBluetoothOnAlt
                ctl.CheckBoxExecuteSwitchBluetoothOffAlt.Checked = Ai.ExecuteSwitchBluetoothOffAlt
                ctl.OptionRadio28.Checked = Ai.ExecuteSwitchBluetoothToggleAlt

                ' Any active radio, GPRS, WLAN or Bluetooth toggle forces the master switch on,
                ' whatever ExecuteSwitchActive held.
                If ctl.ToggleCheckBox45.Checked = True Or _
                ctl.ToggleCheckBox31.Checked = True Or _
                ctl.ToggleCheckBox46.Checked = True Or _
                ctl.ToggleCheckBox47.Checked = True Or _
                ctl.ToggleCheckBox25.Checked = True Then
                    ctl.CheckBoxExecuteSwitch.Checked = True
                End If

                ctl.ToggleCheckBox18.Checked = Ai.ExecuteRegKeyGPRSActive
                ctl.ToggleCheckBox14.Checked = Ai.ExecuteRegKeyGPRSAlwaysOn
                ctl.NumericInput12.Value = Ai.ExecuteRegKeyGPRSIdleTime
                ctl.GetCheckBox78.Checked = Ai.ExecutePowerWakeupActive
                ctl.ToggleCheckBox9.Checked = Ai.ExecutePowerSleepActive
                ctl.NumericInput6.Value = Ai.ExecutePowerSleepTime
                ctl.CheckBoxExecutePowerSleepAlter.Checked = Ai.ExecutePowerSleepAlter

            End If

        End If

        For Each [aS] In A01_Settings.SettingsMailbox.Values
            ' Only mailboxes with idle monitoring enabled are offered in this list.
            If [aS].MailboxActiveIdle Then
                ctl.GetListBox40.Items.Add([aS].MailboxName)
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
                ctl.GetListBox63.Items.Add(xpAccountName)
            End If
        End While

        If Not CopyIt Then
            ' Modal: the values read below are those left in the dialog after it closes.
            ctl.ShowDialog()
        Else
            ' The copy takes the new name but keeps every other loaded setting, and is saved
            ' without user confirmation.
            ctl.TextBoxSchedulerServiceName.Text = pSchedulerNameNew
        End If

        Dim ComboBoxExecuteNetworkConnectionIndex As Integer

        If Not ctl.Pressed_Cancel_Scheduler Then
            Bi.SchedulerServiceActive = ctl.CheckBoxSchedulerService.Checked
            Bi.SchedulerServiceName = ctl.TextBoxSchedulerServiceName.Text
            Bi.TimePlanActive = ctl.CheckBoxTimePlan.Checked

            ' The time plan list is written only when the time plan is enabled. Otherwise the new
            ' profile keeps its default list and the old entries are dropped.
            If ctl.CheckBoxTimePlan.Checked = True Then
                Dim iTimeCount As Integer
                Dim iTimeCount1 As Integer

                iTimeCount = ctl.ListBoxTimePlanList.Items.Count
                If iTimeCount > 0 Then
                    For iTimeCount1 = 0 To iTimeCount - 1 Step 1
                        ' Each entry ends with vbNewLine, the separator Split uses when the list
                        ' is loaded again.
                        Bi.TimePlanList = Bi.TimePlanList & ctl.ListBoxTimePlanList.Items.Item(iTimeCount1) & vbNewLine
                    Next
                End If

            End If

            Bi.ExecuteNetworkConnectionActive = ctl.CheckBoxExecuteNetworkConnection.Checked
            Bi.ExecuteNetworkConnectionADV = ctl.CheckBoxExecuteNetworkConnectionADV.Checked

            Bi.ExecuteNetworkConnectionServer = ctl.TextBoxExecuteNetworkConnectionServer.Text
            Bi.ExecuteNetworkConnectionServerPort = ctl.NumericUpDownExecuteNetworkConnectionServerPort.Value
            Bi.ExecuteNetworkConnectionServerPortSSL = ctl.CheckBoxExecuteNetworkConnectionServerPortSSL.Checked

            Dim UseSpecific As Boolean

            UseSpecific = False
            If ctl.ComboBoxExecuteNetworkConnection.SelectedIndex <> 0 And _
                            ctl.ComboBoxExecuteNetworkConnection.SelectedIndex <> -1 Then
                ' Index 0 is "Alle" and -1 means nothing is selected; both count as no specific
                ' connection.
                ComboBoxExecuteNetworkConnectionIndex = ctl.ComboBoxExecuteNetworkConnection.SelectedIndex - 1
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

            Bi.ExecuteNetworkConnectionStrict = ctl.CheckBoxExecuteNetworkConnectionStrict.Checked
            Bi.ExecuteNetworkConnectionAlternative = ctl.CheckBoxExecuteNetworkConnectionAlternative.Checked
            Bi.ExecuteNetworkConnectionRoaming = ctl.GetCheckBox09.Checked
            Bi.ExecuteNetworkConnectionRefresh = ctl.GetNumericUpDown04.Value
            Bi.ExecuteNetworkConnectionReset = ctl.GetCheckBox03.Checked
            Bi.ExecuteNetworkConnectionRestart = ctl.CheckBoxExecuteNetworkConnectionRestart.Checked
            Bi.ExecuteNetworkConnectionDoNotReset = ctl.CheckBoxExecuteNetworkConnectionDoNotReset.Checked

            Bi.ScanImapIdleActive = ctl.GetCheckBox53.Checked
            Dim iCount As Integer
            Dim iCount1 As Integer
            Dim oItem As String

            iCount = ctl.GetListBox47.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                oItem = oItem & ctl.GetListBox47.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            Bi.ScanImapIdleList = oItem

            Bi.ScanImapIdleEmailEXISTSReset = ctl.GetCheckBox36.Checked
            Bi.ScanImapIdleFileExistActive = ctl.CheckBoxScanImapIdleFileExistActive.Checked
            Bi.ScanImapIdleFileExist = ctl.TextBoxScanImapIdleFileExist.Text
            Bi.ScanImapIdleFileNotExistActive = ctl.CheckBoxScanImapIdleFileNotExistActive.Checked
            Bi.ScanImapIdleFileNotExist = ctl.TextBoxScanImapIdleFileNotExist.Text
            Bi.ScanImapIdleApplRunningActive = ctl.CheckBoxScanImapIdleApplRunning.Checked
            Bi.ScanImapIdleApplRunning = ctl.TextBoxScanImapIdleApplRunning.Text
            Bi.ScanImapIdleApplNotRunningActive = ctl.CheckBoxScanImapIdleApplNotRunning.Checked
            Bi.ScanImapIdleApplNotRunning = ctl.TextBoxScanImapIdleApplNotRunning.Text

            Bi.ScanWheelTimeActive = ctl.CheckBoxScanWheelTime.Checked
            Bi.ScanWheelTime = ctl.GetNumericUpDown16.Value
            Bi.ScanFileExistActive = ctl.GetCheckBox19.Checked
            Bi.ScanFileExist = ctl.GetTextBox26.Text
            Bi.ScanFileNotExistActive = ctl.GetCheckBox20.Checked
            Bi.ScanFileNotExist = ctl.GetTextBox25.Text
            Bi.ScanApplRunningActive = ctl.GetCheckBox21.Checked
            Bi.ScanApplRunning = ctl.GetTextBox24.Text
            Bi.ScanApplNotRunningActive = ctl.GetCheckBox22.Checked
            Bi.ScanApplNotRunning = ctl.GetTextBox23.Text

            Bi.ExecutePollMailboxActive = ctl.CheckBoxExecutePollMailbox.Checked
            Bi.ExecutePollMailboxWaitForAnswer = ctl.GetCheckBox59.Checked

            iCount = ctl.GetListBox69.Items.Count
            iCount1 = 0
            oItem = String.Empty
            While iCount1 < iCount
                oItem = oItem & ctl.GetListBox69.Items.Item(iCount1) & vbNewLine
                iCount1 = iCount1 + 1
            End While
            Bi.ExecutePollMailboxList = oItem


            Bi.ExecuteCmdActive = ctl.ToggleCheckBox69.Checked
            Bi.ExecuteCmd = ctl.EntryTextBox70.Text
            Bi.ExecuteCmdParameter = ctl.EntryTextBox66.Text
            Bi.ExecuteCreateActive = ctl.CheckBoxExecuteCreate.Checked
            Bi.ExecuteCreate = ctl.TextBoxExecuteCreate.Text
            Bi.ExecuteDeleteActive = ctl.CheckBoxExecuteDelete.Checked
            Bi.ExecuteDelete = ctl.TextBoxExecuteDelete.Text
            Bi.ExecuteKillActive = ctl.ToggleCheckBox62.Checked
            Bi.ExecuteKill = ctl.EntryTextBox63.Text
            Bi.ExecutePlaySoundActive = ctl.ToggleCheckBox58.Checked
            Bi.ExecutePlaySound = ctl.EntryTextBox59.Text
            Bi.ExecuteSwitchActive = ctl.CheckBoxExecuteSwitch.Checked
            Bi.ExecuteSwitchRadioActive = ctl.ToggleCheckBox47.Checked
            Bi.ExecuteSwitchRadioOn = ctl.OptionRadio44.Checked
            Bi.ExecuteSwitchRadioOff = ctl.OptionRadio43.Checked
            Bi.ExecuteSwitchRadioToggle = ctl.OptionRadio42.Checked
            Bi.ExecuteSwitchGPRSActive = ctl.ToggleCheckBox25.Checked
            Bi.ExecuteSwitchGPRSOn = ctl.OptionRadio24.Checked
            Bi.ExecuteSwitchGPRSOff = ctl.OptionRadio23.Checked
            Bi.ExecuteSwitchGPRSToggle = ctl.CheckBoxExecuteSwitchGPRSToggle.Checked
            Bi.ExecuteSwitchWlanActive = ctl.ToggleCheckBox46.Checked
            Bi.ExecuteSwitchWlanOn = ctl.CheckBoxExecuteSwitchWlanOn.Checked
            Bi.ExecuteSwitchWlanOff = ctl.OptionRadio39.Checked
            Bi.ExecuteSwitchWlanToggle = ctl.OptionRadio38.Checked
            Bi.ExecuteSwitchBluetoothActive = ctl.ToggleCheckBox45.Checked
            Bi.ExecuteSwitchBluetoothOn = ctl.OptionRadio36.Checked
            Bi.ExecuteSwitchBluetoothOff = ctl.OptionRadio35.Checked
            Bi.ExecuteSwitchBluetoothToggle = ctl.OptionRadio34.Checked

            Bi.ExecuteSwitchBluetoothActiveAlt = ctl.ToggleCheckBox31.Checked
            Bi.ExecuteSwitchBluetoothOnAlt = ctl.OptionRadio30.Checked
            Bi.ExecuteSwitchBluetoothOffAlt = ctl.CheckBoxExecuteSwitchBluetoothOffAlt.Checked
            Bi.ExecuteSwitchBluetoothToggleAlt = ctl.OptionRadio28.Checked

            Bi.ExecuteRegKeyGPRSActive = ctl.ToggleCheckBox18.Checked
            Bi.ExecuteRegKeyGPRSAlwaysOn = ctl.ToggleCheckBox14.Checked
            Bi.ExecuteRegKeyGPRSIdleTime = ctl.NumericInput12.Value
            Bi.ExecutePowerWakeupActive = ctl.GetCheckBox78.Checked
            Bi.ExecutePowerSleepActive = ctl.ToggleCheckBox9.Checked
            Bi.ExecutePowerSleepTime = ctl.NumericInput6.Value
            Bi.ExecutePowerSleepAlter = ctl.CheckBoxExecutePowerSleepAlter.Checked


            If Len("   " & pSchedulerName) > 1 Then
                ' When editing, the old entry is removed first, so a renamed profile does not
                ' leave its old name behind. When copying, the source entry stays and the copy is
                ' added under the new name.
                If Not CopyIt And A01_Settings.SettingsScheduler.ContainsKey(pSchedulerName) Then
                    A01_Settings.SettingsScheduler.Remove(pSchedulerName)
                End If
            End If

            ' The profile is keyed by the name typed in the dialog, not by pSchedulerName.
            A01_Settings.SettingsScheduler.Add(Bi.SchedulerServiceName, Bi)

            A01_Settings.Save()
        Else
            ' A Nothing name tells the caller nothing was saved. The collection is left untouched.
            Bi.SchedulerServiceName = Nothing
        End If

        Return Bi

        ' Error handlingblock_Errorex
Errorex:
        ' Reached only on error, because the normal path returns just above. Resume Next continues
        ' after the statement that failed. An error in the Add below still lets Save run.
        MsgBox("Scheduler[%d%m.%y.%H:%M] Errornumber:" & _
                     Err.Number & vbCrLf & "Description: " & _
                     Err.Description, , _
                     SchedLib.Win32.SetupName & " - Scheduler[%d%m.%y.%H:%M]")
        Resume Next
    End Function

End Class
