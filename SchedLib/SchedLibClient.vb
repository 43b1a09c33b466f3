' Runs a long-lived mail session over native SSL or plain sockets, reading server text on a worker
' thread and handing each complete line to command objects that wait for replies. Connect drives
' it: SetUpSocket opens the socket and sends the login, and each loop pass then feeds the last
' read text through ReadPump and ProcessLine. The pass then starts a fresh read thread and, in
' power-saving mode, a heartbeat thread running UnsignalHeartBeat, and blocks on a named event
' until the read ends. Finally it judges the read's timing to reset the idle command, go on, or
' log out. Connect and the read thread share m_ReadBuffer, m_readsocketvalid_int,
' m_ReadThreadTimeout and the stop flags, and that event orders their use. Shared flags such as
' NETWORKCONNECTIONUP let other code end a session, and the shared TimeCheckingValid decides from
' a weekly time plan whether a connection may stay up and for how long.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

''' <summary>
''' Each instance keeps one server's socket settings and, while Connect runs, one mailbox session;
''' its instance fields carry state between Connect's thread and the read and heartbeat threads it
''' starts, while the Shared fields are common to all instances.
''' </summary>
Public Class SchedLibClient
    ''' <summary>
    ''' Native NetLib entry points, one SSL set and one plain set with the same shapes; every caller
    ''' in this class picks the set from an SSL flag and treats a negative return as failure.
    ''' </summary>
    <DllImport("NetLib", EntryPoint:="sslsocketclose")> _
    Public Shared Function sslsocketclose(ByVal pSocket As Integer, ByRef pError As Integer) As Integer
    End Function
    ''' <summary>
    ''' Opens a connection and returns the socket number the other calls take; callers pass a
    ''' StringBuilder of 1024 characters and read the failure text from it when the result is
    ''' negative.
    ''' </summary>
    <DllImport("NetLib", EntryPoint:="sslsocket")> _
    Public Shared Function sslsocket(ByVal pHostName As String, ByVal pPort As Integer, ByVal pErrorString As System.Text.StringBuilder) As Integer
    End Function
    ''' <summary>
    ''' Sends the whole string on the given socket; Send turns a negative return into an exception
    ''' carrying pError.
    ''' </summary>
    <DllImport("NetLib", EntryPoint:="sslsend")> _
    Public Shared Function sslsend(ByVal pSocket As Integer, ByVal pBuffer As String, ByRef pError As Integer) As Integer
    End Function
    ''' <summary>
    ''' Waits up to pTimeoutSeconds for data, writing it into pBuffer and the count into pGotData;
    ''' ReadThread treats a count above 0 as data and a negative return with no data as a broken
    ''' socket.
    ''' </summary>
    <DllImport("NetLib", EntryPoint:="sslrecv")> _
    Public Shared Function sslrecv(ByVal pSocket As Integer, ByVal pBuffer As System.Text.StringBuilder, ByVal pTimeoutSeconds As Integer, ByRef pError As Integer, ByRef pGotData As Integer) As Integer
    End Function
    ''' <summary>
    ''' Plain counterparts of the four SSL calls above, used wherever m_PortSSL or pSSL is False.
    ''' </summary>
    <DllImport("NetLib", EntryPoint:="PLAINsocketclose")> _
    Public Shared Function PLAINsocketclose(ByVal pSocket As Integer, ByRef pError As Integer) As Integer
    End Function
    <DllImport("NetLib", EntryPoint:="PLAINsocket")> _
    Public Shared Function PLAINsocket(ByVal pHostName As String, ByVal pPort As Integer, ByVal pErrorString As System.Text.StringBuilder) As Integer
    End Function
    <DllImport("NetLib", EntryPoint:="PLAINsend")> _
    Public Shared Function PLAINsend(ByVal pSocket As Integer, ByVal pBuffer As String, ByRef pError As Integer) As Integer
    End Function
    <DllImport("NetLib", EntryPoint:="PLAINrecv")> _
    Public Shared Function PLAINrecv(ByVal pSocket As Integer, ByVal pBuffer As System.Text.StringBuilder, ByVal pTimeoutSeconds As Integer, ByRef pError As Integer, ByRef pGotData As Integer) As Integer
    End Function

#Region "Public Fields"
    Public Shared ExecutePollMailGlobal As Boolean

    ''' <summary>
    ''' Checked by ReadThread before every receive and by Connect on each pass; when it is False the
    ''' read loop stops and Connect logs out and leaves its loop.
    ''' </summary>
    Public Shared NETWORKCONNECTIONUP As Boolean
    Public Shared NETWORKCONNECTIONUP_CHECKED As Boolean
    ''' <summary>
    ''' Connect treats True like a lost network: it logs out, sets the flag back to False and leaves
    ''' its loop.
    ''' </summary>
    Public Shared NETWORKCONNECTIONUP_CHANGED As Boolean
#End Region

#Region "Private Fields"
    Private m_Server As String

    Private m_Port As Integer

    ''' <summary>
    ''' Chooses between the ssl and PLAIN native calls in every socket operation of this instance:
    ''' open, send, receive and close.
    ''' </summary>
    Private m_PortSSL As Boolean

    ''' <summary>
    ''' Received text after the last CR LF; ReadPump appends new text to it and cuts complete lines
    ''' off the front, and SetUpSocket empties it for each new socket.
    ''' </summary>
    Private m_ParseBuffer As String

    ''' <summary>
    ''' Commands that were sent and still expect reply lines; ProcessLine offers each line to them
    ''' in list order and removes those that report completion.
    ''' </summary>
    Private m_Commands As New Generic.List(Of ICommand)

    ''' <summary>
    ''' Commands waiting to be sent; only ProcessLine drains it, after each processed line, so
    ''' anything queued through CmdQueue goes out once the next reply line has been handled.
    ''' </summary>
    Private m_CmdQueue As New Generic.Queue(Of ICommand)

    ''' <summary>
    ''' Set by Connect and also used to replace the user name with the mailbox name in trace output,
    ''' as the password is replaced with asterisks.
    ''' </summary>
    Private m_Username As String

    Private m_Password As String

    ''' <summary>
    ''' Used in trace lines, in the name of the per-pass read event and in the name given to the
    ''' heartbeat notification.
    ''' </summary>
    Private m_MailboxName As String

    ''' <summary>
    ''' Folder handed to SelectInboxCommand by SelectInbox.
    ''' </summary>
    Private m_MailboxFolder As String

    ''' <summary>
    ''' Connect stores its starting counters here; the running values travel through the ByRef
    ''' parameters it passes to ReadPump and ProcessLine.
    ''' </summary>
    Private m_MailboxEmailEXISTS As String

    Private m_MailboxEmailEXISTSDiff As Boolean

    Private m_MailboxUIDNEXT As String

    ''' <summary>
    ''' Seconds between idle resets; Connect resets once more than m_RefreshSocketReset -
    ''' m_RefreshSocketRead seconds have passed since the last reset.
    ''' </summary>
    Private m_RefreshSocketReset As Integer

    ''' <summary>
    ''' Total seconds one ReadThread run may wait, in 5-second receives, and the interval given to
    ''' the heartbeat notification; Connect's too-late and too-soon checks scale from it.
    ''' </summary>
    Private m_RefreshSocketRead As Integer

    ''' <summary>
    ''' When True, Connect starts a heartbeat thread alongside each read thread and joins it after
    ''' the read ends.
    ''' </summary>
    Private m_RefreshSocketReadPowersaving As Boolean

    ''' <summary>
    ''' Passed unchanged as the last argument of NotifyPowerHeartbeatWaiting.
    ''' </summary>
    Private m_RefreshSocketReadPowersavingAlter As Boolean

    Private m_RefreshConnectionLastUpdate As Long

    Private m_RefreshConnectionNeeded As Long

    Private m_RefreshConnections As Boolean

    Public Shared ExecuteTaskKillGlobalSender As Boolean

    Public Shared SSLEMailLogin As Object

    Public Shared SSLEMailLogout As Object

    Public Shared SSLPasswordLogin As Object

    Public Shared SSLPasswordLogout As Object

    ''' <summary>
    ''' Handle of the event Connect creates on each pass and waits on; ReadThread sets it when it
    ''' finishes, and UnsignalHeartBeat passes it to the heartbeat call.
    ''' </summary>
    Private nativeWaitHandleIMAPIDLE As Object = IntPtr.Zero
