''' <summary>
''' The IMAP IDLE push session against the Dovecot of tests/dovecot.
''' </summary>
Public Class ImapTests

    ''' <summary>
    ''' Runs pConnect (a Connect call) on its own background thread while pDuring runs, then ends
    ''' the session, also when pDuring fails. Returns whether the session ended in 20 s.
    ''' </summary>
    Private Shared Function RunSession(ByVal pConnect As ThreadStart, ByVal pDuring As Action) As Boolean
        SchedLibClient.NETWORKCONNECTIONUP = True
        SchedLibClient.NETWORKCONNECTIONUP_CHANGED = False
        IdleWatch.Arm()
        Dim lSession As New Thread(pConnect)
        lSession.IsBackground = True
        lSession.Start()
        Try
            pDuring()
        Finally
            SchedLibClient.NETWORKCONNECTIONUP = False
            RunSession = lSession.Join(20000)
        End Try
    End Function

    <Fact>
    Public Sub FailingFileConditionVetoesThePlanAndAsksForAReconnect()
        Dim lPlans As Integer
        Dim lProfile As New AppSettingsScheduler With {.ScanImapIdleFileExistActive = True, .ScanImapIdleFileExist = "/nonexistent/file"}
        Dim lClient As New SchedLibClient(Host, PlainPort, False, 1800, 420, False, False)
        AddHandler lClient.ExecutePlan, Sub(p) Interlocked.Increment(lPlans)
        ' High counters make the mail already in the box count as seen.
        Assert.True(RunSession(Sub() lClient.Connect("box", "user1", "secret1", "INBOX", Integer.MaxValue, False, 1000000, lProfile),
                               Sub()
                                   Assert.True(IdleWatch.WaitForIdling(30))
                                   Deliver()
                                   Assert.True(WaitFor(Function() SchedLibClient.NETWORKCONNECTIONUP_CHANGED, 20))
                               End Sub))
        Assert.Equal(0, lPlans)
    End Sub

    <Fact>
    Public Sub EscapedPasswordLogsInAndNoFolderIdlesOnTheInbox()
        Dim lClient As New SchedLibClient(Host, PlainPort, False, 1800, 420, False, False)
        Dim lIdling As Boolean
        Assert.True(RunSession(Sub() lClient.Connect("box", "user2", "se""cr\et2", "", 0, False, 0, New AppSettingsScheduler),
                               Sub() lIdling = IdleWatch.WaitForIdling(30)))
        Assert.True(lIdling)
    End Sub

    ''' <summary>
    ''' Gives the tag of the command, so that a tagged reply can be made for it.
    ''' </summary>
    Private Class TaggedCapabilities
        Inherits CapabilitiesCommand

        Public Sub New()
            MyBase.New(New SchedLibClient(Host, PlainPort, False, 1800, 420, False, False))
        End Sub

        Public ReadOnly Property Tag As String
            Get
                Return m_Prefix
            End Get
        End Property
    End Class

    <Fact>
    Public Sub RepliesCountOnlyInTheirOwnForm()
        Dim lClient As New SchedLibClient(Host, PlainPort, False, 1800, 420, False, False)
        Dim lExists, lUidNext As Integer
        Dim lDiff As Boolean
        ' A line that only mentions EXISTS carries no count.
        For Each lCmd As ICommand In {New SelectInboxCommand(lClient, "INBOX"), New IdleCommand(lClient)}
            lCmd.Process("* OK the word EXISTS", "box", "INBOX", lExists, lDiff, lUidNext, New AppSettingsScheduler)
        Next
        Assert.Equal(0, lExists)
        ' A server that listed no IDLE ends the session at its OK, whatever its wording.
        Dim lCapabilities As New TaggedCapabilities
        Assert.ThrowsAny(Of Exception)(Function() lCapabilities.Process(lCapabilities.Tag & " OK CAPABILITY completed", "box", "INBOX", lExists, lDiff, lUidNext, New AppSettingsScheduler))
    End Sub

    <Fact>
    Public Sub SocketCheckerTellsAnOpenPortFromAClosedOne()
        Assert.True(SchedLibClient.SocketChecker(Host, PlainPort, False))
        Assert.True(SchedLibClient.SocketChecker(Host, SslPort, True))
        Assert.False(SchedLibClient.SocketChecker(Host, PlainPort + 1, False))
    End Sub

End Class
