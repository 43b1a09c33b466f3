' Wraps Windows CE core APIs for events, user notifications and power management, and builds
' blocking waits on top of them. Each Notify routine normalizes a wait time and creates a named
' event. It registers a notification under "POSTMSG_" plus that name, either for a system event or
' for an absolute local time, then blocks until the event is set or the wait expires, and undoes
' or closes what it made. The power routines can hand the wait to a background thread and start a
' companion thread that powers the device off or suspends it unless it is idle-by-user,
' unattended, in a call or on AC power. Module fields carry the handles, flags and threads shared
' between a caller and those threads, so a new session joins the previous threads before replacing
' them.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports Microsoft.WindowsMobile.Status
Imports System.Collections.Generic


Public Module Win32

    ' Time plan entries: entries joined by ITEMSEP, fields by ITEM2SEP, "hh:mm:ss" parts by
    ' ITEMSTIMESEP; a day that is switched on holds VALUETRUE.
    Public Const ITEMSEP As String = vbNewLine
    Public Const ITEM2SEP As String = ";"
    Public Const ITEMSTIMESEP As String = ":"
    Public Const VALUETRUE As String = "1"

    ''' <summary>
    ''' TraceSoundActive gates the sounds played by the power routines and threads, and
    ''' TraceSoundNetActive gates the one at the end of NotifyEventNetDisconnect_Multi.
    ''' </summary>
    Public TraceActive As Boolean
    Public TraceSoundActive As Boolean
    Public TraceSoundNetActive As Boolean
    Public TraceSoundImapTrafficActive As Boolean
    Public LoadKeyFile As Boolean
    Public WMDeviceID As Long
    ''' <summary>
    ''' Event handles for the single-event network waits; each call overwrites its handle and closes
    ''' it before returning, so the value only refers to a live event while a wait is in progress.
    ''' </summary>
    Public m_nativeWaitHandle_NET_DISCONNECT_Single As IntPtr
    Public m_nativeWaitHandle_NET_CONNECT As IntPtr
    Public m_nativeWaitHandle_IMAPIDLE4NETWORK As IntPtr

    Public SetupName As String = ""
    Public ServiceName As String = ""
    Public NullName As String = ""
    Public AdminEmail As String = ""
    ''' <summary>
    ''' These are built once from the names above when the module is initialized; assigning
    ''' SetupName, ServiceName or NullName later does not change them.
    ''' </summary>
    Public SetupPrg As String = SetupName & ""
    Public ServicePrg As String = ServiceName & ""
    Public ServicePrgLnk As String = ServiceName & ""
    Public NullPrg As String = NullName & ""
    Public PrgVersion As String = ""
    Public JalmeniaKeyMailboxLogin As String = ""
    Public StartOption_Delay As Object = ""
    Public StartOption_StartUp As Object = ""
    Public StartOption_Execute As Object = ""
    Public SchedulerDisableTxt As String = ""
    Public MailboxIdleDisableTxt As String = ""

    ''' <summary>
    ''' Settings copied in by the latest Notify call and read later by background threads:
    ''' PowerDownGlobal and PowerDownSleepGlobal become the on/off argument of PowerPolicyNotify,
    ''' and PowerSavingModeGlobal picks power-off or suspend.
    ''' </summary>
    Private PowerDownGlobal As Boolean
    Private PowerSavingModeGlobal As Boolean
    Private PowerDownSleepGlobal As Boolean
    ''' <summary>
    ''' Threads of the current heartbeat or sleep session; each new session joins the old thread
    ''' before replacing the reference, and on the first call the Nothing reference makes Join
    ''' throw, which the callers ignore.
    ''' </summary>
    Private PowerHeartbeatThread As Thread = Nothing
    Private PowerTimeCheckThread As Thread = Nothing
    ''' <summary>
    ''' Serializes NotifyPowerHeartbeatWaiting calls that start threads, so the join-and-replace of
    ''' PowerHeartbeatThread and PowerTimeCheckThread is never interleaved between two callers.
    ''' </summary>
    Private ReadOnly PowerHeartbeatLock As New Object
    Private nativeWaitHandleReadSocketGlobal As IntPtr = IntPtr.Zero
    Private PowerSleepWakeupThread As Thread = Nothing
    Private PowerSleepTimeCheckThread As Thread = Nothing
    ''' <summary>
    ''' Event the sleep/wake thread waits on; it is taken over from the caller of
    ''' NotifyPowerSleepandWakeup and closed by whichever code waited on it.
    ''' </summary>
    Private nativeWaitHandleSleepWakeupGlobal As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Events created by the DoIt and DoItAlt routines for their scheduled wake time; each is
    ''' closed as soon as its wait ends.
    ''' </summary>
    Private nativeWaitHandleDoItGlobal As IntPtr = IntPtr.Zero
    Private nativeWaitHandleDoItAltGlobal As IntPtr = IntPtr.Zero

    Public ReadOnly VK_OFF As Byte = &HDF
    Public ReadOnly KEYEVENTF_KEYUP As Byte = &H2
