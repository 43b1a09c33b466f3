''' <summary>
''' The main window and its dialogs under Xvfb; nothing here opens a modal dialog or a MsgBox.
''' </summary>
Public Class WindowTests

    Private Shared Function SavedProfile(ByVal pName As String) As AppSettingsScheduler
        ' A complete enabled profile; the copy test checks its time plan, IDLE list, create action
        ' and port field one by one.
        Return New AppSettingsScheduler With {.SchedulerServiceName = pName, .SchedulerServiceActive = True, .ExecuteNetworkConnection = -1,
            .TimePlanActive = True, .TimePlanList = "08:00:00;18:00:00;1;1;1;1;1;0;0;" & vbNewLine,
            .ScanImapIdleActive = True, .ScanImapIdleList = "box" & vbNewLine, .ExecutePollMailboxList = "",
            .ExecuteCreateActive = True, .ExecuteCreate = "/tmp/created", .ExecuteNetworkConnectionServerPort = 993}
    End Function

    ''' <summary>
    ''' A copy of the window's log. The workers write to it meanwhile, so a copy that a write
    ''' interrupts is taken again.
    ''' </summary>
    Private Shared Function LogLines(ByVal pForm As Global.SchedHandler.SchedHandler) As String()
        While True
            Try
                ' Only ArgumentException is caught; any other failure of the copy ends the test.
                Return pForm.m_Log.ToArray()
            Catch ex As ArgumentException
            End Try
        End While
    End Function

    <Fact>
    Public Sub WindowOpensWithItsTabsAndListsTheStoredSettings()
        ClearSettings()
        Dim lSettings As New AppSettingsCollection
        lSettings.SettingsScheduler("Work") = SavedProfile("Work")
        lSettings.SettingsMailbox("box") = New AppSettingsMailbox With {.MailboxName = "box"}
        lSettings.TraceLevel = 3
        lSettings.Save()
        ' The form is built after Save, so the lists and the trace level it shows come from the
        ' stored file.
        Using lForm As New Global.SchedHandler.SchedHandler
            lForm.Show()
            Assert.Equal(4, lForm._mainTabControl.TabPages.Count)
            Assert.Contains("Work", lForm._schedPlansListBox.Items.Cast(Of String))
            Assert.Contains("box", lForm._mailboxesListBox.Items.Cast(Of String))
            ' 3D because a NumericUpDown's Value is a Decimal.
            Assert.Equal(3D, lForm._tracingLevelNumeric.Value)
        End Using
    End Sub

    <Fact>
    Public Sub MailboxAppliedInTheDialogIsSavedWithItsFields()
        ClearSettings()
        ' The dialog is never shown: its fields are set in code, and StoreSettingsMailbox gets it
        ' as the first argument with Nothing as the second.
        Using lForm As New Global.SchedHandler.SchedHandler, lDialog As New Global.SchedHandler.SettingsMailbox
            lDialog.TbBoxName.Text = "work"
            lDialog.TbUserName.Text = "user1"
            lDialog.TbServer.Text = "mail.example"
            lDialog.NudPort.Value = 10143
            lDialog.ChkSsl.Checked = False
            lDialog.TbBoxFolder.Text = "INBOX"
            lForm.StoreSettingsMailbox(lDialog, Nothing)
            Assert.Contains("work", lForm._mailboxesListBox.Items.Cast(Of String))
        End Using
        ' A fresh collection, made after the form is gone, reads back what the store wrote.
        Dim lStored As AppSettingsMailbox = New AppSettingsCollection().SettingsMailbox("work")
        Assert.Equal("user1", lStored.UserName)
        Assert.Equal("mail.example", lStored.Server)
        Assert.Equal(10143, lStored.Port)
        Assert.False(lStored.PortSSL)
        Assert.Equal("INBOX", lStored.MailboxFolder)
    End Sub

    <Fact>
    Public Sub CopiedProfileKeepsTheSourceFieldsAndTheTraceSettings()
        ClearSettings()
        Dim lSettings As New AppSettingsCollection
        lSettings.SettingsScheduler("Work") = SavedProfile("Work")
        lSettings.Save()
        Using lForm As New Global.SchedHandler.SchedHandler
            ' The trace controls are changed before the copy, and the last two asserts find them
            ' in the file, so the copy also saves the window's trace settings.
            lForm._tracingLevelNumeric.Value = 5
            lForm._tracingImapTrafficCheckBox.Checked = True
            ' True with a new name copies Work to Work copy; the source must still be stored
            ' afterwards.
            lForm.GatherSettingsScheduler("Work", "Work copy", True)
        End Using
        Dim lRead As New AppSettingsCollection
        Dim lCopy As AppSettingsScheduler = lRead.SettingsScheduler("Work copy")
        Dim lSource As AppSettingsScheduler = SavedProfile("Work")
        Assert.True(lRead.SettingsScheduler.ContainsKey("Work"))
        Assert.Equal(lSource.TimePlanList, lCopy.TimePlanList)
        Assert.Equal(lSource.ScanImapIdleList, lCopy.ScanImapIdleList)
        Assert.True(lCopy.ExecuteCreateActive)
        Assert.Equal(lSource.ExecuteCreate, lCopy.ExecuteCreate)
        Assert.Equal(993, lCopy.ExecuteNetworkConnectionServerPort)
        Assert.Equal(5, lRead.TraceLevel)
        Assert.True(lRead.TraceSoundImapTrafficActive)
    End Sub

    <Fact>
    Public Sub ProfileRenamedToAnotherProfilesNameIsKept()
        ClearSettings()
        Dim lSettings As New AppSettingsCollection
        Dim lWork As AppSettingsScheduler = SavedProfile("Work")
        lWork.ExecuteCreate = "/tmp/work"
        lSettings.SettingsScheduler("Work") = lWork
        lSettings.SettingsScheduler("Home") = SavedProfile("Home")
        lSettings.Save()
        ' The timer runs on the message loop while GatherSettingsScheduler has its dialog open,
        ' and every 300 ms it edits and closes every form except the main window.
        Using lForm As New Global.SchedHandler.SchedHandler, lTimer As New System.Windows.Forms.Timer With {.Interval = 300}
            ' Renames the profile in the open dialog and applies it; closes any other box.
            AddHandler lTimer.Tick, Sub()
                                        ' ToArray takes a copy first, because closing a form
                                        ' removes it from OpenForms during the loop.
                                        For Each lOpen As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToArray()
                                            If lOpen Is lForm Then Continue For
                                            If TypeOf lOpen Is Global.SchedHandler.SettingsScheduler Then
                                                CType(lOpen, Global.SchedHandler.SettingsScheduler)._schedulerServiceNameTextBox.Text = "Home"
                                            End If
                                            lOpen.Close()
                                        Next
                                    End Sub
            lTimer.Start()
            ' Renaming Work to the name of the existing Home profile replaces Home: Work is gone,
            ' and Home carries Work's create path.
            lForm.GatherSettingsScheduler("Work", Nothing, False)
            ' Stopped once the call returns, so the timer closes nothing after it.
            lTimer.Stop()
        End Using
        Dim lRead As New AppSettingsCollection
        Assert.False(lRead.SettingsScheduler.ContainsKey("Work"))
        Assert.Equal("/tmp/work", lRead.SettingsScheduler("Home").ExecuteCreate)
    End Sub

    <Fact>
    Public Sub TimePlanEntryFromTheDialogIsReadByTheTimeCheck()
        Dim lNext, lLeft As Long
        Using lDialog As New Global.SchedHandler.SettingsScheduler
            ' Only the time parts of the pickers matter. Wednesday is checked, and Thursday counts
            ' as off, as the second time check shows.
            lDialog._timeplanTimeStartPicker.Value = New DateTime(2026, 1, 1, 8, 0, 0)
            lDialog._timeplanTimeEndPicker.Value = New DateTime(2026, 1, 1, 18, 0, 0)
            lDialog._timeplanWednesdayCheckBox.Checked = True
            lDialog.TimePlanAdd_Click(Nothing, EventArgs.Empty)
            ' The first list entry, the line the dialog built, serves as the whole plan, so the
            ' time check must parse the dialog's own format.
            Dim lProfile As New AppSettingsScheduler With {.TimePlanActive = True, .TimePlanList = lDialog._timePlanCheckListBox.Items(0)}
            ' Noon of a Wednesday lies inside 08:00–18:00, and noon of the following Thursday lies
            ' outside.
            Assert.True(SchedLibClient.TimeCheckingValid(True, lProfile, New DateTime(2026, 12, 16, 12, 0, 0), lNext, lLeft))
            Assert.False(SchedLibClient.TimeCheckingValid(True, lProfile, New DateTime(2026, 12, 17, 12, 0, 0), lNext, lLeft))
        End Using
    End Sub

    <Fact>
    Public Sub LoggedLineReachesTheLogBox()
        Using lForm As New Global.SchedHandler.SchedHandler
            lForm.AddLog("hello log")
            ' The line is logged before the update box is checked and still appears, so the box
            ' shows lines logged before it was switched on.
            lForm._logUpdateCheckBox.Checked = True
            Assert.True(WaitFor(Function() lForm._logTextBox.Text.Contains("hello log"), 10))
            lForm._logUpdateCheckBox.Checked = False
        End Using
    End Sub

    <Fact>
    Public Sub StartRunsTheProfileActionOnNewMailAndStopEndsTheSession()
        ClearSettings()
        Dim lCreated As String = Path.Combine(Path.GetTempPath(), "schedhandler-created")
        ' Deleted first, so that only a plan run in this test can create the file.
        File.Delete(lCreated)
        Dim lSettings As New AppSettingsCollection
        Dim lProfile As AppSettingsScheduler = SavedProfile("Work")
        ' With the time plan off, the sessions run whatever the hour.
        lProfile.TimePlanActive = False
        lProfile.ExecuteCreate = lCreated
        lProfile.ExecuteCmdActive = True
        ' The command true exits at once, and the kill target names no process.
        lProfile.ExecuteCmd = "true"
        lProfile.ExecuteKillActive = True
        lProfile.ExecuteKill = "schedhandler-none"
        lSettings.SettingsScheduler("Work") = lProfile
        lProfile.ScanImapIdleList = "box" & vbNewLine & "box2" & vbNewLine
        ' The profile watches two mailboxes: the same account over the plain and the SSL port.
        lSettings.SettingsMailbox("box") = New AppSettingsMailbox With {.MailboxName = "box", .Server = Host, .Port = PlainPort, .PortSSL = False,
            .UserName = "user1", .Password = "secret1", .MailboxFolder = "INBOX"}
        lSettings.SettingsMailbox("box2") = New AppSettingsMailbox With {.MailboxName = "box2", .Server = Host, .Port = SslPort, .PortSSL = True,
            .UserName = "user1", .Password = "secret1", .MailboxFolder = "INBOX"}
        lSettings.Save()
        Using lForm As New Global.SchedHandler.SchedHandler
            ' Armed before StartService, so the first IDLE answers of both sessions are counted.
            IdleWatch.Arm()
            lForm.StartService()
            Try
                ' The mail already in the box runs nothing. Both sessions idle after some 20 s, or
                ' after one reconnect (see below).
                Assert.True(IdleWatch.WaitForIdling(75, 2))
                ' The pause gives a plan started by the old mail time to create the file before
                ' the check.
                Thread.Sleep(1000)
                Assert.False(File.Exists(lCreated))
                Deliver()
                ' Power-saving sessions may end each other's read, and one then connects again: after
                ' its 10 s pause each of its steps waits about 6 s for the other session's read, so
                ' its plan may come some 50 s after the delivery.
                Assert.True(WaitFor(Function() LogLines(lForm).Where(Function(l) l.Contains(" done")).Count() = 2, 75))
                ' Two done lines, one per session, must be logged before the file is checked.
                Assert.True(File.Exists(lCreated))
                Assert.DoesNotContain(LogLines(lForm), Function(l) l.Contains("error"))
                ' Counted before StopService, so the later count can show that stopping adds no
                ' connect.
                Dim lConnects As Integer = LogLines(lForm).Where(Function(l) l.Contains("connecting")).Count()
                lForm.StopService()
                Assert.Contains(lForm.m_Log, Function(l) l.Contains("Stop: Work/box2"))
                ' The Stop of one session did not make the other reconnect.
                Assert.Equal(lConnects, lForm.m_Log.Where(Function(l) l.Contains("connecting")).Count())
            Finally
                ' Runs also when an assert fails, so no session outlives the test; after a normal
                ' run it is a second stop.
                lForm.StopService()
            End Try
        End Using
        ' Once the sessions are stopped, the shared network flag is down.
        Assert.False(SchedLibClient.NETWORKCONNECTIONUP)
    End Sub

End Class
