''' <summary>
''' The IMAP IDLE push session against the Dovecot of tests/dovecot.
''' </summary>
Public Class ImapTests

    Private m_Plans As Integer

    ''' <summary>
    ''' Runs Connect on its own thread, delivers one message once the session idles and returns the
    ''' thread. High counters make the mail already in the box count as seen.
    ''' </summary>
    Private Function StartSession(ByVal pSsl As Boolean, ByVal pProfile As AppSettingsScheduler) As Thread
        Dim lClient As New SchedLibClient(Host, If(pSsl, SslPort, PlainPort), pSsl, 1800, 420, False, False)
        AddHandler lClient.ExecutePlan, Sub(p) Interlocked.Increment(m_Plans)
        SchedLibClient.NETWORKCONNECTIONUP = True
        SchedLibClient.NETWORKCONNECTIONUP_CHANGED = False
        IdleWatch.Arm()
        Dim lThread As New Thread(Sub()
                                      Dim lExists As Integer = Integer.MaxValue
                                      Dim lDiff As Boolean = False
                                      Dim lUidNext As Integer = 1000000
                                      lClient.Connect("box", "user1", "secret1", "INBOX", lExists, lDiff, lUidNext, pProfile)
                                  End Sub)
        lThread.Start()
        Assert.True(IdleWatch.WaitForIdling(30))
        Deliver()
        Return lThread
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub NewMailWhileIdlingRaisesThePlanOnce(ByVal pSsl As Boolean)
        Dim lThread As Thread = StartSession(pSsl, New AppSettingsScheduler)
        Assert.True(WaitFor(Function() m_Plans > 0, 20))
        Thread.Sleep(2000)
        SchedLibClient.NETWORKCONNECTIONUP = False
        Assert.True(lThread.Join(20000))
        Assert.Equal(1, m_Plans)
    End Sub

    <Fact>
    Public Sub FailingFileConditionVetoesThePlanAndAsksForAReconnect()
        Dim lProfile As New AppSettingsScheduler With {.ScanImapIdleFileExistActive = True, .ScanImapIdleFileExist = "/nonexistent/file"}
        Dim lThread As Thread = StartSession(False, lProfile)
        Assert.True(WaitFor(Function() SchedLibClient.NETWORKCONNECTIONUP_CHANGED, 20))
        SchedLibClient.NETWORKCONNECTIONUP = False
        Assert.True(lThread.Join(20000))
        Assert.Equal(0, m_Plans)
    End Sub

    <Fact>
    Public Sub SocketCheckerTellsAnOpenPortFromAClosedOne()
        Assert.True(SchedLibClient.SocketChecker(Host, PlainPort, False))
        Assert.True(SchedLibClient.SocketChecker(Host, SslPort, True))
        Assert.False(SchedLibClient.SocketChecker(Host, PlainPort + 1, False))
    End Sub

End Class