#Region "Coredll.dll"


    <DllImport("CoreDLL.dll")> _
    Public Function FileTimeToSystemTime(ByRef lpFileTime As System.Int64, ByVal lpSystemTime As _
     SystemTime) As Integer
    End Function
    <DllImport("CoreDLL.dll")> _
    Public Function FileTimeToLocalFileTime(ByRef lpFileTime As System.Int64, ByRef lpLocalFileTime As _
     Long) As Integer
    End Function

    <DllImport("CoreDLL.dll", SetLastError:=False)> _
    Private Function EventModify(ByVal p0 As System.IntPtr, ByVal p1 As Integer) As Integer
    End Function
    ''' <summary>
    ''' Windows CE exposes set, reset and pulse through the single EventModify export, so these
    ''' three wrappers just pass the matching action code.
    ''' </summary>
    Public Function SetEvent(ByVal handle As IntPtr) As Integer
        Return EventModify(handle, 3) 'EVENT_SET
    End Function

    Public Function ResetEvent(ByVal handle As IntPtr) As Integer
        Return EventModify(handle, 2) 'EVENT_RESET
    End Function

    Public Function PulseEvent(ByVal handle As IntPtr) As Integer
        Return EventModify(handle, 1) 'EVENT_PULSE
    End Function

    ''' <summary>
    ''' Clears every registered user notification whose launch target contains the given text,
    ''' compared case-insensitively, so "foo" matches both "\Windows\foo.exe" and "foobar.exe".
    ''' Handles are listed with a 100-slot array first; an entry that cannot be read is traced and
    ''' skipped, and the function returns True in every case.
    ''' </summary>
    Public Function RemoveAllApplicationNotification(ByVal application As String) As Boolean
        Dim hNotification As IntPtr
        Dim Notifications() As IntPtr = New IntPtr(99) {}
        Dim lpcHandles As Integer
        Dim index As Integer
        'Get list of notifications with application name
        CeGetUserNotificationHandles(Notifications, Notifications.Length, lpcHandles)
        ' The first call reports the real count in lpcHandles; when more than 100 notifications
        ' exist the array is resized to exactly that count and the list fetched again, so 130
        ' handles lead to a second call with 130 slots.
        If lpcHandles > Notifications.Length Then
            ReDim Notifications(lpcHandles - 1)
            CeGetUserNotificationHandles(Notifications, Notifications.Length, lpcHandles)
        End If
        'Clear all instance of appname event notifications
        hNotification = IntPtr.Zero
        index = 0
        Dim pBuffer As IntPtr

        ' Walks only the handles actually returned; lpcHandles can be below the array length,
        ' leaving the trailing slots unused.
        While index < lpcHandles
            Try
                Dim pcbBuffer As Integer
                'Get the handle for the current notificaiton
                pBuffer = IntPtr.Zero
                hNotification = Notifications(index)
                'Get the size of the structure (first call to get the size)
                CeGetUserNotification(hNotification, Nothing, pcbBuffer, pBuffer)
                'Create the appropriately sized buffer in unmanaged memory
                pBuffer = Marshal.AllocHGlobal(pcbBuffer)
                'Get the notification data
                CeGetUserNotification(hNotification, pcbBuffer, pcbBuffer, pBuffer)
                ' The buffer starts with the info header, whose lpTrigger leads to the trigger and
                ' its lpszApplication to the launch path; the path is copied into a managed string
                ' before the buffer is freed.
                Dim notification_info As CE_NOTIFICATION_INFO_HEADER
                notification_info = New CE_NOTIFICATION_INFO_HEADER()
                Dim notification_trigger As CE_NOTIFICATION_TRIGGER
                notification_trigger = New CE_NOTIFICATION_TRIGGER()
                notification_info = Marshal.PtrToStructure(pBuffer, GetType(CE_NOTIFICATION_INFO_HEADER))
                notification_trigger = Marshal.PtrToStructure(notification_info.lpTrigger, GetType(CE_NOTIFICATION_TRIGGER))
                Dim app As String
                app = Marshal.PtrToStringUni(notification_trigger.lpszApplication)
                Marshal.FreeHGlobal(pBuffer)
                ' Reset right after freeing so the Catch block below does not free the same memory
                ' a second time if a later step throws.
                pBuffer = IntPtr.Zero
                ' A notification whose trigger has no application string is left in place.
                If app <> Nothing Then
                    If app.ToLower.Contains(application.ToLower) = True Then
                        Try
                            CeClearUserNotification(hNotification)
                            Trace.WriteLine("Notification to Launch " & app & " application has been removed.")
                        Catch ex As Exception
                            Trace.WriteLine("Error while clearing notification to run " _
                            & app & " application. Error: " & ex.Message)
                        End Try
                    End If
                End If
                index += 1
            Catch ex As Exception
                Trace.WriteLine("Error retrieving to run " _
                & " application. Error: " & ex.Message)
                ' The buffer is freed and the failing handle skipped, so the loop goes on.
                If pBuffer <> IntPtr.Zero Then Marshal.FreeHGlobal(pBuffer)
                index += 1
            End Try
        End While
        Return True
    End Function

    <DllImport("CoreDLL.dll")> _
    Public Function CeGetUserNotificationHandles(ByVal rghNotifications() As IntPtr, ByVal cHandles As Integer, ByRef pcHandlesNeeded As Integer) As Boolean
    End Function

    <DllImport("CoreDLL.dll")> _
    Public Function CeGetUserNotification(ByVal hNotification As IntPtr, ByVal cBufferSize As Integer, ByRef pcBytesNeeded As Integer, ByVal buffer As IntPtr) As Boolean
    End Function
    'HANDLE CeSetUserNotificationEx(HANDLE hNotification, const CENOTIFYREQUEST * pent, CENOTIFYEVENTUSER * puntEventUser);
    <DllImport("CoreDLL.dll")> _
    Public Function CeSetUserNotificationEx(ByVal notification As IntPtr, ByVal ntEvent As NE, ByVal ntEventUser As NE) As IntPtr
    End Function

    ''' <summary>
    ''' Event codes given to CeRunAppAtEvent; the network waits below register for CONNECT,
    ''' DISCONNECT, INTERNET_PROXY_CHANGE, RNDIS_FN_DETECTED and RS232_DETECTED, and NONE is passed
    ''' afterwards to drop each registration.
    ''' </summary>
    Public Enum NE
        NOTIFICATION_EVENT_NONE = 0
        NOTIFICATION_EVENT_TIME_CHANGE = 1
        NOTIFICATION_EVENT_SYNC_END = 2
        NOTIFICATION_EVENT_ON_AC_POWER = 3
        NOTIFICATION_EVENT_OFF_AC_POWER = 4
        NOTIFICATION_EVENT_NET_CONNECT = 5
        NOTIFICATION_EVENT_NET_DISCONNECT = 6
        NOTIFICATION_EVENT_DEVICE_CHANGE = 7
        NOTIFICATION_EVENT_INTERNET_PROXY_CHANGE = 8
        NOTIFICATION_EVENT_IR_DISCOVERED = 9
        NOTIFICATION_EVENT_RS232_DETECTED = 10
        NOTIFICATION_EVENT_RESTORE_END = 11
        NOTIFICATION_EVENT_WAKEUP = 12
        NOTIFICATION_EVENT_TZ_CHANGE = 13
        NOTIFICATION_EVENT_RNDIS_FN_DETECTED = 14
    End Enum

    Private Enum CE_NOTIFICATION_TYPE As Integer
        CNT_EVENT = 1
        CNT_TIME = 2
        CNT_PERIOD = 3
        CNT_CLASSICTIME = 4
    End Enum

    ''' <summary>
    ''' Managed view of the trigger block referenced from the buffer returned by
    ''' CeGetUserNotification; only lpszApplication is read in this module.
    ''' </summary>
    Private Structure CE_NOTIFICATION_TRIGGER
        Public dwSize As Integer
        Public dwType As CE_NOTIFICATION_TYPE
        Public dwEvent As Integer
        Public lpszApplication As IntPtr
        Public lpszArguments As IntPtr
    End Structure

    ''' <summary>
    ''' Managed view of the start of that buffer; only lpTrigger is read, to reach the trigger
    ''' block.
    ''' </summary>
    Private Structure CE_NOTIFICATION_INFO_HEADER
        Public hNotification As IntPtr
        Public dwStatus As Integer
        Public lpTrigger As IntPtr
        Public lpUserNotification As IntPtr
    End Structure

    ''' <summary>
    ''' Registers a named application to run at a local SystemTime; the Notify routines use it to
    ''' schedule their wake-up under the POSTMSG_ name.
    ''' </summary>
    <DllImport("CoreDLL.dll")> _
    Public Function CeRunAppAtTime(ByVal application As String, ByVal startTime As SystemTime) As Integer
    End Function

    <DllImport("CoreDLL.dll")> _
    Public Function CeRunAppAtEvent(ByVal application As String, ByVal ntEvent As NE) As Integer
    End Function

    ''' <summary>
    ''' Every call here passes manual reset and initial state as 0, so each event is auto-reset and
    ''' starts unsignaled; the name lets another process open the same event.
    ''' </summary>
    <DllImport("CoreDLL.dll")> _
    Public Function CreateEvent(ByVal alwaysZero As Integer, ByVal manualReset As Integer, ByVal initialState As Integer, ByVal eventName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Timeout is in milliseconds, with -1 meaning wait forever; every caller in this module
    ''' ignores the result.
    ''' </summary>
    <DllImport("CoreDLL.dll")> _
    Public Function WaitForSingleObject(ByVal handle As IntPtr, ByVal waitTimeInMilliseconds As Integer) As Integer
    End Function

    <DllImport("CoreDLL.dll", SetLastError:=True)> _
    Public Function WaitForMultipleObjects(ByVal nCount As Integer, ByVal lphandles() As IntPtr, ByVal bWaitAll As Boolean, ByVal dwMilliseconds As Integer) As Integer
    End Function

    ''' <summary>
    ''' With PPN_UNATTENDEDMODE a nonzero value requests unattended mode and zero releases it;
    ''' callers pass 1 or CInt of a Boolean, which is -1 for True and 0 for False.
    ''' </summary>
    <DllImport("CoreDLL")> _
    Public Function PowerPolicyNotify(ByVal dwMessage As PPNMessage, ByVal OnOff As Integer) As Integer
    End Function

    <DllImport("CoreDLL")> _
    Public Function SystemIdleTimerReset() As Object
    End Function

    ''' <summary>
    ''' One slot per event watched by NotifyEventNetDisconnect_Multi, in the order proxy, connect,
    ''' disconnect, fndetect, 232detect.
    ''' </summary>
    Public m_nativeWaitHandle_NET_DISCONNECT_Multi() As IntPtr = New IntPtr(4) {}

    ''' <summary>
    ''' Blocks until a network disconnect fires or the wait expires. WaitTime is in seconds: below 1
    ''' waits forever, 1 to 10 is raised to 11 seconds, and larger values are converted, so 5 gives
    ''' 11000 ms and 30 gives 30000 ms. The event is created under EventName and the disconnect
    ''' registration under "POSTMSG_" plus that name, and both are undone whichever way the wait
    ''' ends.
    ''' </summary>
    Public Function NotifyEventNetDisconnect_Single(ByVal EventName As String, ByVal WaitTime As Long) As Boolean

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11000
            Else
                WaitTime = (WaitTime * 1000)
            End If
        End If

        m_nativeWaitHandle_NET_DISCONNECT_Single = IntPtr.Zero
        m_nativeWaitHandle_NET_DISCONNECT_Single = CreateEvent(0, 0, 0, EventName)
        CeRunAppAtEvent("POSTMSG_" + EventName, NE.NOTIFICATION_EVENT_NET_DISCONNECT)
        WaitForSingleObject(m_nativeWaitHandle_NET_DISCONNECT_Single, WaitTime)
        ' NOTIFICATION_EVENT_NONE removes the registration made above.
        CeRunAppAtEvent("POSTMSG_" + EventName, NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Single)
    End Function

    ''' <summary>
    ''' Same wait-time rule as NotifyEventNetDisconnect_Single, but watches five system events at
    ''' once, each with its own event named EventName plus a suffix and its own POSTMSG_
    ''' registration, and returns when any one fires or the time runs out.
    ''' </summary>
    Public Function NotifyEventNetDisconnect_Multi(ByVal EventName As String, ByVal WaitTime As Long) As Boolean

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11000
            Else
                WaitTime = (WaitTime * 1000)
            End If
        End If

        m_nativeWaitHandle_NET_DISCONNECT_Multi(0) = CreateEvent(0, 0, 0, EventName & ".proxy")
        CeRunAppAtEvent("POSTMSG_" & EventName & ".proxy", NE.NOTIFICATION_EVENT_INTERNET_PROXY_CHANGE)
        m_nativeWaitHandle_NET_DISCONNECT_Multi(1) = CreateEvent(0, 0, 0, EventName & ".connect")
        CeRunAppAtEvent("POSTMSG_" & EventName & ".connect", NE.NOTIFICATION_EVENT_NET_CONNECT)
        m_nativeWaitHandle_NET_DISCONNECT_Multi(2) = CreateEvent(0, 0, 0, EventName & ".disconnect")
        CeRunAppAtEvent("POSTMSG_" & EventName & ".disconnect", NE.NOTIFICATION_EVENT_NET_DISCONNECT)
        m_nativeWaitHandle_NET_DISCONNECT_Multi(3) = CreateEvent(0, 0, 0, EventName & ".fndetect")
        CeRunAppAtEvent("POSTMSG_" & EventName & ".fndetect", NE.NOTIFICATION_EVENT_RNDIS_FN_DETECTED)
        m_nativeWaitHandle_NET_DISCONNECT_Multi(4) = CreateEvent(0, 0, 0, EventName & ".232detect")
        CeRunAppAtEvent("POSTMSG_" & EventName & ".232detect", NE.NOTIFICATION_EVENT_RS232_DETECTED)

        ' bWaitAll False lets the first signaled event end the wait; the index it returns is not
        ' kept, so the caller cannot tell which event fired or whether the wait timed out.
        WaitForMultipleObjects(5, m_nativeWaitHandle_NET_DISCONNECT_Multi, False, WaitTime)

        ' Each registration is dropped and then its event closed, in the same order they were
        ' made.
        CeRunAppAtEvent("POSTMSG_" & EventName & ".proxy", NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Multi(0))

        CeRunAppAtEvent("POSTMSG_" & EventName & ".connect", NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Multi(1))

        CeRunAppAtEvent("POSTMSG_" & EventName & ".disconnect", NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Multi(2))

        CeRunAppAtEvent("POSTMSG_" & EventName & ".fndetect", NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Multi(3))

        CeRunAppAtEvent("POSTMSG_" & EventName & ".232detect", NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_DISCONNECT_Multi(4))

        ' The sound file is looked up in the application directory; a failure to play is only
        ' traced and does not change the outcome of the wait.
        If TraceSoundNetActive = True Then 'Modify Return Trace and/or Beep Switch
            Dim soundPath As String
            Dim basedir As String = NativeFuncs.GetApplicationDirectory
            soundPath = System.IO.Path.Combine(basedir, "Saved Sounds_Death.wav")
            Try
                NativeFuncs.PlaySound(soundPath)
            Catch ex As Exception
                Trace.WriteLine("NotifyEventNetDisconnect: error playing sound: " + ex.Message)
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same as NotifyEventNetDisconnect_Single but registers for NOTIFICATION_EVENT_NET_CONNECT,
    ''' with the same seconds-to-milliseconds rule and the same cleanup after the wait.
    ''' </summary>
    Public Function NotifyEventNetConnect(ByVal EventName As String, ByVal WaitTime As Long) As Boolean

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11000
            Else
                WaitTime = (WaitTime * 1000)
            End If
        End If

        m_nativeWaitHandle_NET_CONNECT = IntPtr.Zero
        m_nativeWaitHandle_NET_CONNECT = CreateEvent(0, 0, 0, EventName)
        CeRunAppAtEvent("POSTMSG_" & EventName, NE.NOTIFICATION_EVENT_NET_CONNECT)
        WaitForSingleObject(m_nativeWaitHandle_NET_CONNECT, WaitTime)
        CeRunAppAtEvent("POSTMSG_" & EventName, NE.NOTIFICATION_EVENT_NONE)
        CloseHandle(m_nativeWaitHandle_NET_CONNECT)

    End Function

    ''' <summary>
    ''' Schedules a time notification WaitTime seconds ahead, then blocks without timeout on the
    ''' shared event in SchedLibClient. Unlike the network waits, WaitTime stays in seconds here and
    ''' only fixes the scheduled time, with values 1 to 10 raised to 11.
    ''' </summary>
    Public Function NotifyWaiting_IMAPIDLE4NETWORK(ByVal EventName As String, ByVal WaitTime As Long) As Boolean

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11
            End If
        End If

        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim notificationThread As Thread = Nothing
        Dim execute_notification_Thread As Boolean = False
        ' Target time is now plus WaitTime seconds; ToFileTime turns it into a UTC file time,
        ' FileTimeToLocalFileTime brings it back to local, and FileTimeToSystemTime splits it into
        ' the fields CeRunAppAtTime takes, so 10:00:00 with WaitTime 30 schedules 10:00:30 local
        ' time.
        Dim execute_notification_Time As DateTime = DateTime.Now()
        Dim execute_notification_Timeout As New TimeSpan(0, 0, WaitTime)
        'must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        ' The event is created only on the first call and reused afterwards; it is not closed
        ' here, so later calls wait on the same handle.
        If CType(SchedLibClient.nativeWaitHandleIMAPIDLEGLobal, IntPtr) = IntPtr.Zero Then
            SchedLibClient.nativeWaitHandleIMAPIDLEGLobal = CreateEvent(0, 0, 0, EventName)
        End If
        CeRunAppAtTime(notificationAppName, t)

        ' No timeout: the call returns only once the shared event is set.
        WaitForSingleObject(SchedLibClient.nativeWaitHandleIMAPIDLEGLobal, -1)

    End Function
    ''' <summary>
    ''' Same scheduling and infinite wait as NotifyWaiting_IMAPIDLE4NETWORK, but with a new event
    ''' for each call, which is cleared and closed once the wait ends.
    ''' </summary>
    Public Function NotifyWaiting(ByVal EventName As String, ByVal WaitTime As Long) As Boolean

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11
            End If
        End If

        Dim nativeWaitHandle As New IntPtr
        nativeWaitHandle = IntPtr.Zero
        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim notificationThread As Thread = Nothing
        Dim execute_notification_Thread As Boolean = False
        Dim execute_notification_Time As DateTime = DateTime.Now()
        Dim execute_notification_Timeout As New TimeSpan(0, 0, WaitTime)
        '20061016 must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        nativeWaitHandle = CreateEvent(0, 0, 0, EventName)
        CeRunAppAtTime(notificationAppName, t)

        WaitForSingleObject(nativeWaitHandle, -1)

        CeClearUserNotification(nativeWaitHandle)
        CloseHandle(nativeWaitHandle)

    End Function

    ''' <summary>
    ''' Starts or runs one heartbeat session. With CreateThread it replaces the background waiter
    ''' and the power-check thread, schedules the time notification and returns at once; without it,
    ''' the caller does the waiter's work inline, blocking until the heartbeat event in
    ''' SchedLibClient is set. In both cases the end of the wait applies Switcher to unattended mode
    ''' and sets SchedLibClient.ReadThreadGlobalStop.
    ''' </summary>
    Public Function NotifyPowerHeartbeatWaiting(ByVal EventName As String, ByVal WaitTime As Long, ByVal Switcher As Boolean, ByVal CreateThread As Boolean, ByVal nativeWaitHandleReadSocket As IntPtr, ByVal PowerSavingAlter As Boolean) As Boolean

        ''power sleep/wake button monitor monitor must be opened
        ''source service code eventObject.WaitTime be sleep and wakeup time, and eventObject.power will be used for ir sleep wakeup timing 

        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11
            End If
        End If

        ' Stored in module fields because the threads started below read them after this call
        ' returns; a later call overwrites them even for threads still running.
        PowerSavingModeGlobal = PowerSavingAlter
        PowerDownGlobal = Switcher
        nativeWaitHandleReadSocketGlobal = nativeWaitHandleReadSocket
        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim execute_notification_Thread As Boolean = False
        Dim execute_notification_Time As DateTime = DateTime.Now()
        Dim execute_notification_Timeout As New TimeSpan(0, 0, WaitTime)
        '20061016 must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        If CreateThread = True Then
            ' One session at a time swaps the shared threads; two at once crash Mono's Join.
            SyncLock PowerHeartbeatLock
                'DeviceWait thread monitors the application state
                Try
                    ' Pulsing the heartbeat event releases the previous PowerHeartbeatWaiting so
                    ' that Join can return; on the first call the thread is Nothing and the
                    ' exception is swallowed.
                    PulseEvent(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting)
                    PowerHeartbeatThread.Join()
                Catch ex As Exception
                End Try

                PowerHeartbeatThread = Nothing
                PowerHeartbeatThread = New Threading.Thread(AddressOf PowerHeartbeatWaiting)
                PowerHeartbeatThread.Start()
                Try
                    PowerTimeCheckThread.Join()
                Catch ex As Exception
                End Try

                PowerTimeCheckThread = Nothing
                PowerTimeCheckThread = New Threading.Thread(AddressOf PowerSleepWakeupTimeCheck)
                PowerTimeCheckThread.Start()
                ' The time notification is registered only after both new threads are running.
                CeRunAppAtTime(notificationAppName, t)
            End SyncLock
        Else
            Trace.WriteLine("SchedLib-Debug: NotifyPowerHeartbeatWaiting:  2 Debug: 850 After Else ")
            CeRunAppAtTime(notificationAppName, t)
            WaitForSingleObject(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting, -1)
            ' Pulsed after the wait so any other thread blocked on the same event, such as a
            ' running PowerHeartbeatWaiting, is released too.
            PulseEvent(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting)

            ' CInt(True) is -1 and CInt(False) is 0, so Switcher True requests unattended mode and
            ' False releases it.
            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, CInt(PowerDownGlobal))
            SchedLibClient.ReadThreadGlobalStop = True
            Trace.WriteLine("SchedLib-Debug: NotifyPowerHeartbeatWaiting:  2 Debug: 864 ")

        End If
    End Function
    ''' <summary>
    ''' Thread body for a heartbeat session: blocks until the heartbeat event is set, passes the
    ''' signal on with a pulse, applies PowerDownGlobal to unattended mode, sets
    ''' ReadThreadGlobalStop, then plays the optional sound.
    ''' </summary>
    Private Function PowerHeartbeatWaiting() As Boolean

        Trace.WriteLine("SchedLib-Debug: NotifyPowerHeartbeatWaiting:  2 Debug: 850 After Else ")
        WaitForSingleObject(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting, -1)
        PulseEvent(SchedLibClient.nativeWaitHandlePowerHeartbeatWaiting)
        Trace.WriteLine("SchedLib-Debug: PowerHeartbeatWaiting:  2 Debug: 11 " & PowerDownGlobal.ToString & ". Issuing PowerPolicyNotify. Then ReadThreadGlobalStop = True.")
        PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, CInt(PowerDownGlobal))
        SchedLibClient.ReadThreadGlobalStop = True
        Trace.WriteLine("SchedLib-Debug: PowerHeartbeatWaiting;  2 Debug: 13 Stopping PowerHeartbeat")
        Trace.WriteLine("PowerHeartbeatWaiting Debug 4")
        If TraceSoundActive = True Then 'Modify Return Trace and/or Beep Switch
            Dim soundPath As String
            Dim basedir As String = NativeFuncs.GetApplicationDirectory
            soundPath = System.IO.Path.Combine(basedir, "Saved Sounds_REALLY_Berimbau.wav")
            Try
                NativeFuncs.PlaySound(soundPath)
            Catch ex As Exception
                Trace.WriteLine("NotifyEventNetDisconnect: error playing sound: " + ex.Message)
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs once per heartbeat session after a one-second pause. It reads AC status, the power
    ''' state name and the active call count, keeping their empty or zero defaults if any read
    ''' throws. The device is left on when the state name is USERIDLE or UNATTENDED, a call is
    ''' active or AC power is reported; otherwise, after two more seconds, it powers off or suspends
    ''' unless SchedLibClient reports the read thread stopped or a plan execution in progress.
    ''' </summary>
    Private Function PowerSleepWakeupTimeCheck() As Boolean

        Dim ACnow As Byte, BattCurrentVar As Integer, CurrentPowerStateMsg As String, CurrentPowerStateInt As Int32, CurrentPowerState As SystemPowerStates
        Dim ActiveCallCount As Integer
        Dim FullWarning As String
        CurrentPowerStateMsg = String.Empty
        CurrentPowerStateInt = 0
        ActiveCallCount = 0
        FullWarning = SetupName & " " & " closing because allkeymail disabled."
        Thread.Sleep(1000)
        Try
            GetPowerStatus(ACnow, BattCurrentVar)
            GetCurrentPowerState(CurrentPowerStateMsg, CurrentPowerStateInt, CurrentPowerState)
            ActiveCallCount = SystemState.PhoneActiveCallCount
        Catch ex As Exception

        End Try

        Trace.WriteLine("PowerSleepWakeupTimeCheck: ActiveCallCount: " & ActiveCallCount & " CurrentPowerStateMsg:" & CurrentPowerStateMsg & " CurrentPowerState: " & CurrentPowerState.ToString & " CurrentPowerStateInt: " & CurrentPowerStateInt)
        ' Or evaluates all four tests and any one keeps the device on; for example ACnow 1 with no
        ' active call and the state name "ON" still takes this branch.
        If CurrentPowerStateMsg = "USERIDLE" Or CurrentPowerStateMsg = "UNATTENDED" Or ActiveCallCount > 0 Or ACnow > 0 Then

            Trace.WriteLine("PowerSleepWakeupTimeCheck:Current Power State is User Idle or an active call - not suspending.")
            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, 1)
        Else
            Trace.WriteLine("PowerSleepWakeupTimeCheck:Attempting suspend from modified idle state")
            ' The SchedLibClient flags are read only after this pause, so a change made during it
            ' still prevents the power-off below.
            Thread.Sleep(2000)
            If TraceSoundActive = True And SchedLibClient.ReadThreadGlobalStop = False And SchedLibClient.ExecutePlanDoItInProcess = False Then 'Modify Return Trace and/or Beep Switch
                Dim soundPath As String
                Dim basedir As String = NativeFuncs.GetApplicationDirectory
                soundPath = System.IO.Path.Combine(basedir, "Saved Sounds_Powerdown.wav")
                Try
                    NativeFuncs.PlaySound(soundPath)
                Catch ex As Exception
                    Trace.WriteLine("NotifyEventNetDisconnect: error playing sound: " + ex.Message)
                End Try
            End If

            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, 1)

            ' Tested again right before acting; the sound test above reads the same flags but does
            ' not decide the power-off.
            If (SchedLibClient.ReadThreadGlobalStop = False) And (SchedLibClient.ExecutePlanDoItInProcess = False) Then
                Trace.WriteLine("PowerSleepWakeupTimeCheck: (ReadThreadGlobalStop = False) And (ExecutePlanDoItInProcess = False)")
                If PowerSavingModeGlobal = False Then
                    ' PowerSavingAlter False powers off through GWES; True forces a Suspend.
                    GwesPowerOffSystem()
                Else
                    SetSystemPowerState(Nothing, SystemPowerStates.Suspend, PowerRequirement.POWER_FORCE)
                End If
            Else


                Trace.WriteLine("PowerSleepWakeupTimeCheck: (ReadThreadGlobalStop = " & SchedLibClient.ReadThreadGlobalStop.ToString & _
                              ") And (ExecutePlanDoItInProcess = " & SchedLibClient.ExecutePlanDoItInProcess.ToString & ") - not suspending.")
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' The handle passed in becomes the wait event and is closed after it fires, here or in
    ''' PowerSleepWakeupWaiting, so the caller must not close it again.
    ''' </summary>
    Public Function NotifyPowerSleepandWakeup(ByVal EventName As String, ByVal WaitTime As Long, ByVal Switcher As Boolean, ByVal CreateThread As Boolean, ByVal nativeWaitHandleReadSocket As IntPtr, ByVal PowerSavingAlter As Boolean) As Boolean

        ''power sleep/wake button monitor monitor must be opened
        ''source service code eventObject.WaitTime be sleep and wakeup time, and eventObject.power will be used for ir sleep wakeup timing
        PowerSavingModeGlobal = PowerSavingAlter
        If WaitTime < 1 Then
            WaitTime = -1
        Else
            If WaitTime < 11 Then
                WaitTime = 11
            End If
        End If
        ' Switcher becomes the unattended-mode argument applied once the wake event fires, here or
        ' in PowerSleepWakeupWaiting.
        If Switcher = True Then
            PowerDownSleepGlobal = True
        Else
            PowerDownSleepGlobal = False
        End If
        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim execute_notification_Thread As Boolean = False
        Dim execute_notification_Time As DateTime = DateTime.Now()
        Dim execute_notification_Timeout As New TimeSpan(0, 0, WaitTime)
        ''20061016 must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        ' The previous PowerSleepWakeupWaiting and PowerSleepWakeupTimeCheckNoGuard threads are
        ' joined before new ones start, so at most one of each runs at a time when calls come one
        ' after another; unlike the heartbeat session, no lock surrounds this swap.
        If CreateThread = True Then
            'DeviceWait thread monitors the application state
            Try
                ' Releases a previous PowerSleepWakeupWaiting still waiting so Join returns;
                ' Nothing on the first call raises and is ignored.
                PulseEvent(nativeWaitHandleSleepWakeupGlobal)
                PowerSleepWakeupThread.Join()
            Catch ex As Exception
            End Try
            ' Taken over only now, so the previous thread was released and closed its own handle.
            nativeWaitHandleSleepWakeupGlobal = nativeWaitHandleReadSocket

            PowerSleepWakeupThread = Nothing
            PowerSleepWakeupThread = New Threading.Thread(AddressOf PowerSleepWakeupWaiting)
            PowerSleepWakeupThread.Start()

            Try
                PowerSleepTimeCheckThread.Join()
            Catch ex As Exception
            End Try

            PowerSleepTimeCheckThread = Nothing
            PowerSleepTimeCheckThread = New Threading.Thread(AddressOf PowerSleepWakeupTimeCheckNoGuard)
            PowerSleepTimeCheckThread.Start()

            CeRunAppAtTime(notificationAppName, t)
        Else
            ' Without a thread the caller blocks here and performs the same pulse, clear, close
            ' and unattended-mode steps as PowerSleepWakeupWaiting.
            nativeWaitHandleSleepWakeupGlobal = nativeWaitHandleReadSocket
            CeRunAppAtTime(notificationAppName, t)
            WaitForSingleObject(nativeWaitHandleSleepWakeupGlobal, -1)
            PulseEvent(nativeWaitHandleSleepWakeupGlobal)
            CeClearUserNotification(nativeWaitHandleSleepWakeupGlobal)
            CloseHandle(nativeWaitHandleSleepWakeupGlobal)
            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, CInt(PowerDownSleepGlobal))
        End If
    End Function
    ''' <summary>
    ''' Thread body that waits on the handle handed to NotifyPowerSleepandWakeup, pulses it on,
    ''' clears and closes it, then applies PowerDownSleepGlobal to unattended mode; the field is
    ''' read at each step, so it must not be replaced until this thread has gone past the wait.
    ''' </summary>
    Private Function PowerSleepWakeupWaiting() As Boolean

        WaitForSingleObject(nativeWaitHandleSleepWakeupGlobal, -1)
        PulseEvent(nativeWaitHandleSleepWakeupGlobal)
        CeClearUserNotification(nativeWaitHandleSleepWakeupGlobal)
        CloseHandle(nativeWaitHandleSleepWakeupGlobal)
        PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, CInt(PowerDownSleepGlobal))
        Trace.WriteLine("Power Attendance Restored - Read Socket is now monitored.")
        If TraceSoundActive = True Then 'Modify Return Trace and/or Beep Switch
            Dim soundPath As String
            Dim basedir As String = NativeFuncs.GetApplicationDirectory
            soundPath = System.IO.Path.Combine(basedir, "Saved Sounds_REALLY_Berimbau.wav")
            Try
                NativeFuncs.PlaySound(soundPath)
            Catch ex As Exception
                Trace.WriteLine("NotifyEventNetDisconnect: error playing sound: " + ex.Message)
            End Try
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same checks as PowerSleepWakeupTimeCheck but without the extra two-second pause and without
    ''' the SchedLibClient flags, so it powers off or suspends whenever the device is not
    ''' idle-by-user, unattended, in a call or on AC power.
    ''' </summary>
    Private Function PowerSleepWakeupTimeCheckNoGuard() As Boolean
        Dim ACnow As Byte, BattCurrentVar As Integer, CurrentPowerStateMsg As String, CurrentPowerStateInt As Int32, CurrentPowerState As SystemPowerStates
        Dim ActiveCallCount As Integer
        CurrentPowerStateMsg = String.Empty
        CurrentPowerStateInt = 0
        ActiveCallCount = 0
        Thread.Sleep(1000)
        Try
            GetPowerStatus(ACnow, BattCurrentVar)
            GetCurrentPowerState(CurrentPowerStateMsg, CurrentPowerStateInt, CurrentPowerState)
            ActiveCallCount = SystemState.PhoneActiveCallCount
        Catch ex As Exception

        End Try

        If CurrentPowerStateMsg = "USERIDLE" Or CurrentPowerStateMsg = "UNATTENDED" Or ActiveCallCount > 0 Or ACnow > 0 Then

            Trace.WriteLine("PowerSleepWakeupTimeCheckNoGuard:Current Power State is User Idle or an active call - not suspending.")
            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, 1)
        Else
            Trace.WriteLine("PowerSleepWakeupTimeCheckNoGuard:Attempting suspend from modified idle state")
            If TraceSoundActive = True Then 'Modify Return Trace and/or Beep Switch
                Dim soundPath As String
                Dim basedir As String = NativeFuncs.GetApplicationDirectory
                soundPath = System.IO.Path.Combine(basedir, "Saved Sounds_Powerdown.wav")
                Try
                    NativeFuncs.PlaySound(soundPath)
                Catch ex As Exception
                    Trace.WriteLine("NotifyEventNetDisconnect: error playing sound: " + ex.Message)
                End Try
            End If
            PowerPolicyNotify(PPNMessage.PPN_UNATTENDEDMODE, 1)
            If PowerSavingModeGlobal = False Then
                GwesPowerOffSystem()
            Else
                SetSystemPowerState(Nothing, SystemPowerStates.Suspend, PowerRequirement.POWER_FORCE)
            End If

        End If

        Return True
    End Function
    ''' <summary>
    ''' Schedules a wake-up WaitTimeDoIt seconds ahead, powers the device off from a helper thread,
    ''' blocks until the wake event is set, then forces the power state back to On.
    ''' ReadSocketGlobalSender stays True for the whole wait, and ReadPumpGlobalSender while the
    ''' helper runs.
    ''' </summary>
    Public Function NotifyPowerSleepandWakeupDoIt(ByVal EventName As String, ByVal WaitTimeDoIt As Long) As Boolean

        ''power sleep/wake button monitor monitor must be opened
        ''source service code eventObject.WaitTime be sleep and wakeup time, and eventObject.power will be used for ir sleep wakeup timing
        If WaitTimeDoIt < 1 Then
            WaitTimeDoIt = -1
        Else
            If WaitTimeDoIt < 11 Then
                WaitTimeDoIt = 11
            End If
        End If

        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim notificationThread As Thread
        Dim notificationThread2 As Thread
        Dim notificationThread3 As Thread
        Dim execute_notification_Time As DateTime = DateTime.Now()
        Dim execute_notification_Timeout As New TimeSpan(0, 0, WaitTimeDoIt)
        ''20061016 must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        'DeviceWait thread monitors the application state
        notificationThread = Nothing
        notificationThread2 = Nothing
        notificationThread3 = Nothing
        ' The helper starts first but sleeps two seconds, giving this thread time to create the
        ' event and register the wake time before the power-off.
        Dim notificationThreadStart3 As New ThreadStart(AddressOf PowerOffAfterPause)
        notificationThread3 = New Threading.Thread(notificationThreadStart3)
        notificationThread3.Start()

        nativeWaitHandleDoItGlobal = CreateEvent(0, 0, 0, EventName)
        CeRunAppAtTime(notificationAppName, t)
        SchedLibClient.ReadSocketGlobalSender = True
        WaitForSingleObject(nativeWaitHandleDoItGlobal, -1)
        CloseHandle(nativeWaitHandleDoItGlobal)
        ' With POWER_FORCE and Nothing as the state name, the device is put straight into the On
        ' state once the wait ends.
        SetSystemPowerState(Nothing, SystemPowerStates.On, PowerRequirement.POWER_FORCE)
        SchedLibClient.ReadSocketGlobalSender = False

    End Function
    ''' <summary>
    ''' ReadPumpGlobalSender stays set across the pause and is cleared only after GwesPowerOffSystem
    ''' returns.
    ''' </summary>
    Private Function PowerOffAfterPause() As Boolean
        SchedLibClient.ReadPumpGlobalSender = True
        Thread.Sleep(2000)
        GwesPowerOffSystem()
        SchedLibClient.ReadPumpGlobalSender = False
        Return True
    End Function
    ''' <summary>
    ''' Variant of the DoIt routine with a fixed 12-second wake time and a forced Suspend instead of
    ''' a GWES power-off. EventName is an Object that is converted to String for both names.
    ''' ExecuteTaskKillGlobalSender is set from ExecError, and both branches return finalstalltime,
    ''' 5000.
    ''' </summary>
    Public Function NotifyPowerSleepandWakeupDoItAlt(ByVal EventName As Object) As Long

        ''power sleep/wake button monitor monitor must be opened
        ''source service code eventObject.WaitTime be sleep and wakeup time, and eventObject.power will be used for ir sleep wakeup timing

        Dim notificationAppName As String = "POSTMSG_" & EventName
        Dim notificationThread As Thread
        Dim notificationThread4 As Thread
        Dim notificationThread3 As Thread
        Dim finalstalltime As Integer = 5000
        Dim ExecError As Boolean = True
        Dim execute_notification_Time As DateTime = DateTime.Now()
        ''amended as on 20070222 - out of synch mail transmit !!!
        Dim execute_notification_Timeout As New TimeSpan(0, 0, 12)
        ''20061016 must use absolute time!
        Dim execute_notification_DateTime As DateTime = execute_notification_Time.Add(execute_notification_Timeout)
        ' The wake notification is set 12 seconds ahead, while SuspendAfterPause suspends
        ' after 2 seconds, so the device stays down for about 10 seconds.
        Dim execute_notification_absolute_time As Int64 = execute_notification_DateTime.ToFileTime
        Dim execute_notification_local_time As Int64 = 0
        FileTimeToLocalFileTime(execute_notification_absolute_time, execute_notification_local_time)
        Dim t As New SystemTime
        FileTimeToSystemTime(execute_notification_local_time, t)

        'DeviceWait thread monitors the application state
        notificationThread = Nothing
        notificationThread3 = Nothing
        notificationThread4 = Nothing

        Dim notificationThreadStart4 As New ThreadStart(AddressOf SuspendAfterPause)
        notificationThread4 = New Threading.Thread(notificationThreadStart4)
        notificationThread4.Start()

        nativeWaitHandleDoItAltGlobal = CreateEvent(0, 0, 0, CType(EventName, String))
        CeRunAppAtTime(notificationAppName, t)
        WaitForSingleObject(nativeWaitHandleDoItAltGlobal, -1)
        CloseHandle(nativeWaitHandleDoItAltGlobal)
        SetSystemPowerState(Nothing, SystemPowerStates.On, PowerRequirement.POWER_FORCE)
        If ExecError = True Then
            SchedLibClient.ExecuteTaskKillGlobalSender = True
            Return finalstalltime
        Else
            SchedLibClient.ExecuteTaskKillGlobalSender = False
            Return finalstalltime
        End If

    End Function
    ''' <summary>
    ''' Waits two seconds, then forces Suspend; it is started before the event is created, so the
    ''' caller registers the wake time during the pause.
    ''' </summary>
    Private Function SuspendAfterPause() As Boolean
        Thread.Sleep(2000)
        SetSystemPowerState(Nothing, SystemPowerStates.Suspend, PowerRequirement.POWER_FORCE)

        Return True
    End Function

    <DllImport("CoreDLL.dll")> _
    Public Function CloseHandle(ByVal handle As IntPtr) As Integer

    End Function

    <DllImport("CoreDLL.dll")> _
    Public Function CeClearUserNotification(ByVal handle As IntPtr) As Integer

    End Function
    ''' <summary>
    ''' Power state flags, each a separate bit, for example On is &amp;H10000 and Suspend
    ''' &amp;H200000; GetSystemPowerState reports them through its flags output.
    ''' </summary>
    Public Enum SystemPowerStates As Integer
        [On] = &H10000
        Off = &H20000
        Critical = &H40000
        Boot = &H80000
        Idle = &H100000
        Suspend = &H200000
        Unattended = &H400000
        Reset = &H800000
        UserIdle = &H1000000
        BackLightOn = &H2000000
        Password = &H10000000
    End Enum
    ''' <summary>
    ''' Option flags for SetSystemPowerState; every call in this module uses POWER_FORCE.
    ''' </summary>
    Public Enum PowerRequirement As Integer
        POWER_NULL = 0
        POWER_NAME = 1
        POWER_FORCE = 4096
        POWER_DUMPDW = 8192
    End Enum

    ''' <summary>
    ''' PPN_SUSPENDKEYPRESSED and PPN_POWERBUTTONPRESSED share the value 4; only PPN_UNATTENDEDMODE
    ''' is sent in this module.
    ''' </summary>
    Public Enum PPNMessage As Integer
        PPN_REEVALUATESTATE = 1
        PPN_POWERCHANGE = 2
        PPN_UNATTENDEDMODE = 3
        PPN_SUSPENDKEYPRESSED = 4
        PPN_POWERBUTTONPRESSED = 4
        PPN_SUSPENDKEYRELEASED = 5
        PPN_APPBUTTONPRESSED = 6
    End Enum

    ''' <summary>
    ''' Every call here passes Nothing as psState, so the target state comes from StateFlags alone.
    ''' </summary>
    <DllImport("CoreDLL.dll")>
    Public Function SetSystemPowerState(ByVal psState As String, ByVal StateFlags As SystemPowerStates, ByVal Options As Integer) As Integer
    End Function

    <DllImport("Coredll.dll")> _
    Public Sub GwesPowerOffSystem()
    End Sub
    <DllImport("coredll.dll")>
    Public Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    End Sub

    <DllImport("coredll.dll")>
    Public Function GetSystemPowerState(ByVal pBuffer As StringBuilder, ByVal Length As Integer, ByRef pFlags As Integer) As Integer
    End Function
    <DllImport("coredll.dll")>
    Private Function GetSystemPowerStatusEx(ByVal p0 As SYSTEM_POWER_STATUS_EX, ByVal p1 As Boolean) As Integer
    End Function


    <DllImport("coredll.dll")>
    Private Function GetSystemPowerStatusEx2(ByVal p0 As SYSTEM_POWER_STATUS_EX2, ByVal p1 As Integer, ByVal p2 As Boolean) As Integer
    End Function


    ''' <summary>
    ''' A class with sequential layout, so passing it ByVal hands the native side a pointer to its
    ''' eight 16-bit fields, which FileTimeToSystemTime fills in.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Class SystemTime
        Friend wYear As UInt16
        Friend wMonth As UInt16
        Friend wDayOfWeek As UInt16
        Friend wDay As UInt16
        Friend wHour As UInt16
        Friend wMinute As UInt16
        Friend wSecond As UInt16
        Friend wMilliseconds As UInt16
    End Class

    ''' <summary>
    ''' Older power status block filled by GetSystemPowerStatusEx; GetPowerStatus reads only
    ''' ACLineStatus from it.
    ''' </summary>
    Public Class SYSTEM_POWER_STATUS_EX
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As Int32
        Public BatteryFullLifeTime As Int32
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As Int32
        Public BackupBatteryFullLifeTime As Int32

    End Class

    ''' <summary>
    ''' Extended power status block; GetPowerStatus reads only ACLineStatus and BatteryCurrent from
    ''' it.
    ''' </summary>
    Public Class SYSTEM_POWER_STATUS_EX2
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As Int32
        Public BatteryFullLifeTime As Int32
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As Int32
        Public BackupBatteryFullLifeTime As Int32
        Public BatteryVoltage As Int32
        Public BatteryCurrent As Int32
        Public BatteryAverageCurrent As Int32
        Public BatteryAverageInterval As Int32
        Public BatterymAHourConsumed As Int32
        Public BatteryTemperature As Int32
        Public BackupBatteryVoltage As Int32
        Public BatteryChemistry As Byte
    End Class
    ''' <summary>
    ''' Prefers the extended status, which counts as valid only when the call returns the
    ''' structure's size, and then fills both outputs. Otherwise the older call is tried and, if it
    ''' returns 1, sets ACStatus only. BattCurrent, and ACStatus when both calls fail, keep the
    ''' values the caller passed in, which the callers in this module leave at 0.
    ''' </summary>
    Public Sub GetPowerStatus(ByRef ACStatus As Byte, ByRef BattCurrent As Integer)
        Dim stat As New SYSTEM_POWER_STATUS_EX
        Dim stat2 As New SYSTEM_POWER_STATUS_EX2
        'Get the new version information.
        If (SchedLib.GetSystemPowerStatusEx2(stat2, Marshal.SizeOf(stat2), False) <> Marshal.SizeOf(stat2)) Then
            ' New version information not supported, try old.
        Else
            ' New version information succeeded.
            ACStatus = stat2.ACLineStatus
            BattCurrent = stat2.BatteryCurrent
            Exit Sub
        End If
        ' Get the old version information.

        If (SchedLib.GetSystemPowerStatusEx(stat, False) <> 1) Then

        Else
            ACStatus = stat.ACLineStatus
        End If
    End Sub
    ''' <summary>
    ''' Reads the current power state into a 260-character buffer; the state name, compared by
    ''' callers against USERIDLE and UNATTENDED, goes to PowerStateMsg, and the flags go both to
    ''' PowerStateInt and, as the enum, to PowerStateKw. The API result is not checked.
    ''' </summary>
    Public Sub GetCurrentPowerState(ByRef PowerStateMsg As String, ByRef PowerStateInt As Integer, ByRef PowerStateKw As SystemPowerStates)
        Dim buf As New StringBuilder(260)
        Dim flag As Integer = 0
        Dim result As Integer

        result = SchedLib.GetSystemPowerState(buf, buf.Capacity, flag)
        PowerStateMsg = buf.ToString
        PowerStateInt = flag
        PowerStateKw = flag

    End Sub
    ''' <summary>
    ''' Returns only the flags, widened to Int64; with just the On bit set the result is 65536.
    ''' </summary>
    Public Function GetPowerStateInt() As Int64
        Dim buf As New StringBuilder(260)
        Dim flag As Int32 = 0
        Dim PowerState As SystemPowerStates
        Dim result As Int32

        result = SchedLib.GetSystemPowerState(buf, buf.Capacity, flag)
        PowerState = CType(flag, SystemPowerStates)
        Return PowerState
    End Function

#End Region


End Module
