' Gates trace output and runs mailbox-push sessions in the background. ThrottledTraceListener
' reads a numeric category from each line. It writes the line with a timestamp only when
' Win32.TraceActive and the matching module flag are both set, and it holds its lock for 100 ms
' after each write. SchedulerWorker is built with settings and an active flag, and Start then
' hands it a profile and a mailbox and launches Run on a background thread. Run connects a
' SchedLibClient whenever the time plan allows, and the client's ExecutePlan event drives the
' profile's actions. Progress goes out only through the LogLine event, and Stop clears the active
' flag and waits for the thread.
Imports System.Threading

Imports SchedLib

Friend Module TraceFlags

#If DEBUG Then
    ''' <summary>
    ''' Category switches, one for each power-of-two trace code from 1 through 128, tested by
    ''' WriteLine; both build branches start them all False.
    ''' </summary>
    Private m_tlStackTrace As Boolean = False
    Private m_tlDatabased As Boolean = False
    Private m_tlNetwork As Boolean = False
    Private m_tlSystem As Boolean = False
    Private m_tlMailbox As Boolean = False
    Private m_tlWorkFlow As Boolean = False
    Private m_tlObjects As Boolean = False
    Private m_tlRtCode As Boolean = False
#Else
    Private m_tlStackTrace As Boolean = False
    Private m_tlDatabased As Boolean = False
    Private m_tlNetwork As Boolean = False
    Private m_tlSystem As Boolean = False
    Private m_tlMailbox As Boolean = False
    Private m_tlWorkFlow As Boolean = False
    Private m_tlObjects As Boolean = False
    Private m_tlRtCode As Boolean = False