#End Region

    ''' <summary>
    ''' Stores settings only; no socket is opened until Connect calls SetUpSocket.
    ''' </summary>
    Public Sub New(ByVal pServer As String, ByVal pPort As Integer, ByVal pPortSSL As Boolean, ByVal pRefreshSocketReset As Integer, ByVal pRefreshSocketRead As Integer, ByVal pRefreshSocketReadPowersaving As Boolean, ByVal pRefreshSocketReadPowersavingAlter As Boolean)
        m_Server = pServer
        m_Port = pPort
        m_PortSSL = pPortSSL
        m_RefreshSocketReset = pRefreshSocketReset
        m_RefreshSocketRead = pRefreshSocketRead
        m_RefreshSocketReadPowersaving = pRefreshSocketReadPowersaving
        m_RefreshSocketReadPowersavingAlter = pRefreshSocketReadPowersavingAlter
    End Sub

    ''' <summary>
    ''' Raised only through RaiseExecutePlan, since Visual Basic allows RaiseEvent only inside the
    ''' declaring class.
    ''' </summary>
    Public Event ExecutePlan(ByVal pAppSettingsScheduler As AppSettingsScheduler)
    Public Event TimePlanCheckingValid()

    ''' <summary>
    ''' Returns the live queue rather than a copy, so commands enqueued through it are sent by the
    ''' next ProcessLine call.
    ''' </summary>
    Public ReadOnly Property CmdQueue() As Generic.Queue(Of ICommand)
        Get
            Return m_CmdQueue
        End Get
    End Property

#Region "Public Shared Functions"
    ''' <summary>
    ''' Probes a server by opening and then closing a socket, and returns True only when the open
    ''' gives a socket number of 0 or more and the close neither fails nor throws.
    ''' </summary>
    Public Shared Function SocketChecker(ByVal pServer As String, ByVal pPort As Integer, ByVal pSSL As Boolean) As Boolean
        Dim lRetval As Integer
        Dim ErrStr As New System.Text.StringBuilder(1024)
        Dim lRetval2 As Integer
        Dim lError As Integer

        lRetval = 0
        Dim lresult As Boolean = False
        Try
            If pSSL = True Then
                lRetval = sslsocket(pServer, pPort, ErrStr)
            Else
                lRetval = PLAINsocket(pServer, pPort, ErrStr)
            End If

            ' A negative value is a failure code and zero or more is the socket number; ErrStr is
            ' logged in both cases.
            If lRetval < 0 Then
                System.Diagnostics.Trace.WriteLine("Socket Open Failed:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + ErrStr.ToString())
                lresult = False
            Else
                System.Diagnostics.Trace.WriteLine("Socket Open OK:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + ErrStr.ToString())
                lresult = True
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Socket Open Failed:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + ErrStr.ToString() + "," + ex.Message)
            lresult = False
        End Try

        ' The close runs even after a failed open, with lRetval as the socket; its outcome can
        ' turn a True result into False but never the reverse.
        lRetval2 = 0
        lError = 0
        Try
            If pSSL = True Then
                lRetval2 = sslsocketclose(lRetval, lError)
            Else
                lRetval2 = PLAINsocketclose(lRetval, lError)
            End If

            If lRetval2 < 0 Then
                System.Diagnostics.Trace.WriteLine("Socket Close Failed:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + lRetval2.ToString + "," + lError.ToString())
                lresult = False
            Else
                System.Diagnostics.Trace.WriteLine("Socket Close OK:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + lRetval2.ToString + "," + lError.ToString())
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Socket Close Failed:" + pServer + "," + pPort.ToString + "," + pSSL.ToString + "," + lRetval.ToString + "," + lRetval2.ToString + "," + lError.ToString() + "," + ex.Message)
            lresult = False
        End Try

        ' Assigning to the function name sets the return value; with no open socket found above,
        ' lresult is still False here.
        SocketChecker = lresult
    End Function
#End Region

    ''' <summary>
    ''' Seconds since the fixed reference date used in ReadThread, taken when the latest read
    ''' started; Connect compares it with GPRSDriver_UID_WM5, GPRSDriver_UID_WM6 and
    ''' GPRSDriver_UID_WM6_5 before an idle reset.
    ''' </summary>
    Public Shared GlobalReadTimeNowSec As Long

    ''' <summary>
    ''' Result of the last receive call: -1 before any call or after an exception in it, negative on
    ''' socket error; after joining the read thread, Connect picks its branch from it.
    ''' </summary>
    Dim m_readsocketvalid_int As Integer
    ''' <summary>
    ''' Error code from the last receive call, written to the trace when Connect logs out because of
    ''' a negative result.
    ''' </summary>
    Dim m_readsockerror_int As Integer

    Public Shared GlobalIdlingSend As Boolean
    Public Shared ReadSocketValid As Integer

    Public Shared GPRSDriver_UID_WM5 As Long
    Public Shared GPRSDriver_UID_WM6 As Long
    Public Shared GPRSDriver_UID_WM6_5 As Long

    Public Shared WM_Version_5 As Boolean
    Public Shared WM_version_6 As Boolean
    Public Shared WM_version_6_5 As Boolean
    Public Shared WM_version_Unknown As Boolean
    Public Shared WM_Code As Long

    ''' <summary>
    ''' Shared stop flag checked by every instance's read loop; ReadThread clears it on start and
    ''' sets it itself when data arrives, so data in one instance also ends loops of other instances
    ''' running at that moment.
    ''' </summary>
    Public Shared ReadThreadGlobalStop As Boolean

    ''' <summary>
    ''' Set at the end of each read to the final value of ReadThreadGlobalStop, which means True
    ''' after data arrived; Connect uses it to let a short read that returned data go on.
    ''' </summary>
    Dim m_ReadThreadTimeout As Boolean
    ''' <summary>
    ''' Set by Connect to end the current read loop at its next check, which comes at most one
    ''' 5-second receive later.
    ''' </summary>
    Dim m_ReadThreadStop As Boolean

    ''' <summary>
    ''' Text from the last ReadThread run; Connect hands it to ReadPump at the top of the next pass,
    ''' before a new read clears it.
    ''' </summary>
    Dim m_ReadBuffer As String

    ''' <summary>
    ''' Native socket number from SetUpSocket: 0 while it opens, negative after a failed open.
    ''' </summary>
    Dim m_Socket As Integer

    Public Shared SocketP As String

    Public Shared ReadPumpGlobalSender As Boolean
    Public Shared ReadSocketGlobalSender As Boolean
    Public Shared WheelSocketGlobalSender As Boolean

    Dim m_read_thread_is_active As Boolean
    Dim m_Parse_Thread_is_active As Boolean
    Private m_lastTouched As DateTime

    ''' <summary>
    ''' True only while ExecutePlanDoIt plays its sound.
    ''' </summary>
    Public Shared ExecutePlanDoItInProcess As Boolean

    Public Shared nativeWaitHandleIMAPIDLEGLobal As Object = IntPtr.Zero
    ''' <summary>
    ''' Pulsed by ReadThread and by Connect when a read ends, to release the heartbeat thread before
    ''' Connect joins it.
    ''' </summary>
    Public Shared nativeWaitHandlePowerHeartbeatWaiting As Object = IntPtr.Zero

    ''' <summary>
    ''' Reads from the socket in receive calls that each wait up to lRecvTimeoutSeconds seconds. It
    ''' stops on data, on a socket error, on a stop flag, on lost network or when the RefreshSocketRead
    ''' budget runs out. The data read is left in m_ReadBuffer. At the end it pulses the heartbeat
    ''' and done events so Connect and the heartbeat thread can continue.
    ''' </summary>
    Public Sub ReadThread()
        ' One StringBuilder is reused for every receive of this run, and what the last call left
        ' in it becomes m_ReadBuffer.
        Dim lReadBuffer As New System.Text.StringBuilder(1024)
        Dim lNrBytesRead As Integer = 0
        ' Start as no error and invalid, so a loop that never runs, with the network down or a
        ' RefreshSocketRead of 0, leaves -1 and Connect logs out.
        m_readsockerror_int = 0
        m_readsocketvalid_int = -1
        Dim WavePath As String
        Dim WaveApp As String

        Try
            Trace.WriteLine("SchedLibClient:ReadThread " + m_MailboxName + " started")
            ' Audible trace aid; a failure to play is logged and ignored so it cannot stop the
            ' read.
            If Win32.TraceSoundActive = True Then
                WaveApp = NativeFuncs.GetApplicationDirectory()
                WavePath = Path.Combine(WaveApp, "Goodmorning.wav")

                Try
                    NativeFuncs.PlaySound(WavePath)
                Catch ex As Exception
                    Trace.WriteLine("Error Playing WAV: " + ex.Message)
                End Try
            End If

            ' Budget example: with RefreshSocketRead 60 and 5-second receives at most 12 receives
            ' run, as each pass subtracts 5 and the loop needs more than 0 left.
            Dim lReadThread_Timeout_Seconds As Integer = m_RefreshSocketRead
            Dim lRecvTimeoutSeconds As Integer = 5
            Dim lReadthread_readcount As Integer = 0

            ' Both flags are cleared on start so a stop left over from the previous run does not
            ' end this one at once.
            m_ReadThreadStop = False
            ReadThreadGlobalStop = False

            'get current time
            Dim lReadThreadDeadline As System.DateTime
            ' Two limits end the loop, whichever comes first: the budget drops by 5 per receive
            ' however long that receive really took, while this deadline counts real seconds.
            lReadThreadDeadline = DateAdd(DateInterval.Second, lReadThread_Timeout_Seconds, Now())

            ' Seconds since the reference date; published for Connect's idle reset check.
            Dim TimeNowDiffSec As Long = DateDiff(DateInterval.Second, #1/1/2010#, Now)
            GlobalReadTimeNowSec = TimeNowDiffSec

            Dim readThreadTimeStampNext As Long = DateDiff(DateInterval.Second, #1/1/2010#, Now) _
                + lReadThread_Timeout_Seconds

            Trace.WriteLine("Setting ReadThread Timeout for " + m_MailboxName + " started")
            ' Cleared at the start; if this run ends in an exception before the store below,
            ' Connect finds it empty and pumps nothing.
            m_ReadBuffer = String.Empty
            Trace.WriteLine("ReadThread " + m_MailboxName + " waiting for data, buffer:" + m_ReadBuffer + ", received:" + lReadBuffer.ToString())

            ' Every condition is checked before each receive, so a stop, a lost network or the end
            ' of the budget takes effect within one receive timeout.
            While Not ReadThreadGlobalStop And Not m_ReadThreadStop And NETWORKCONNECTIONUP And lReadThread_Timeout_Seconds > 0 And lReadThreadDeadline > Now()
                lReadthread_readcount = lReadthread_readcount + 1
                Try
                    ' Each receive waits up to lRecvTimeoutSeconds; an exception from the native
                    ' call is recorded as the failure value -1.
                    If m_PortSSL = True Then
                        Try
                            m_readsocketvalid_int = sslrecv(m_Socket, lReadBuffer, lRecvTimeoutSeconds, m_readsockerror_int, lNrBytesRead)
                        Catch ex As Exception
                            m_readsocketvalid_int = -1
                        End Try
                    Else
                        Try
                            m_readsocketvalid_int = PLAINrecv(m_Socket, lReadBuffer, lRecvTimeoutSeconds, m_readsockerror_int, lNrBytesRead)
                        Catch ex As Exception
                            m_readsocketvalid_int = -1
                        End Try
                    End If
                Catch ex As Exception
                    Trace.WriteLine("ReadThread ex:" & m_readsockerror_int & ": " + ex.Message)
                End Try
                ' Any received byte ends the loop at once and sets the shared stop flag, which
                ' later makes m_ReadThreadTimeout True.
                If lNrBytesRead > 0 Then
                    ReadThreadGlobalStop = True

                    If Win32.TraceSoundImapTrafficActive = True Then
                        Dim WaveAppRead As String = NativeFuncs.GetApplicationDirectory()
                        Dim WavePathIdle As String = Path.Combine(WaveAppRead, "readcommand.wav")

                        Try
                            NativeFuncs.PlaySound(WavePathIdle)
                        Catch ex As Exception
                            Trace.WriteLine("Error Playing WAV: " + ex.Message)
                        End Try
                    End If
                    ' The user name is replaced by the mailbox name and the password by asterisks
                    ' before the data is traced.
                    Trace.WriteLine("ReadThread received data " + m_MailboxName + " after " & lReadthread_readcount & " tries, seconds left:" _
                                    & lReadThread_Timeout_Seconds & " data:" _
                                    + lReadBuffer.ToString().Replace(m_Username, m_MailboxName).Replace(m_Password, "******"))
                    Exit While
                Else
                    ' No data with a negative result means a socket failure and ends the read; no
                    ' data with 0 or more is a plain timeout and the loop goes on.
                    If m_readsocketvalid_int < 0 Then
                        Trace.WriteLine("SchedLibClient:ReadThread " + m_MailboxName + " after " & lReadthread_readcount _
                                & " tries, retval:" & m_readsocketvalid_int & " socket:" & m_Socket)
                        Exit While
                    End If
                End If

                ' Charged per receive rather than measured, so the budget falls by exactly
                ' lRecvTimeoutSeconds on each pass.
                lReadThread_Timeout_Seconds = lReadThread_Timeout_Seconds - lRecvTimeoutSeconds
            End While

            ' Stays True only when the shared flag was set, by data here or by another instance;
            ' Connect reads it to let an early return with data continue.
            If ReadThreadGlobalStop = True Then
                m_ReadThreadTimeout = True
            Else
                m_ReadThreadTimeout = False
            End If

            ' lNrBytesRead holds the count of the last receive only, so 0 here means the run ended
            ' without data.
            If lNrBytesRead = 0 Then
                Trace.WriteLine("SchedLibClient:ReadThread end " + m_MailboxName + " No Data after " & lReadthread_readcount & " tries, seconds left:" & lReadThread_Timeout_Seconds & ", stopped before timeout")
            End If

            Trace.WriteLine("SchedLibClient:ReadThread stored")
            ' Stored only after the loop ends, so Connect reads the complete text once the done
            ' event below is set.
            m_ReadBuffer = lReadBuffer.ToString()

        Catch ex As Exception
            Trace.WriteLine("SchedLibClient:ReadThread " + m_MailboxName + " ex:" + ex.Message)
            ' Any unexpected error logs out and closes the socket from this thread; the done event
            ' below is still set, so Connect does not wait forever.
            LoginLogout()
        End Try

        Try
            Trace.WriteLine("ReadThread suspending")
            'this is the event signalling end of idle & release of POWER call
            Win32.PowerPolicyNotify(Win32.PPNMessage.PPN_UNATTENDEDMODE, 1)
            ' Connect pulses the same handle again after its wait, before joining the heartbeat
            ' thread.
            Win32.PulseEvent(nativeWaitHandlePowerHeartbeatWaiting)
            Trace.WriteLine("ReadThread suspended")
        Catch ex As Exception
            Trace.WriteLine("ReadThread suspend ex:" + m_MailboxName + " ex:" + ex.Message)
        End Try
        Try
            Trace.WriteLine("SchedLibClient:ReadThread setting Done Event for " + m_MailboxName + " started")
            ' Releases the WaitForSingleObject in Connect. It must come after m_ReadBuffer and the
            ' status fields are written. The auto-reset event stays set until Connect waits on it,
            ' so a read that ends before that wait is not lost.
            Win32.SetEvent(nativeWaitHandleIMAPIDLE)
        Catch ex As Exception
            Trace.WriteLine("SchedLibClient:ReadThread ex setting Done Event for " + m_MailboxName + ":" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one raw command string on the current socket and throws on a negative native return,
    ''' leaving the caller to decide whether to log out.
    ''' </summary>
    Public Sub Send(ByVal pBuffer As String)
        Dim lRetval As Integer = -1
        Dim lError As Integer = 0

        ' The quoted form of the password from LoginCommand.Quoted is replaced first, then the
        ' bare form, so both spellings become asterisks in the trace.
        Trace.WriteLine("SchedLibClient:Send: " + pBuffer.Replace(m_Username, m_MailboxName).Replace(LoginCommand.Quoted(m_Password), """******""").Replace(m_Password, "******"))

        If Win32.TraceSoundImapTrafficActive = True Then
            Dim WaveApp As String = NativeFuncs.GetApplicationDirectory()
            Dim WavePathIdle As String = Path.Combine(WaveApp, "sendcommand.wav")

            Try
                NativeFuncs.PlaySound(WavePathIdle)
            Catch ex As Exception
                Trace.WriteLine("Error Playing WAV: " + ex.Message)
            End Try
        End If

        ' The socket must be open; after Disconnect m_Socket still holds the old number, so a
        ' later send goes to that closed number and its result decides the outcome.
        If m_PortSSL = True Then
            lRetval = sslsend(m_Socket, pBuffer, lError)
        Else
            lRetval = PLAINsend(m_Socket, pBuffer, lError)
        End If

        If lRetval < 0 Then
            Trace.WriteLine("SchedLibClient:Send: error " + lError.ToString())
            Throw New Exception("SchedLibClient:Send: error " + lError.ToString())
        Else
            Trace.WriteLine("SchedLibClient:Send: end")
        End If
    End Sub

    ''' <summary>
    ''' Opens a fresh socket and sends the login: a failed open throws with the native error text,
    ''' and a failed login send closes the socket and rethrows.
    ''' </summary>
    Public Sub SetUpSocket()
        m_Socket = 0
        ' Queued commands belong to the previous session and would otherwise be sent on the new
        ' socket after its first reply line.
        m_CmdQueue.Clear()
        ' A partial line of the previous connection must not be joined to the new one's data.
        m_ParseBuffer = String.Empty

        Dim ErrStr As New System.Text.StringBuilder(1024)

        If m_PortSSL = True Then
            m_Socket = sslsocket(m_Server, m_Port, ErrStr)
        Else
            m_Socket = PLAINsocket(m_Server, m_Port, ErrStr)
        End If
        ' A negative number means the open failed; the exception carries ErrStr so Connect's
        ' caller sees the native reason.
        If m_Socket < 0 Then
            Trace.WriteLine("SchedLibClient:SetupSocket " + m_MailboxName + " error open socket:" + ErrStr.ToString())
            Throw New Exception(ErrStr.ToString())
        Else
            If m_PortSSL = True Then
                Trace.WriteLine("SchedLibClient:SetupSocket SSL " + m_MailboxName + " connected to " + m_Server)
            Else
                Trace.WriteLine("SchedLibClient:SetupSocket PLAIN " + m_MailboxName + " connected to " + m_Server)
            End If
        End If

        ' Send login message; the new socket is closed when that fails.
        Try
            LoginLogin()
        Catch ex As Exception
            Disconnect()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The login command joins m_Commands before it is sent, so the server's reply to it finds a
    ''' waiting command in ProcessLine.
    ''' </summary>
    Private Sub LoginLogin()
        Dim lCmdLogin As LoginCommand
        lCmdLogin = New LoginCommand(Me, m_MailboxName, m_Username, m_Password)
        m_Commands.Add(lCmdLogin)
        lCmdLogin.Send()
    End Sub

    ''' <summary>
    ''' Ends a session in a fixed order: forget queued and waiting commands, send DONE, send LOGOUT,
    ''' close; if any send throws, the socket is still closed.
    ''' </summary>
    Private Sub LoginLogout()
        Try
            m_CmdQueue.Clear()
            m_Commands.Clear()

            ' These two commands are not added to m_Commands, so no reply to them is parsed.
            Dim lCmdDone As New DoneCommand(Me)
            lCmdDone.Send()

            Dim lCmdLogout As New LogoutCommand(Me)
            lCmdLogout.Send()

            Disconnect()
        Catch ex As Exception
            Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the last IdleCommand in m_Commands, since a later match overwrites an earlier one, and
    ''' asks it to refresh; with none present only the touch time changes.
    ''' </summary>
    Public Sub ResetIdle()
        Trace.WriteLine("SchedLibClient:ResetIdle")
        Dim lCmdIdle As IdleCommand = Nothing
        For Each lCmd As BaseCommand In m_Commands
            If TypeOf (lCmd) Is IdleCommand Then
                lCmdIdle = CType(lCmd, IdleCommand)
            End If
        Next

        If lCmdIdle Is Nothing = False Then
            lCmdIdle.RefreshSocketReset()
        End If

        'set reset timer
        Touch()
    End Sub

    ''' <summary>
    ''' Same pattern as the login: the command joins m_Commands before Send so its reply lines can
    ''' be matched.
    ''' </summary>
    Public Sub SelectInbox()
        Dim lCmdSelectInbox As New SelectInboxCommand(Me, m_MailboxFolder)
        m_Commands.Add(lCmdSelectInbox)
        lCmdSelectInbox.Send()
    End Sub

    ''' <summary>
    ''' Runs one session from login to logout and blocks for its whole length; each exit from the
    ''' loop calls LoginLogout first, while a failure in SetUpSocket instead propagates to the
    ''' caller.
    ''' </summary>
    Public Sub Connect(ByVal pMailboxName As String, ByVal pUserName As String, ByVal pPassword As String, ByVal pMailboxFolder As String, ByRef pMailboxEmailEXISTS As Integer, _
                        ByRef pMailboxEmailEXISTSDiff As Boolean, ByRef pMailboxEmailUIDNEXT As Integer, _
                        ByVal pAppSettingsScheduler As AppSettingsScheduler)
        Dim m_MailEventActual As Long
        Dim lReadStart As DateTime
        Dim lSecondsToNextValid As Long
        Dim lSecondsValid As Long

        m_Username = pUserName
        m_Password = pPassword
        m_MailboxName = pMailboxName
        m_MailboxFolder = pMailboxFolder
        ' m_MailboxEmailEXISTS and m_MailboxUIDNEXT are Strings, so these integers are stored as
        ' their text.
        m_MailboxEmailEXISTS = pMailboxEmailEXISTS
        m_MailboxEmailEXISTSDiff = pMailboxEmailEXISTSDiff
        m_MailboxUIDNEXT = pMailboxEmailUIDNEXT

        Dim lHeartbeatThread As Threading.Thread
        Dim m_ReadThread As Threading.Thread
        Dim lIdleStart As DateTime

        Dim TimePlanActive As Boolean
        Dim TimePlanList As String
        TimePlanActive = pAppSettingsScheduler.TimePlanActive
        TimePlanList = pAppSettingsScheduler.TimePlanList

        ' Main Import routine
        Trace.WriteLine("SchedLibClient:Connect " + m_MailboxName + " start")
        Dim lRes As Boolean
        ' lSecondsValid receives the seconds left in the current time window, or -1 when no plan
        ' is active.
        lRes = TimeCheckingValid(True, pAppSettingsScheduler, Now(), lSecondsToNextValid, lSecondsValid)

        ' With no active plan the result is True with -1, which becomes 86400 * 10 = 864000
        ' seconds, so lConnectionValidUntil is a real time ten days ahead and is checked again
        ' when it passes.
        If lRes = True And lSecondsValid = -1 Then
            lSecondsValid = 86400 * 10
        End If

        Dim lConnectionValidUntil As DateTime
        ' Outside a window the method returns False and lSecondsValid stays close to 0, so the
        ' limit lies about a second ahead and the first recheck at the loop top logs out.
        lConnectionValidUntil = DateAdd(DateInterval.Second, lSecondsValid, Now())

        Dim lMemoryFileName As String = Win32.SetupName & "\mail" & pMailboxName
        ' Opening, touching and a first read all run on this thread, so the login reply is already
        ' in m_ReadBuffer when the first pass pumps it.
        SetUpSocket()
        Touch()
        ReadThread()

        Dim lDateStarted As DateTime = Now()
        lHeartbeatThread = Nothing
        m_ReadThread = Nothing

        ' Each pass checks the network and time limits, pumps the text of the last read, starts a
        ' new read thread and maybe a heartbeat thread, waits for the read to end, then judges its
        ' timing.
        While True
            m_MailEventActual = m_MailEventActual + 1

            ' A lost or changed network ends the session at once; an expired validity limit first
            ' gets the time plan checked again.
            If NETWORKCONNECTIONUP = False Or lConnectionValidUntil < Now() Or (NETWORKCONNECTIONUP_CHANGED = True) Then
                If NETWORKCONNECTIONUP = False Or NETWORKCONNECTIONUP_CHANGED = True Then
                    Trace.WriteLine("SchedLibClient:Connect " + m_MailboxName + " connection network lost")
                    LoginLogout()
                    NETWORKCONNECTIONUP_CHANGED = False
                    Exit While
                End If
                'connection timeout reached:
                lRes = TimeCheckingValid(True, pAppSettingsScheduler, Now(), lSecondsToNextValid, lSecondsValid)
                If lRes = True And lSecondsValid = -1 Then
                    ' The renewed limit without a plan is 100 days, against the 10 days set before
                    ' the loop.
                    lSecondsValid = 86400 * 100
                End If
                If lRes = True Then
                    'only reset if time still valid
                    lConnectionValidUntil = DateAdd(DateInterval.Second, lSecondsValid, Now())
                End If

                ' Still expired means the plan is closed now, so the session ends.
                If lConnectionValidUntil < Now() Then
                    Trace.WriteLine("SchedLibClient:Connect " + m_MailboxName + " connection timeout reached")
                    LoginLogout()
                    NETWORKCONNECTIONUP_CHANGED = False
                    Exit While
                End If
            End If

            Dim lHeartbeatThreadStart As System.Threading.ThreadStart
            Dim m_ReadThreadStart As System.Threading.ThreadStart

            Trace.WriteLine("SchedLibClient:Connect Start of Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", Connection Still Valid:" & lConnectionValidUntil & ", loop running")
            Try
                ' ReadPump is given the text of the previous read here; a CantContinueException or
                ' any other error from it ends the session.
                If Len("NULL" + m_ReadBuffer) > 1 Then
                    Trace.WriteLine("SchedLibClient:Connect Start of Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", Read Existing Buffer:" & m_ReadBuffer.Replace(m_Username, m_MailboxName).Replace(m_Password, "******"))
                    ReadPump(m_ReadBuffer, m_MailboxName, m_MailboxFolder, pMailboxEmailEXISTS, pMailboxEmailEXISTSDiff, pMailboxEmailUIDNEXT, pAppSettingsScheduler)
                End If
            Catch ex As CantContinueException
                Trace.WriteLine("SchedLibClient:Connect Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", CantContinueException " & ex.Message)
                LoginLogout()
                NETWORKCONNECTIONUP_CHANGED = False
                Exit While
            Catch ex As Exception
                Trace.WriteLine("SchedLibClient:Connect Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", Exception " & ex.Message)
                LoginLogout()
                NETWORKCONNECTIONUP_CHANGED = False
                Exit While
            End Try

            Try
                ' Checked again because the pump may take time; the new read would stop at once
                ' anyway with the network down.
                If NETWORKCONNECTIONUP = False Then
                    Trace.WriteLine("SchedLibClient:Connect " + m_MailboxName + " connection network lost")
                    LoginLogout()
                    NETWORKCONNECTIONUP_CHANGED = False
                    Exit While
                End If
                Trace.WriteLine("SchedLibClient:Connect Create Read Thread " & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", creating")

                ' A named event that resets itself and starts unset is made on each pass and
                ' closed right after the wait below.
                nativeWaitHandleIMAPIDLE = Win32.CreateEvent(0, 0, 0, "ReadThread" & m_MailboxName)

                ' In power-saving mode the previous heartbeat thread is released and joined before
                ' a new one starts. On the first pass lHeartbeatThread is Nothing, so Join throws
                ' and the empty Catch ignores it.
                If m_RefreshSocketReadPowersaving = True Then
                    Try
                        'this is the event signalling end of idle & release of POWER call
                        Win32.PulseEvent(nativeWaitHandlePowerHeartbeatWaiting)
                        lHeartbeatThread.Join()
                    Catch ex As Exception
                    End Try

                    lHeartbeatThread = Nothing

                    ' The heartbeat thread runs UnsignalHeartBeat, which passes this pass's event
                    ' handle on, so the event has to exist before it starts.
                    lHeartbeatThreadStart = AddressOf UnsignalHeartBeat

                    lHeartbeatThread = New Threading.Thread(lHeartbeatThreadStart)
                    lHeartbeatThread.Start()
                End If

                lReadStart = Now()

                ' Joins any read thread still running; on the first pass m_ReadThread is Nothing,
                ' so Join throws and the empty Catch ignores it.
                Try
                    m_ReadThreadStop = True
                    m_ReadThread.Join()
                Catch ex As Exception
                End Try

                m_ReadThreadStart = AddressOf ReadThread
                m_ReadThread = New Threading.Thread(m_ReadThreadStart)
                ' Cleared before Start, and ReadThread clears it again when it begins.
                m_ReadThreadStop = False
                m_ReadThread.Start()

                ' Waits with no timeout until ReadThread sets the event; ReadThread calls SetEvent
                ' at its end even after its own exception.
                Win32.WaitForSingleObject(nativeWaitHandleIMAPIDLE, -1)

                ' The handle is released right after the wait and the next pass creates a new one
                ' under the same name.
                Win32.CeClearUserNotification(nativeWaitHandleIMAPIDLE)
                Win32.CloseHandle(nativeWaitHandleIMAPIDLE)

                Try
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Pulse SchedLibClient Waiting Event for Wheel 1")
                    Win32.PulseEvent(nativeWaitHandlePowerHeartbeatWaiting)
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Pulsed SchedLibClient Waiting Event for Wheel 1")
                    lHeartbeatThread.Join()
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Joined Wheel 1")
                Catch ex As Exception
                    Trace.WriteLine("SchedLibClient:Connect Exception 1: " + ex.Message)
                End Try

                ' The read thread has set the event before its last trace lines, so this join
                ' usually returns quickly; the stop flag ends it should it still be looping.
                Try
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Join Read 2")
                    m_ReadThreadStop = True
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Stop Read 2")
                    m_ReadThread.Join()
                    Trace.WriteLine("SchedLibClient:Connect (no idle cmd) Joined Read 2")
                Catch ex As Exception
                    Trace.WriteLine("SchedLibClient:Connect Exception 2: " + ex.Message)
                End Try

                ' A result of 0 leads to the timing checks below, a negative one ends the session,
                ' and a positive one goes straight to the next pass.
                If m_readsocketvalid_int = 0 Then
                    lIdleStart = Now()
                    ' With m_RefreshSocketReset 1500 and m_RefreshSocketRead 300, a reset is
                    ' considered once more than 1200 seconds have passed since lDateStarted, one
                    ' read period before the reset limit.
                    If DateDiff(DateInterval.Second, lDateStarted, lIdleStart) > m_RefreshSocketReset - m_RefreshSocketRead _
                            And (GlobalReadTimeNowSec < GPRSDriver_UID_WM5 Or GlobalReadTimeNowSec < GPRSDriver_UID_WM6 Or GlobalReadTimeNowSec < GPRSDriver_UID_WM6_5) Then
                        Trace.WriteLine("SchedLibClient:Connect Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & " idle reset wait seconds:" _
                                    & DateDiff(DateInterval.Second, lDateStarted, lIdleStart).ToString() _
                                    & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " limits checked")
                        'only become active when no time plan exists or the idle conditions are met
                        If lRes = True And pAppSettingsScheduler.ScanImapIdleFileExistActive = True And Len("NULL" & pAppSettingsScheduler.ScanImapIdleFileExist) > 1 Then
                            lRes = False
                            If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileExist) = True Then
                                lRes = True
                            End If
                        End If
                        If lRes = True And pAppSettingsScheduler.ScanImapIdleFileNotExistActive = True And Len("NULL" & pAppSettingsScheduler.ScanImapIdleFileNotExist) > 1 Then
                            lRes = False
                            If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileNotExist) = False Then
                                lRes = True
                            End If
                        End If

                        If lRes = True And pAppSettingsScheduler.ScanImapIdleApplRunningActive = True And Len("NULL" & pAppSettingsScheduler.ScanImapIdleApplRunning) > 1 Then
                            lRes = False
                            ' A SearchTask count above 0 is taken as running, and below 1 in the
                            ' next check as not running.
                            If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplRunning) > 0 Then
                                lRes = True
                            End If
                        End If
                        If lRes = True And pAppSettingsScheduler.ScanImapIdleApplNotRunningActive = True And Len("NULL" & pAppSettingsScheduler.ScanImapIdleApplNotRunning) > 1 Then
                            lRes = False
                            If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplNotRunning) < 1 Then
                                lRes = True
                            End If
                        End If
                        ' Passing every condition restarts the reset clock and refreshes the idle
                        ' command; failing one ends the session.
                        If lRes = True Then
                            lDateStarted = Now()
                            ResetIdle()
                        Else
                            LoginLogout()
                            NETWORKCONNECTIONUP_CHANGED = False
                            Exit While
                        End If
                    ElseIf DateDiff(DateInterval.Second, lReadStart, lIdleStart) > m_RefreshSocketRead * 1.6 Then
                        Trace.WriteLine("SchedLibClient:Connect Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " refreshed too late, wait seconds:" _
                                    & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                    & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " limits checked")
                        LoginLogout()
                        NETWORKCONNECTIONUP_CHANGED = False
                        Exit While
                    ElseIf DateDiff(DateInterval.Second, lReadStart, lIdleStart) < m_RefreshSocketRead / 1.2 And Not m_ReadThreadTimeout Then
                        Trace.WriteLine("SchedLibClient:Connect Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd wait seconds:" _
                                    & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                    & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " retried too soon")
                        LoginLogout()
                        NETWORKCONNECTIONUP_CHANGED = False
                        Exit While
                    Else
                        Trace.WriteLine("SchedLibClient:Connect Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd, wait seconds:" _
                                    & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                    & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " retrying now ...")
                    End If
                ElseIf m_readsocketvalid_int < 0 Then
                    Trace.WriteLine("SchedLibClient:Connect Loop:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd, retval:" _
                                    & m_readsocketvalid_int & " error:" _
                                    + m_readsockerror_int.ToString())
                    LoginLogout()
                    NETWORKCONNECTIONUP_CHANGED = False
                    Exit While
                End If

            Catch ex As TimeoutException
                MsgBox("Timeout:" + ex.Message)
                Trace.WriteLine("SchedLibClient:Connect signal:" + ex.Message)

                Try
                    Win32.PulseEvent(nativeWaitHandlePowerHeartbeatWaiting)
                    lHeartbeatThread.Join()
                Catch exJoin As Exception
                End Try

                lIdleStart = Now()
                If DateDiff(DateInterval.Second, lDateStarted, lIdleStart) > m_RefreshSocketReset - m_RefreshSocketRead Then
                    Trace.WriteLine("SchedLibClient:Connect signal Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " idle reset wait seconds:" _
                                    & DateDiff(DateInterval.Second, lDateStarted, lIdleStart).ToString() _
                                    & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " idle reset")
                    lDateStarted = Now()
                    ResetIdle()
                ElseIf DateDiff(DateInterval.Second, lReadStart, lIdleStart) > m_RefreshSocketRead * 1.6 Then
                    Trace.WriteLine("SchedLibClient:Connect no signal Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd, refreshed too late, wait seconds:" _
                                & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " limits checked")
                    LoginLogout()
                    Exit While
                ElseIf DateDiff(DateInterval.Second, lReadStart, lIdleStart) < 5 Then
                    Trace.WriteLine("SchedLibClient:Connect no signal Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd, retried too soon, wait seconds:" _
                                & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " idle reset")
                    LoginLogout()
                    Exit While
                Else
                    Trace.WriteLine("SchedLibClient:Connect signal Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no idle cmd, Idle not reset, wait seconds:" _
                                & DateDiff(DateInterval.Second, lReadStart, lIdleStart).ToString() _
                                & " Timeout:" & m_RefreshSocketRead & "/" & m_RefreshSocketReset & " retrying now ...")
                End If

            Catch ex As Exception
                Trace.WriteLine("SchedLibClient:Connect no signal Counter " & m_MailEventActual & ", Mailbox:" & m_MailboxName & " no signal: " _
                                + ex.Message)
                LoginLogout()
                NETWORKCONNECTIONUP_CHANGED = False
                Exit While
            End Try

            Trace.WriteLine("SchedLibClient:Connect Counter:" & m_MailEventActual & ", Mailbox:" & m_MailboxName & ", end of while loop")
        End While

    End Sub

    ''' <summary>
    ''' Runs on the heartbeat thread and passes the mailbox name, the read interval and this pass's
    ''' event handle to NotifyPowerHeartbeatWaiting.
    ''' </summary>
    Private Function UnsignalHeartBeat() As Boolean
        Dim nativeName As String = Win32.SetupName & "\mail" & m_MailboxName
        Trace.WriteLine("SchedLibClient:UnsignalHeartBeat refresh:" & m_RefreshSocketRead & " seconds")

        Win32.NotifyPowerHeartbeatWaiting(nativeName, m_RefreshSocketRead, True, True, nativeWaitHandleIMAPIDLE, m_RefreshSocketReadPowersavingAlter)
    End Function

    ''' <summary>
    ''' Joins new text to the leftover partial line and hands each complete line to ProcessLine in
    ''' order; for leftover "ab" and new text "c" CR LF "d", ProcessLine gets "abc" and "d" waits
    ''' for the next call.
    ''' </summary>
    Public Sub ReadPump(ByVal pStr As String, ByVal pMailboxName As String, ByVal pMailboxFolder As String, ByRef pMailboxEmailEXISTS As Integer, ByRef pMailboxEmailEXISTSDiff As Boolean, ByRef pMailboxEmailUIDNEXT As Integer, _
                                              ByVal pAppSettingsScheduler As AppSettingsScheduler)
        Dim lParseLine As String
        Dim lLb As Integer

        'Unprocessed data left between 2 read socket events stays in the parse buffer
        m_ParseBuffer = m_ParseBuffer + pStr

        Trace.WriteLine("SchedLibClient:ReadPump " + pMailboxName + " buffer:" + m_ParseBuffer)

        m_Parse_Thread_is_active = True

        'If there is no line break in the rest of the buffer, exit out of the while loop and wait for new data
        While m_ParseBuffer.Contains(Chr(13) + Chr(10))
            ' lLb is the position of the CR, and the +2 below skips both CR and LF; a lone CR or
            ' LF does not end a line.
            lLb = m_ParseBuffer.IndexOf(Chr(13) + Chr(10))

            'Cut one full line out of parse buffer
            lParseLine = m_ParseBuffer.Substring(0, lLb)
            'cut line out of buffer to leave rest of buffer with unparsed lines
            m_ParseBuffer = m_ParseBuffer.Substring(lLb + 2, m_ParseBuffer.Length - (lLb + 2))

            Trace.WriteLine("SchedLibClient:ReadPump " + pMailboxName + " buffer:" + m_ParseBuffer + " line:" + lParseLine)
            ProcessLine(lParseLine, pMailboxName, pMailboxFolder, pMailboxEmailEXISTS, pMailboxEmailEXISTSDiff, pMailboxEmailUIDNEXT, pAppSettingsScheduler)
        End While

        m_Parse_Thread_is_active = False
    End Sub

    ''' <summary>
    ''' Offers the line to waiting commands in list order until one accepts it, removes the
    ''' completed commands among those asked, then sends everything queued.
    ''' </summary>
    Public Sub ProcessLine(ByVal pLine As String, ByVal pMailboxName As String, ByVal pMailboxFolder As String, ByRef pMailboxEmailEXISTS As Integer, _
                            ByRef pMailboxEmailEXISTSDiff As Boolean, ByRef pMailboxEmailUIDNEXT As Integer, _
                            ByVal pAppSettingsScheduler As AppSettingsScheduler)
        ' A continuation line ("+ ") raises an exception, which makes Connect log out.
        ' The one awaited continuation, the server's answer to IDLE, goes to the IdleCommand.
        If pLine.StartsWith("+ ") = True And Not m_Commands.Exists(Function(lCmd) TypeOf lCmd Is IdleCommand) Then
            Trace.WriteLine("SchedLibClient:ProcessLine: IDLE, Line cut:" + pLine)
            Throw New Exception("SchedLibClient:ProcessLine: IDLE, no proxy support")
        End If

        ' Removal waits until after the loop because changing a List while For Each walks it
        ' throws InvalidOperationException.
        Dim lCommandsToDelete As New Generic.List(Of ICommand)

        For Each lCmd As ICommand In m_Commands
            Trace.WriteLine("SchedLibClient:ProcessLine: command to process: " + lCmd.ToString() + ":" + pLine)

            If lCmd.Process(pLine, pMailboxName, pMailboxFolder, pMailboxEmailEXISTS, pMailboxEmailEXISTSDiff, pMailboxEmailUIDNEXT, pAppSettingsScheduler) = True Then
                Trace.WriteLine("Processed")
                If lCmd.IsCompleted = True Then
                    Trace.WriteLine("Processed 1")
                    lCommandsToDelete.Add(lCmd)
                End If
                ' Only the first command that accepts the line sees it; commands after it are not
                ' asked, so their completion is not checked on this line.
                Exit For
            Else
                If lCmd.IsCompleted = True Then
                    Trace.WriteLine("Not Processed 1: " + lCmd.ToString() + ":" + pLine)
                    lCommandsToDelete.Add(lCmd)
                End If
            End If
        Next

        For Each lCmd As ICommand In lCommandsToDelete
            Trace.WriteLine("SchedLibClient:Processline delete command in queue:" + lCmd.ToString())
            m_Commands.Remove(lCmd)
        Next

        ' Queued commands go out only here, in queue order, and each joins m_Commands before its
        ' Send so its reply can be matched.
        While m_CmdQueue.Count > 0
            Dim lCmd As ICommand
            lCmd = m_CmdQueue.Dequeue()
            m_Commands.Add(lCmd)
            lCmd.Send()
            Trace.WriteLine("SchedLibClient:ProcessLine sending command:" + m_CmdQueue.Count.ToString + " commands queued:" + lCmd.ToString())
        End While

    End Sub

    ''' <summary>
    ''' Stores the current time in m_lastTouched; Connect calls it after login, and ResetIdle calls
    ''' it after each refresh.
    ''' </summary>
    Public Sub Touch()
        m_lastTouched = DateTime.Now
    End Sub

    ''' <summary>
    ''' Closes m_Socket with the call matching m_PortSSL; failures and exceptions are only traced,
    ''' never thrown, so LoginLogout can call it from its error path too.
    ''' </summary>
    Public Sub Disconnect()
        Try
            Dim lRetval As Integer
            Dim lError As Integer = 0

            lRetval = -1
            If m_PortSSL = True Then
                lRetval = sslsocketclose(m_Socket, lError)
            Else
                lRetval = PLAINsocketclose(m_Socket, lError)
            End If
            If lRetval < 0 Then
                Trace.WriteLine("SchedLibClient:Disconnect: PLAINsocketclose failed: " + lError.ToString())
            End If
        Catch ex As Exception
            Trace.WriteLine("SchedLibClient:Disconnect: Exception: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets other code raise ExecutePlan, which only the declaring class may raise directly.
    ''' </summary>
    Public Sub RaiseExecutePlan(ByVal pAppSettingsScheduler As AppSettingsScheduler)
        RaiseEvent ExecutePlan(pAppSettingsScheduler)
    End Sub

    ''' <summary>
    ''' Reports True when the server name resolves through DNS and False when the lookup throws.
    ''' </summary>
    Public Function IsConnected(ByVal server As String) As Boolean
        Dim PC As String
        Dim ipHE As IPHostEntry
        Dim localipaddress As String

        Try
            Try
                If Len(server & "NULL") > 1 Then
                    Dim ipEntry As IPHostEntry = Dns.GetHostEntry(server)
                    IsConnected = True
                    Exit Function
                End If
            Catch ex As Exception
                IsConnected = False
                Exit Function
            End Try

            PC = System.Net.Dns.GetHostName()
            ipHE = Dns.GetHostEntry(PC)
            localipaddress = ipHE.AddressList(0).ToString()

            If localipaddress <> IPAddress.Parse("127.0.0.1").ToString() Then
                IsConnected = True
            Else
                IsConnected = False
            End If

        Catch ex As Exception
            Trace.WriteLine("SchedLibClient.IsConnected " + m_MailboxName + ": " + ex.Message)
            IsConnected = False
        End Try
    End Function

    ''' <summary>
    ''' Checks a weekly time plan for ScanTime and returns whether one of its windows is open; in
    ''' TimeHowLongValid and TimeToNextValid it gives the seconds left in the open window or the
    ''' seconds to the next start.
    ''' </summary>
    Public Shared Function TimeCheckingValid(ByVal CalcNextTimeDurations As Boolean, ByVal m_AppSettingsScheduler As AppSettingsScheduler, ByVal ScanTime As System.DateTime, ByRef TimeToNextValid As Long, ByRef TimeHowLongValid As Long) As Boolean
        Dim lDifferenceNextTimeValidStartDate As Long
        Dim lTemp As Long

        If m_AppSettingsScheduler.TimePlanActive = True And Len("NULL" & m_AppSettingsScheduler.TimePlanList) > 1 Then

            Dim lWeekDay As Integer
            Dim nrElements As Integer
            Dim TimePlanInstance As String

            Dim ScanTimeLocal As DateTime
            Dim ScanTimeLocalTime As DateTime

            Dim TimeStartNow As Integer
            Dim TimeEndNow As Integer
            Dim TimeScanNow As Integer
            Dim TimeScanNowMinusStartNow As Integer
            Dim TimeEndNowMinusScanNow As Integer

            Dim TempMinElements() As String

            Dim TimePlanTimes() As String

            Dim TimePeriodStartDate As DateTime
            Dim TimePeriodEndDate As DateTime

            Dim TimePlanReadBuffer() As String
            Dim TimePlanReadBufferEnd() As String
            Dim TimePlanAdd As Integer
            Dim TimePlanSecs As Integer
            Dim TimePlanSecsEnd As Integer

            Dim TimeStartMon As Short
            Dim TimeStartTue As Short
            Dim TimeStartFri As Short
            Dim TimeStartWed As Short
            Dim TimeStartThu As Short
            Dim TimeStartSat As Short
            Dim TimeStartSun As Short

            Dim TimeStartDateMon As DateTime
            Dim TimeStartDateTue As DateTime
            Dim TimeStartDateWed As DateTime
            Dim TimeStartDateThu As DateTime
            Dim TimeStartDateFri As DateTime
            Dim TimeStartDateSat As DateTime
            Dim TimeStartDateSun As DateTime

            Dim resultTimePlanValid As Boolean

            Dim TimePlanSplit As String

            TimePlanSplit = m_AppSettingsScheduler.TimePlanList
            ' Entries are split by ITEMSEP and their fields by ITEM2SEP, and only an entry with
            ' exactly ten fields, UBound 9, is parsed.
            TimePlanTimes = Split(TimePlanSplit, ITEMSEP)

            ScanTimeLocal = ScanTime
            ScanTimeLocalTime = ScanTimeLocal
            ' Scanning one second after ScanTime; the correction further down adds that second
            ' back.
            ScanTimeLocal = DateAdd(DateInterval.Second, 1, ScanTimeLocal)

            ' -1 marks "no start found yet", so the first candidate is always taken.
            lDifferenceNextTimeValidStartDate = -1 'any value still bigger than the next time valid
            lTemp = -1

            For Each TimePlanInstance In TimePlanTimes

                If Len("NULL" & TimePlanInstance) > 1 Then

                    TempMinElements = Split(TimePlanInstance, ITEM2SEP)
                    nrElements = UBound(TempMinElements)
                    If nrElements = 9 Then

                        TimePeriodStartDate = #1/1/2010#
                        TimePlanReadBuffer = Split(TempMinElements(0) + ITEMSTIMESEP, ITEMSTIMESEP)
                        TimePlanAdd = UBound(TimePlanReadBuffer)
                        If TimePlanAdd = 3 Then
                            ' Requires exactly three parts: a separator is appended first, so
                            ' three parts split into four pieces and UBound is 3; any other count
                            ' shows a message box and returns False, leaving both ByRef results as
                            ' they were.
                            TimePlanSecs = CInt(TimePlanReadBuffer(0)) * 60 * 60 + CInt(TimePlanReadBuffer(1)) * 60 + CInt(TimePlanReadBuffer(2))
                            TimePeriodStartDate = DateAdd(DateInterval.Second, TimePlanSecs, TimePeriodStartDate)
                        Else
                            MsgBox("Time Start , bad time format (need to be hh:mm:ss)")
                            Return False
                        End If

                        TimePeriodEndDate = #1/1/2010#
                        TimePlanReadBufferEnd = Split(TempMinElements(1) + ITEMSTIMESEP, ITEMSTIMESEP)
                        TimePlanAdd = UBound(TimePlanReadBufferEnd)
                        If TimePlanAdd = 3 Then
                            TimePlanSecsEnd = CInt(TimePlanReadBufferEnd(0)) * 60 * 60 + CInt(TimePlanReadBufferEnd(1)) * 60 + CInt(TimePlanReadBufferEnd(2))
                            TimePeriodEndDate = DateAdd(DateInterval.Second, TimePlanSecsEnd, TimePeriodEndDate)
                        Else
                            MsgBox("Time End, bad time format (need to be hh:mm:ss)")
                            Return False
                        End If

                        ' Fields 2 to 8 set the day values 1 to 7 in that order. Each value is
                        ' compared with Weekday(..., Monday), so field 2 pairs with Monday and
                        ' field 8 with Sunday.
                        If TempMinElements(2) = VALUETRUE Then
                            TimeStartMon = 1
                        Else
                            TimeStartMon = 0
                        End If
                        If TempMinElements(3) = VALUETRUE Then
                            TimeStartTue = 2
                        Else
                            TimeStartTue = 0
                        End If
                        If TempMinElements(4) = VALUETRUE Then
                            TimeStartWed = 3
                        Else
                            TimeStartWed = 0
                        End If
                        If TempMinElements(5) = VALUETRUE Then
                            TimeStartThu = 4
                        Else
                            TimeStartThu = 0
                        End If
                        If TempMinElements(6) = VALUETRUE Then
                            TimeStartFri = 5
                        Else
                            TimeStartFri = 0
                        End If
                        If TempMinElements(7) = VALUETRUE Then
                            TimeStartSat = 6
                        Else
                            TimeStartSat = 0
                        End If
                        If TempMinElements(8) = VALUETRUE Then
                            TimeStartSun = 7
                        Else
                            TimeStartSun = 0
                        End If
                    End If

                    ' Times are reduced to seconds since midnight, so 08:30:15 gives 15 + 30 * 60
                    ' + 8 * 3600 = 30615 and the date parts of the three values do not matter.
                    TimeStartNow = DatePart(DateInterval.Second, TimePeriodStartDate) + DatePart(DateInterval.Minute, TimePeriodStartDate) * 60 + DatePart(DateInterval.Hour, TimePeriodStartDate) * 60 * 60
                    TimeEndNow = DatePart(DateInterval.Second, TimePeriodEndDate) + DatePart(DateInterval.Minute, TimePeriodEndDate) * 60 + DatePart(DateInterval.Hour, TimePeriodEndDate) * 60 * 60
                    TimeScanNow = DatePart(DateInterval.Second, ScanTimeLocal) + DatePart(DateInterval.Minute, ScanTimeLocal) * 60 + DatePart(DateInterval.Hour, ScanTimeLocal) * 60 * 60

                    ' Both must be 0 or more, so a scan exactly on the start or the end second
                    ' still counts as inside.
                    TimeScanNowMinusStartNow = TimeScanNow - TimeStartNow
                    TimeEndNowMinusScanNow = TimeEndNow - TimeScanNow

                    ' lWeekDay runs from 1 for Monday to 7 for Sunday, matching the numbers stored
                    ' for the day fields; 0 marks a day that is off and never matches.
                    lWeekDay = Weekday(ScanTimeLocal, FirstDayOfWeek.Monday)
                    ' Window 08:00:00 to 17:00:00 on Monday with a scan on Monday at 16:59:59: the
                    ' scan second is 61200, both differences are 0 or more, so the window is open;
                    ' a window whose end is before its start never matches.
                    If ((TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartMon) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartTue) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartWed) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartThu) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartFri) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartSat) _
                        Or (TimeEndNowMinusScanNow > -1 And TimeScanNowMinusStartNow > -1 And lWeekDay = TimeStartSun)) Then
                        resultTimePlanValid = True
                    Else
                        resultTimePlanValid = False
                    End If

                    If CalcNextTimeDurations = True Then

                        'start time on the Monday of the current week
                        Dim lWeekStart As DateTime = DateSerial(Year(ScanTimeLocal), Month(ScanTimeLocal), Microsoft.VisualBasic.Day(ScanTimeLocal) - (Weekday(ScanTimeLocal, FirstDayOfWeek.Monday) - 1))
                        Dim lStartTime As New TimeSpan(Hour(TimePeriodStartDate), Minute(TimePeriodStartDate), Second(TimePeriodStartDate))
                        TimeStartDateMon = lWeekStart + lStartTime

                        TimeStartDateTue = DateAdd(DateInterval.Day, 1, TimeStartDateMon)
                        TimeStartDateWed = DateAdd(DateInterval.Day, 2, TimeStartDateMon)
                        TimeStartDateThu = DateAdd(DateInterval.Day, 3, TimeStartDateMon)
                        TimeStartDateFri = DateAdd(DateInterval.Day, 4, TimeStartDateMon)
                        TimeStartDateSat = DateAdd(DateInterval.Day, 5, TimeStartDateMon)
                        TimeStartDateSun = DateAdd(DateInterval.Day, 6, TimeStartDateMon)

                        If TimeStartMon > 0 Then
                            ' A start that has already passed this week moves to the next week, so
                            ' lTemp is never negative; a scan on Wednesday at 10:00 with a Monday
                            ' start at 08:00 gives about 424800 seconds.
                            If TimeStartDateMon < ScanTimeLocal Then
                                TimeStartDateMon = DateAdd(DateInterval.Day, 7, TimeStartDateMon)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateMon)
                            ' The first candidate is taken whatever its size, and later ones only
                            ' when smaller, so the smallest wait over all enabled days of all
                            ' entries read so far is kept.
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            ' Set only for today's day and only while the window is open, to the
                            ' seconds left until its end.
                            If resultTimePlanValid = True And lWeekDay = TimeStartMon Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartTue > 0 Then
                            If TimeStartDateTue < ScanTimeLocal Then
                                TimeStartDateTue = DateAdd(DateInterval.Day, 7, TimeStartDateTue)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateTue)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartTue Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartWed > 0 Then
                            If TimeStartDateWed < ScanTimeLocal Then
                                TimeStartDateWed = DateAdd(DateInterval.Day, 7, TimeStartDateWed)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateWed)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartWed Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartThu > 0 Then
                            If TimeStartDateThu < ScanTimeLocal Then
                                TimeStartDateThu = DateAdd(DateInterval.Day, 7, TimeStartDateThu)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateThu)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartThu Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartFri > 0 Then
                            If TimeStartDateFri < ScanTimeLocal Then
                                TimeStartDateFri = DateAdd(DateInterval.Day, 7, TimeStartDateFri)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateFri)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartFri Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartSat > 0 Then
                            If TimeStartDateSat < ScanTimeLocal Then
                                TimeStartDateSat = DateAdd(DateInterval.Day, 7, TimeStartDateSat)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateSat)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartSat Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                        If TimeStartSun > 0 Then
                            If TimeStartDateSun < ScanTimeLocal Then
                                TimeStartDateSun = DateAdd(DateInterval.Day, 7, TimeStartDateSun)
                            End If
                            lTemp = DateDiff(DateInterval.Second, ScanTimeLocal, TimeStartDateSun)
                            If (lTemp > -1 And lTemp < lDifferenceNextTimeValidStartDate) Or lDifferenceNextTimeValidStartDate = -1 Then
                                lDifferenceNextTimeValidStartDate = lTemp
                            End If
                            If resultTimePlanValid = True And lWeekDay = TimeStartSun Then
                                TimeHowLongValid = TimeEndNowMinusScanNow
                            End If
                        End If
                    End If
                End If
                ' The first entry with an open window ends the scan; lSecondsToAdd is 1 when
                ' ScanTime is Now, giving back the extra second, and TimeToNextValid is left as
                ' the caller passed it.
                If resultTimePlanValid = True Then
                    Dim lSecondsToAdd As Long = DateDiff(DateInterval.Second, Now(), ScanTimeLocal)
                    TimeHowLongValid = TimeHowLongValid + lSecondsToAdd
                    Return resultTimePlanValid
                End If
            Next
            ' No open window: the smallest wait to a start gets the same correction, and
            ' TimeHowLongValid gets it added to the value the caller passed in.
            Dim lSecondsToAddTimeToNextValid As Long = DateDiff(DateInterval.Second, Now(), ScanTimeLocal)
            TimeHowLongValid = TimeHowLongValid + lSecondsToAddTimeToNextValid
            TimeToNextValid = lDifferenceNextTimeValidStartDate + lSecondsToAddTimeToNextValid
            Return resultTimePlanValid
        Else
            ' With TimePlanActive False the time is always valid, with -1 in both results, which
            ' Connect turns into 10 or 100 days.
            TimeToNextValid = -1
            TimeHowLongValid = -1
            Return True
        End If
    End Function

    ''' <summary>
    ''' ExecutePlanDoItInProcess is True only for the duration of the sound call, and the result is
    ''' always True once the sound call returns.
    ''' </summary>
    Public Shared Function ExecutePlanDoIt(ByVal m_AppSettingsScheduler As AppSettingsScheduler, ByVal TimeSec As Long) As Boolean
        ExecutePlanDoItInProcess = True

        NativeFuncs.PlaySound(Path.Combine(NativeFuncs.GetApplicationDirectory(), "corresponding.wav"))

        ExecutePlanDoItInProcess = False
        Return True
    End Function
End Class
