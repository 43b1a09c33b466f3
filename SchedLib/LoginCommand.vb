''' <summary>
''' First command after connecting. A successful login queues CAPABILITY next.
''' </summary>
Public Class LoginCommand
    Inherits BaseCommand

    Private m_MailboxName As String
    Private m_UserName As String
    Private m_Password As String

    Sub New(ByVal pClient As SchedLibClient, ByVal pMailboxName As String, ByVal pUserName As String, ByVal pPassword As String)
        MyBase.New(pClient)
        m_UserName = pUserName
        m_Password = pPassword
        m_MailboxName = pMailboxName
    End Sub

    Public Overrides Sub Send()
        'quote username and password
        Dim lcl_UserName As String = Quoted(m_UserName)
        Dim lcl_Password As String = Quoted(m_Password)

        '[2-1]
        'Client command lines are terminated by a CRLF.

        Dim lcl_Cmd As String = "LOGIN " & lcl_UserName & " " & lcl_Password

        SendCore(lcl_Cmd)

    End Sub

    ''' <summary>
    ''' An IMAP quoted string: a backslash or double quote inside is escaped with a backslash.
    ''' </summary>
    Public Shared Function Quoted(ByVal pValue As String) As String
        Return """" & (pValue & "").Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' The chain continues: CAPABILITY, then SELECT.
    ''' </summary>
    Public Overrides Function ProcessOK(ByVal pLine As String, ByVal pMailboxFolder As String) As Boolean
        '[2-1]
        m_Client.CmdQueue.Enqueue(New CapabilitiesCommand(m_Client))
        Trace.WriteLine("LoginCommand.ProcessOK() detected.. queueing capabilities command")
        Return MyBase.ProcessOK(pLine, pMailboxFolder)

    End Function

    ''' <summary>
    ''' The traced line has the username replaced by the mailbox name and the password by
    ''' "xxxxx". Both must be non-empty, because Replace throws ArgumentException for an empty
    ''' search string.
    ''' </summary>
    Public Overrides Function ProcessBAD(ByVal pLine As String) As Boolean
        'we have a parsing language conflict with [7.1.2] so when BAD is sent for *any* reason
        '       we are currently handling it as a login-permanently case.. no safe way around right now

        Throw New CantContinueException("login failed permanently (BAD): verify correct username and password", pLine.Replace(m_UserName, m_MailboxName).Replace(m_Password, "xxxxx"))
    End Function

    ''' <summary>
    ''' The same masking and non-empty rule apply as for BAD.
    ''' </summary>
    Public Overrides Function ProcessNO(ByVal pLine As String) As Boolean
        'we have a parsing language conflict with [7.1.4] so when NO is sent for *any* reason
        '       we are currently handling it as a login-permanently case.. no safe way around right now

        Throw New CantContinueException("login failed permanently: verify correct username and password", pLine.Replace(m_UserName, m_MailboxName).Replace(m_Password, "xxxxx"))

    End Function

End Class