#End If

    Public _loggingEnabled As Boolean
    Public _verboseLogging As Boolean

    Public NotInheritable Class ThrottledTraceListener
        Inherits TextWriterTraceListener

        Public Sub New(ByVal path As String)

            MyBase.New(path)

        End Sub

        Private lockADestination As New Object()

        ''' <summary>
        ''' Taken for the whole of WriteLine, so concurrent callers write one at a time and each
        ''' waits out the previous caller's 100 ms pause.
        ''' </summary>
        Private lockMe As New Object()
        Private ThreadPass As Integer = 0

        ''' <summary>
        ''' Writes a line.
        ''' </summary>
        ''' <param name="str">The string to write.</param>
        Public Overrides Sub WriteLine(ByVal str As String)

            ' Stays 0 if the code cannot be parsed, and 0 matches no category, so such lines are
            ' dropped.
            Dim whichTraceLevel As Short

            SyncLock (lockMe)

                Try

                    ' Reads the three characters after the first as the category: a line whose
                    ' characters two to four are "016" gives 16, the mailbox category, and a line
                    ' shorter than four characters throws here and leaves 0.
                    whichTraceLevel = CShort(str.Substring(1, 3))

                Catch ex As Exception

                End Try

                Try

                    If Not Win32.TraceActive Then Exit Sub

                    ' Each code is compared for equality, not as a bit mask, so a combined code
                    ' such as 3 matches no flag and is not written.
                    If Win32.TraceActive And (m_tlStackTrace And whichTraceLevel = 1 Or _
                                      m_tlDatabased And whichTraceLevel = 2 Or _
                                      m_tlNetwork And whichTraceLevel = 4 Or _
                                      m_tlSystem And whichTraceLevel = 8 Or _
                                      m_tlMailbox And whichTraceLevel = 16 Or _
                                      m_tlWorkFlow And whichTraceLevel = 32 Or _
                                      m_tlObjects And whichTraceLevel = 64 Or _
                                      m_tlRtCode And whichTraceLevel = 128) Then

                        Try
                            ' The timestamp is prefixed with no separator, so any spacing comes
                            ' from str itself.
                            MyBase.WriteLine(DateTime.Now.ToString("MM/dd/yyyy hh:mm:ss.fff tt") + str)
                        Catch ex As Exception

                        End Try

                        ' Sleeping inside the lock limits output to about ten written lines per
                        ' second across all threads.
                        System.Threading.Thread.Sleep(100)
                    Else

                    End If

                Catch ex As Exception

                End Try

            End SyncLock

        End Sub

    End Class

    Public NotInheritable Class SchedulerWorker

        Private m_Thread As Thread
        Private m_AppSettings As AppSettingsCollection
        Private m_SchedSettings As AppSettingsScheduler
        Private m_MailSettings As AppSettingsMailbox

        Private m_DBPath As String
        Private m_OTHPath As String
        Private m_MaxSize As Integer
        Private m_Active As Boolean

        ''' <summary>
        ''' Declared WithEvents so m_Client_ExecutePlan receives ExecutePlan from the live client;
        ''' setting it to Nothing after a session detaches the handler.
        ''' </summary>
        Friend WithEvents m_Client As SchedLibClient

        Public Sub New(ByVal settings As AppSettingsCollection, ByVal dbPath As String, _
                       ByVal othPath As String, ByVal active As Boolean)

            m_AppSettings = settings
            m_DBPath = dbPath
            m_OTHPath = othPath
            m_Active = active
        End Sub

        Public Event LogLine(ByVal pLine As String)

        ' Mailbox counters handed to every Connect, so they carry over between sessions. They
        ' start high, so the first session takes the mail already in the box as seen.
        Private m_EXISTS As Integer = Integer.MaxValue
        ''' <summary>
        ''' Taken from the profile's ScanImapIdleEmailEXISTSReset in Start and handed to every
        ''' Connect along with the counters.
        ''' </summary>
        Private m_EXISTSDiff As Boolean
        Private m_UIDNEXT As Integer = Integer.MaxValue

        ''' <summary>
        ''' Takes the profile and the mailbox and runs the push session on m_Thread while active.
        ''' </summary>
        Public Sub Start(ByVal pSchedSettings As AppSettingsScheduler, ByVal pMailSettings As AppSettingsMailbox)
            m_SchedSettings = pSchedSettings
            m_MailSettings = pMailSettings
            m_EXISTSDiff = pSchedSettings.ScanImapIdleEmailEXISTSReset
            ' Start must run before ToString is used, since it reads the settings set here;
            ' IsBackground keeps this thread from holding the process open.
            m_Thread = New Thread(AddressOf Run)
            m_Thread.IsBackground = True
            m_Thread.Start()
        End Sub

        Public Sub [Stop]()
            m_Active = False
            ' Join waits for Run to leave its loop; during Pause that happens within about 200 ms,
            ' while a session inside Connect must return first.
            If m_Thread IsNot Nothing Then m_Thread.Join()
        End Sub

        Public Overrides Function ToString() As String
            Return m_SchedSettings.SchedulerServiceName & "/" & m_MailSettings.MailboxName
        End Function

        ''' <summary>
        ''' Connects inside the profile's time plan, reconnects after a pause when a session ends,
        ''' and waits outside the time plan until its next start.
        ''' </summary>
        Private Sub Run()
            While m_Active
                Dim lToNext As Long
                Dim lHowLong As Long
                ' Only lToNext, the wait before the next allowed start, is used from the values
                ' TimeCheckingValid passes back.
                If SchedLibClient.TimeCheckingValid(True, m_SchedSettings, Now(), lToNext, lHowLong) Then
                    RaiseEvent LogLine("Session " & ToString() & " connecting")
                    Try
                        m_Client = New SchedLibClient(m_MailSettings.Server, m_MailSettings.Port, m_MailSettings.PortSSL, _
                                                      m_MailSettings.RefreshSocketReset, m_MailSettings.RefreshSocketRead, _
                                                      m_MailSettings.RefreshSocketReadPowersaving, m_MailSettings.RefreshSocketReadPowersavingAlter)
                        m_Client.Connect(m_MailSettings.MailboxName, m_MailSettings.UserName, m_MailSettings.Password, m_MailSettings.MailboxFolder, _
                                         m_EXISTS, m_EXISTSDiff, m_UIDNEXT, m_SchedSettings)
                    Catch ex As Exception
                        RaiseEvent LogLine("Session " & ToString() & " error: " & ex.Message)
                    End Try
                    ' Cleared whether the session ended or threw, so no ExecutePlan from the old
                    ' client is handled, and a 10 s pause precedes the next connect.
                    m_Client = Nothing
                    RaiseEvent LogLine("Session " & ToString() & " ended")
                    Pause(10)
                Else
                    RaiseEvent LogLine("Session " & ToString() & " outside the time plan for " & lToNext & " s")
                    Pause(lToNext)
                End If
            End While
        End Sub

        Private Sub Pause(ByVal pSeconds As Long)
            ' Clamps to at least one second, so a zero or negative lToNext still pauses instead of
            ' spinning; polling every 200 ms lets Stop cut the wait short.
            Dim lUntil As DateTime = Now.AddSeconds(Math.Max(pSeconds, 1))
            While m_Active And Now < lUntil
                Thread.Sleep(200)
            End While
        End Sub

        ''' <summary>
        ''' New mail: runs the plan and each action that the profile turns on.
        ''' </summary>
        Private Sub m_Client_ExecutePlan(ByVal pAppSettingsScheduler As AppSettingsScheduler) Handles m_Client.ExecutePlan
            ' With Resume Next, a failing action is logged and the following statement runs, so
            ' one bad action does not skip the rest and "done" is still logged.
            On Error GoTo ErrorHandler
            RaiseEvent LogLine("ExecutePlan " & ToString())
            SchedLibClient.ExecutePlanDoIt(pAppSettingsScheduler, 0)
            With pAppSettingsScheduler
                If .ExecuteCmdActive Then Process.Start(.ExecuteCmd, .ExecuteCmdParameter)
                ' Close releases the stream File.Create returns, leaving the file created but not
                ' held open.
                If .ExecuteCreateActive Then File.Create(.ExecuteCreate).Close()
                If .ExecuteDeleteActive Then File.Delete(.ExecuteDelete)
                If .ExecuteKillActive Then TaskCMD.KillTask(.ExecuteKill, False)
                If .ExecutePlaySoundActive Then NativeFuncs.PlaySound(.ExecutePlaySound)
                If .ExecuteSwitchActive And .ExecuteSwitchBluetoothActive Then
                    ' Passes 1 for On, else 0 for Off, else -1; On wins if both are set.
                    Switching.Switch_BT(If(.ExecuteSwitchBluetoothOn, 1, If(.ExecuteSwitchBluetoothOff, 0, -1)))
                End If
                If .ExecuteSwitchActive And .ExecuteSwitchGPRSActive Then
                    ' Toggle starts RAS only when StatusRASConnections reports none and otherwise
                    ' stops it; with neither On nor Toggle set, the connections are stopped.
                    If .ExecuteSwitchGPRSOn Or (.ExecuteSwitchGPRSToggle And Not NativeFuncs.StatusRASConnections()) Then
                        NativeFuncs.StartRASInternet()
                    Else
                        NativeFuncs.StopRASConnections()
                    End If
                End If
                If .ExecutePollMailboxActive Then
                    ' The list holds one account per line, and blank entries, such as the one
                    ' after a trailing newline, are skipped.
                    For Each lAccount As String In Split(.ExecutePollMailboxList, vbNewLine)
                        If lAccount.Length > 0 Then NativeFuncs.MailSyncMessages(lAccount, 0)
                    Next
                End If
                If .ExecutePowerSleepActive Then
                    ' The alternate call takes only the mailbox name, while the default call also
                    ' takes ExecutePowerSleepTime.
                    If .ExecutePowerSleepAlter Then
                        Win32.NotifyPowerSleepandWakeupDoItAlt(m_MailSettings.MailboxName)
                    Else
                        Win32.NotifyPowerSleepandWakeupDoIt(m_MailSettings.MailboxName, .ExecutePowerSleepTime)
                    End If
                End If
            End With
            RaiseEvent LogLine("ExecutePlan " & ToString() & " done")
            Exit Sub
ErrorHandler:
            RaiseEvent LogLine("ExecutePlan " & ToString() & " error: " & Err.Description)
            Resume Next
        End Sub

    End Class

End Module
