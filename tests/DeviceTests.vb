''' <summary>
''' The device and network calls of SchedLib, answered by the stand-ins of stubs/.
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub SearchTaskFindsAndKillTaskEndsAStartedProcess()
        ' Copying the sleep program as schedtask gives the process a name no other process has, so
        ' the search and the kill match only it; True overwrites an earlier copy.
        Dim lExe As String = Path.Combine(Path.GetTempPath(), "schedtask")
        File.Copy("/bin/sleep", lExe, True)
        Using lProcess As Process = Process.Start(lExe, "60")
            Thread.Sleep(500)
            Assert.Equal(1, TaskCMD.SearchTask("schedtask"))
            Assert.Equal(1, TaskCMD.KillTask("schedtask", True))
            ' WaitForExit shows the process really ended, and the search finding 0 afterwards
            ' shows that no entry for it remains.
            Assert.True(lProcess.WaitForExit(5000))
            Assert.Equal(0, TaskCMD.SearchTask("schedtask"))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionsAreThisMachinesInterfaces()
        ' On a Linux host the loopback interface is named lo, so any list built from the machine's
        ' interfaces holds it.
        Assert.Contains("lo", ConnectionsEnumerator.GetAvailableConnections())
    End Sub

    <Fact>
    Public Sub BluetoothSwitchesOnOffAndToggles()
        Dim lMode As Switching.RadioMode
        Assert.True(Switching.Switch_BT(1))
        Switching.BthGetMode(lMode)
        Assert.Equal(Switching.RadioMode.Discoverable, lMode)
        Assert.Equal(CInt(Switching.RadioMode.Discoverable), Switching.Switch_BT_Status())
        ' With the radio on, -1 switches it off, as the mode read back shows.
        Assert.True(Switching.Switch_BT(-1))
        Switching.BthGetMode(lMode)
        Assert.Equal(Switching.RadioMode.RadioOff, lMode)
    End Sub

    <Fact>
    Public Sub PhoneIdsComeFromTheLineDevice()
        Dim lImsi As String = Nothing, lImei As String = Nothing
        Tapi.GetPhoneInfo(lImsi, lImei)
        Assert.NotEmpty(lImei)
        ' TapiModInfo reads the subscriber number, which is the IMSI.
        Assert.Equal(CLng(lImsi), TapiFunc.TapiModInfo())
    End Sub

    <Fact>
    Public Sub PulseWithNoWaiterIsKeptForTheNextWaitOnly()
        Dim lEvent As IntPtr = Win32.CreateEvent(0, 0, 0, "DeviceTests.pulse")
        Win32.PulseEvent(lEvent)
        ' 0 is WAIT_OBJECT_0 and &H102 is WAIT_TIMEOUT: the pulse given with no waiter satisfies
        ' the first wait at once and is used up by it, so the second wait times out.
        Assert.Equal(0, Win32.WaitForSingleObject(lEvent, 1000))
        Assert.Equal(&H102, Win32.WaitForSingleObject(lEvent, 200))
        Win32.CloseHandle(lEvent)
    End Sub

    <Fact>
    Public Sub NotifyWaitingReturnsWhenTheTimedNotificationFires()
        Dim lStart As DateTime = Now
        Win32.NotifyWaiting("DeviceTests.notify", 1)
        ' The 9 to 20 s range is all the test asserts about how long the timed notification takes.
        Assert.InRange((Now - lStart).TotalSeconds, 9, 20)
    End Sub

    <Fact>
    Public Sub ASecondSleepWaitReleasesTheFirstAndKeepsItsOwnEvent()
        Dim lFirst As IntPtr = Win32.CreateEvent(0, 0, 0, "DeviceTests.sleep1")
        Dim lSecond As IntPtr = Win32.CreateEvent(0, 0, 0, "DeviceTests.sleep2")
        Win32.NotifyPowerSleepandWakeup("DeviceTests.sleep1", 11, False, True, lFirst, True)
        Thread.Sleep(2000) ' the first wait thread is now blocked on its own event
        Dim lStart As DateTime = Now
        Win32.NotifyPowerSleepandWakeup("DeviceTests.sleep2", 11, False, True, lSecond, True)
        ' Returning within 5 s shows that the second call does not wait on the first wait thread.
        Assert.InRange((Now - lStart).TotalSeconds, 0, 5)
        ' The second wait thread still waits on its own event; setting it ends that thread.
        Assert.Equal(1, Win32.SetEvent(lSecond))
    End Sub

End Class
