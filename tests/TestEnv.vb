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

    Private Shared m_Count As Integer

    Shared Sub New()
        Trace.Listeners.Add(New IdleWatch)
    End Sub

    Public Shared Sub Arm()
        m_Count = 0
    End Sub

    ''' <summary>
    ''' Waits until pCount IDLE answers came since Arm.
    ''' </summary>
    Public Shared Function WaitForIdling(ByVal pSeconds As Integer, Optional ByVal pCount As Integer = 1) As Boolean
        Return WaitFor(Function() m_Count >= pCount, pSeconds)
    End Function

    Public Overrides Sub Write(ByVal pMessage As String)
        If pMessage.Contains("data:+ idling") Then Interlocked.Increment(m_Count)
    End Sub

    Public Overrides Sub WriteLine(ByVal pMessage As String)
        Write(pMessage)
    End Sub
End Class
