<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the test command sets up: the Dovecot of tests/dovecot and a fresh settings folder.
''' </summary>
Public Module TestEnv
    Public ReadOnly Host As String = If(Environment.GetEnvironmentVariable("IMAP_HOST"), "localhost")
    Public Const PlainPort As Integer = 10143
    Public Const SslPort As Integer = 10993

    ''' <summary>
    ''' Delivers one message to user1's "INBOX/" with doveadm.
    ''' </summary>
    Public Sub Deliver()
        Dim lInfo As New ProcessStartInfo("doveadm", "-c " & Environment.GetEnvironmentVariable("DOVECOT_CONF") & " save -u user1 -m INBOX/")
        lInfo.UseShellExecute = False
        lInfo.RedirectStandardInput = True
        Using lProcess As Process = Process.Start(lInfo)
            lProcess.StandardInput.Write("From: a@b" & vbCrLf & "Subject: t" & vbCrLf & vbCrLf & "x" & vbCrLf)
            lProcess.StandardInput.Close()
            lProcess.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' Starts with no settings file.
    ''' </summary>
    Public Sub ClearSettings()
        File.Delete(AppSettingsCollection.SettingsFile())
    End Sub

    Public Function WaitFor(ByVal pCondition As Func(Of Boolean), ByVal pSeconds As Integer) As Boolean
        Dim lUntil As DateTime = Now.AddSeconds(pSeconds)
        While Not pCondition() And Now < lUntil
            Thread.Sleep(100)
        End While
        Return pCondition()
    End Function
End Module

''' <summary>
''' Watches the client's trace for the server's answer to IDLE.
''' </summary>
Public Class IdleWatch
    Inherits TraceListener

    Private Shared ReadOnly m_Idling As New AutoResetEvent(False)
    Private Shared m_Count As Integer

    Shared Sub New()
        Trace.Listeners.Add(New IdleWatch)
    End Sub

    Public Shared Sub Arm()
        m_Idling.Reset()
        m_Count = 0
    End Sub

    ''' <summary>
    ''' How many IDLE answers came since Arm.
    ''' </summary>
    Public Shared ReadOnly Property Count As Integer
        Get
            Return m_Count
        End Get
    End Property

    Public Shared Function WaitForIdling(ByVal pSeconds As Integer) As Boolean
        Return m_Idling.WaitOne(pSeconds * 1000)
    End Function

    Public Overrides Sub Write(ByVal pMessage As String)
        If pMessage.Contains("data:+ idling") Then
            Interlocked.Increment(m_Count)
            m_Idling.Set()
        End If
    End Sub

    Public Overrides Sub WriteLine(ByVal pMessage As String)
        Write(pMessage)
    End Sub
End Class
