''' <summary>
''' Sends a tagged CAPABILITY request and then decides whether the session may continue.
''' ProcessUntagged looks only at a line containing "* CAPABILITY ". If "IDLE" appears anywhere in
''' that line, a flag is set; if not, two message boxes are shown and the flag stays False.
''' ProcessUntagged returns True for every line. On the tagged OK, a set flag causes a
''' SelectInboxCommand for the given folder to be queued on the client, and the base handler then
''' marks the command completed. An unset flag makes ProcessOK throw a plain Exception before
''' completion is marked. So the untagged capability line has to arrive before the tagged OK. A
''' tagged NO or BAD throws CantContinueException with the server line as detail.
''' </summary>
Public Class CapabilitiesCommand
    Inherits BaseCommand

    Private m_IdleSupported As Boolean = False 'does the server support IDLE?

    Sub New(ByVal pClient As SchedLibClient)
        MyBase.New(pClient)
    End Sub

    Public Overrides Function ProcessUntagged(ByVal pLine As String, _
                                                ByVal pMailboxName As String, _
                                                ByRef pMailboxEmailEXISTS As Integer, ByRef pMailboxEmailEXISTSDiff As Boolean, _
                                                ByRef pMailboxEmailUIDNEXT As Integer, _
                                                ByVal pAppSettingsScheduler As AppSettingsScheduler _
                                                ) As Boolean
        '[6.1.1]
        'Capability command response is '* CAPABILITY' followed by capabilities
        If pLine.Contains("CAPABILITY") = True And pLine.Contains("* CAPABILITY ") = True Then
            'the server must list IDLE among its capabilities
            If pLine.Contains("IDLE") Then
                m_IdleSupported = True 'found it!
            Else
                Trace.WriteLine("server has status of " & pLine & " but does not provide a supported authentication method")

                MsgBox("server has status of " & pLine & " but does not provide a supported authentication method")
                MsgBox("we support plain-text authentication... exiting...")

                m_IdleSupported = False
            End If
        End If

        Return True

    End Function

    Public Overrides Sub Send()
        '[2-1]
        'Client command lines are terminated by a CRLF.
        SendCore("CAPABILITY")

    End Sub

    Public Overrides Function ProcessOK(ByVal pLine As String, ByVal pMailboxFolder As String) As Boolean
        '[2-1]
        ' Only a server that listed IDLE goes on to SELECT, whatever the wording of its OK.
        If m_IdleSupported = True Then
            Dim lcl_SelectInboxCommand As New SelectInboxCommand(m_Client, pMailboxFolder)
            m_Client.CmdQueue.Enqueue(lcl_SelectInboxCommand)
        Else
            Throw New Exception("Online.ProcessCapabilitiesCompleted() " & "need auth provided" & " " & pLine)
        End If
        Return MyBase.ProcessOK(pLine, pMailboxFolder)

    End Function

    Public Overrides Function ProcessNO(ByVal pLine As String) As Boolean
        Throw New CantContinueException("CapabilitiesCommand.ProcessNO()", pLine)
    End Function

    Public Overrides Function ProcessBAD(ByVal pLine As String) As Boolean
        Throw New CantContinueException("ProcessBAD()", pLine)
    End Function

End Class
