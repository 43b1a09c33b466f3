''' <summary>
''' Ends the session. On success, CAPABILITY is queued to start the next round.
''' </summary>
Public Class LogoutCommand
    Inherits BaseCommand

    Sub New(ByVal pClient As SchedLibClient)
        MyBase.New(pClient)
    End Sub

    Public Overrides Sub Send()
        SendCore("LOGOUT")

    End Sub

    ''' <summary>
    ''' The next queued command is CAPABILITY, not LOGIN.
    ''' </summary>
    Public Overrides Function ProcessOK(ByVal pLine As String, ByVal pMailboxFolder As String) As Boolean

        'on successful LOGOUT we wait for the "OK logout complete..."
        'our next step will be to connect to the server again

        m_Client.CmdQueue.Enqueue(New CapabilitiesCommand(m_Client))
        Trace.WriteLine("LogoutCommand.ProcessOK() " & pLine)
        Return MyBase.ProcessOK(pLine, pMailboxFolder)

    End Function

    ''' <summary>
    ''' Any BAD reply ends the session.
    ''' </summary>
    Public Overrides Function ProcessBAD(ByVal pLine As String) As Boolean
        'when BAD is sent for *any* reason we handle it as a permanent failure
        Throw New CantContinueException("logout failed permanently", pLine)
    End Function

    ''' <summary>
    ''' Any NO reply ends the session.
    ''' </summary>
    Public Overrides Function ProcessNO(ByVal pLine As String) As Boolean
        'when NO is sent for *any* reason we handle it as a permanent failure
        Throw New CantContinueException("logout failed permanently", pLine)
    End Function

End Class
