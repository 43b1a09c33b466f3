''' <summary>
''' The IMAP IDLE push session against the Dovecot of tests/dovecot.
''' </summary>
Public Class ImapTests

    ' Plans raised by the plain (0) and the SSL (1) session.
    Private ReadOnly m_Plans(1) As Integer

    ''' <summary>
    ''' Runs Connect on its own thread and returns the thread once the session idles. High counters
    ''' make the mail already in the box count as seen.
    ''' </summary>
    Private Function StartSession(ByVal pSsl As Boolean, ByVal pProfile As AppSettingsScheduler, Optional ByVal pPowerSaving As Boolean = False) As Thread
        Dim lClient As New SchedLibClient(Host, If(pSsl, SslPort, PlainPort), pSsl, 1800, 420, pPowerSaving, False)
        AddHandler lClient.ExecutePlan, Sub(p) Interlocked.Increment(m_Plans(If(pSsl, 1, 0)))
        SchedLibClient.NETWORKCONNECTIONUP = True
        SchedLibClient.NETWORKCONNECTIONUP_CHANGED = False
        IdleWatch.Arm()
        Dim lThread As New Thread(Sub()
                                      Dim lExists As Integer = Integer.MaxValue
                                      Dim lDiff As Boolean = False
                                      Dim lUidNext As Integer = 1000000
                                      lClient.Connect(If(pSsl, "boxssl", "box"), "user1", "secret1", "INBOX", lExists, lDiff, lUidNext, pProfile)
                                  End Sub)
        lThread.Start()
        Assert.True(IdleWatch.WaitForIdling(30))
        Return lThread
    End Function

    <Fact>
    Public Sub TwoPowerSavingSessionsAtOnceEachRaiseThePlanOnce()
        If CType(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting, IntPtr) = IntPtr.Zero Then
            SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting = Win32.CreateEvent(0, 0, 0, "PowerHeartbeatWaiting")
        End If
        Dim lPlain As Thread = StartSession(False, New AppSettingsScheduler, True)
        Dim lSsl As Thread = StartSession(True, New AppSettingsScheduler, True)
        Thread.Sleep(20000)
        Deliver()
        Assert.True(WaitFor(Function() m_Plans(0) > 0 And m_Plans(1) > 0, 20))
        Thread.Sleep(2000)
        SchedLibClient.NETWORKCONNECTIONUP = False
        Assert.True(lPlain.Join(20000))
        Assert.True(lSsl.Join(20000))
        Assert.Equal({1, 1}, m_Plans)
    End Sub

    <Fact>
    Public Sub FailingFileConditionVetoesThePlanAndAsksForAReconnect()
        Dim lProfile As New AppSettingsScheduler With {.ScanImapIdleFileExistActive = True, .ScanImapIdleFileExist = "/nonexistent/file"}
        Dim lThread As Thread = StartSession(False, lProfile)
        Deliver()
        Assert.True(WaitFor(Function() SchedLibClient.NETWORKCONNECTIONUP_CHANGED, 20))
        SchedLibClient.NETWORKCONNECTIONUP = False
        Assert.True(lThread.Join(20000))
        Assert.Equal(0, m_Plans(0))
    End Sub

    <Fact>
    Public Sub SocketCheckerTellsAnOpenPortFromAClosedOne()
        Assert.True(SchedLibClient.SocketChecker(Host, PlainPort, False))
        Assert.True(SchedLibClient.SocketChecker(Host, SslPort, True))
        Assert.False(SchedLibClient.SocketChecker(Host, PlainPort + 1, False))
    End Sub

End Class
