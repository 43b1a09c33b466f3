''' <summary>
''' The IMAP IDLE push session against the Dovecot of tests/dovecot.
''' </summary>
Public Class ImapTests

    <Fact>
    Public Sub FailingFileConditionVetoesThePlanAndAsksForAReconnect()
        Dim lPlans As Integer
        Dim lProfile As New AppSettingsScheduler With {.ScanImapIdleFileExistActive = True, .ScanImapIdleFileExist = "/nonexistent/file"}
        Dim lClient As New SchedLibClient(Host, PlainPort, False, 1800, 420, False, False)
        AddHandler lClient.ExecutePlan, Sub(p) Interlocked.Increment(lPlans)
        SchedLibClient.NETWORKCONNECTIONUP = True
        SchedLibClient.NETWORKCONNECTIONUP_CHANGED = False
        IdleWatch.Arm()
        ' High counters make the mail already in the box count as seen.
        Dim lSession As New Thread(Sub() lClient.Connect("box", "user1", "secret1", "INBOX", Integer.MaxValue, False, 1000000, lProfile))
        lSession.IsBackground = True
        lSession.Start()
        Dim lJoined As Boolean
        Try
            Assert.True(IdleWatch.WaitForIdling(30))
            Deliver()
            Assert.True(WaitFor(Function() SchedLibClient.NETWORKCONNECTIONUP_CHANGED, 20))
        Finally
            SchedLibClient.NETWORKCONNECTIONUP = False
            lJoined = lSession.Join(20000)
        End Try
        Assert.True(lJoined)
        Assert.Equal(0, lPlans)
    End Sub

    <Fact>
    Public Sub SocketCheckerTellsAnOpenPortFromAClosedOne()
        Assert.True(SchedLibClient.SocketChecker(Host, PlainPort, False))
        Assert.True(SchedLibClient.SocketChecker(Host, SslPort, True))
        Assert.False(SchedLibClient.SocketChecker(Host, PlainPort + 1, False))
    End Sub

End Class
