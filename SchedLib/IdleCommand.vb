' Handles the IDLE phase. Send writes the tagged IDLE, and ProcessContinuation records the '+ '
' reply. Each untagged EXISTS line is compared with the caller's ByRef counters. When the count
' rose, or changed while the diff flag is set, the ImapIdle file and process conditions are
' checked: if all hold, the client's ExecutePlan is raised; otherwise the counters are set to -1
' and the shared NETWORKCONNECTIONUP_CHANGED flag is set. RefreshSocketReset ends the current IDLE
' with DONE and queues a fresh IdleCommand.
Imports System.Text.RegularExpressions

Public Class IdleCommand
    Inherits BaseCommand

    ''' <summary>
    ''' Last count seen by this instance. It starts at 0, becomes -1 when a condition check fails,
    ''' and otherwise takes m_EXISTS_First or the parsed count.
    ''' </summary>
    Public m_EXISTS As Long
    Public m_UIDNEXT As Long
    Private m_ContinuationReceived As Boolean = False

    Sub New(ByVal pClient As SchedLibClient)
        MyBase.New(pClient)
    End Sub

    ''' <summary>
    ''' Private to IdleCommand and separate from the base class lock; it serializes IDLE sends and
    ''' EXISTS parsing across all IdleCommand instances.
    ''' </summary>
    Private Shared m_Lock As New Object
    Public Overrides Function ProcessContinuation(ByVal pLine As String) As Boolean
        SyncLock m_Lock
            m_ContinuationReceived = True
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' DONE is written at once rather than queued, and this command is marked completed. A new
    ''' IdleCommand with a fresh tag is then queued so idling starts again.
    ''' </summary>
    Sub RefreshSocketReset()
        Trace.WriteLine("IdleCommand.RefreshSocketReset()")

        Dim lcl_DoneCommand As New DoneCommand(m_Client)
        lcl_DoneCommand.Send()

        SchedLibClient.GlobalIdlingSend = True

        m_IsCompleted = True

        Dim lcl_IdleCommand As New IdleCommand(m_Client)

        m_Client.CmdQueue.Enqueue(lcl_IdleCommand)

    End Sub

    ''' <summary>
    ''' Unlike the base version, this ignores UIDNEXT lines and m_ScanUntaggedDone and handles every
    ''' EXISTS line. It returns True except when the count is unchanged.
    ''' </summary>
    Public Overrides Function ProcessUntagged(ByVal pLine As String, _
                                                ByVal pMailboxName As String, _
                                                ByRef pMailboxEmailEXISTS As Integer, ByRef pMailboxEmailEXISTSDiff As Boolean, _
                                                ByRef pMailboxEmailUIDNEXT As Integer, _
                                                ByVal pAppSettingsScheduler As AppSettingsScheduler _
                                                ) As Boolean
        SyncLock m_Lock
            Trace.WriteLine("ProcessUntagged() received: " & m_Prefix & " " & pLine)
            If Regex.IsMatch(pLine, "^\* [0-9]+ EXISTS") Then
                Dim lcl_Match As Match = Regex.Match(pLine, "^\* ([0-9]+) EXISTS")
                Dim lcl_MailboxEmailEXISTSNEW As Long = lcl_Match.Result("$1")

                ' Same count as stored while m_EXISTS is not -1: the line is dropped and the
                ' counters are left untouched. After a failed check both values are -1, so the
                ' next report is processed.
                If lcl_MailboxEmailEXISTSNEW = pMailboxEmailEXISTS And m_EXISTS > (-1) Then
                    Trace.WriteLine("ProcessUntagged() last==new; cancel")
                    Return False

                Else
                    Trace.WriteLine("ProcessUntagged() last:" & pMailboxName & " Folder:" & lcl_MailboxEmailEXISTSNEW.ToString & " > Global:" & pMailboxEmailEXISTS.ToString & " Global:" & pMailboxEmailUIDNEXT.ToString & " UIDNEXT")

                    If m_EXISTS_First > (-1) Then
                        m_EXISTS = m_EXISTS_First
                    End If

                    Dim _Cont As Boolean = True

                    If pMailboxEmailEXISTSDiff Then
                        ' Diff mode, where any change counts. The conditions follow the same veto
                        ' pattern as Process in BaseCommand, using the ImapIdle settings.
                        If lcl_MailboxEmailEXISTSNEW <> pMailboxEmailEXISTS Then
                            '(x>y || x<y) <=> x!=y

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleFileExistActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleFileExist) > 1) Then
                                _Cont = False
                                If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileExist) = True Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleFileNotExistActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleFileNotExist) > 1) Then
                                _Cont = False
                                If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileNotExist) = False Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleApplRunningActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleApplRunning) > 1) Then
                                _Cont = False
                                If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplRunning) > 0 Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleApplNotRunningActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleApplNotRunning) > 1) Then
                                _Cont = False
                                If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplNotRunning) < 1 Then
                                    _Cont = True
                                End If
                            End If

                            If _Cont Then

                                Trace.WriteLine("ProcessUntagged() m_EXISTS: " & lcl_MailboxEmailEXISTSNEW & " <> " & pMailboxEmailEXISTS & " new email !!!")

                                Trace.WriteLine("a plan has been found, raising ExecutePlan() event")

                                m_Client.RaiseExecutePlan(pAppSettingsScheduler)

                                ' Clearing the caller's diff flag means later reports need a
                                ' strict increase.
                                pMailboxEmailEXISTSDiff = False

                            Else

                                Trace.WriteLine("how many? NEXT TWO TASKS???")

                                ' -1 is below any parsed count, so the next EXISTS report compares
                                ' as both changed and greater. The early return skips the
                                ' bookkeeping at the end.
                                pMailboxEmailUIDNEXT = -1
                                m_EXISTS = -1
                                pMailboxEmailEXISTS = -1

                                SchedLibClient.NETWORKCONNECTIONUP_CHANGED = True 'causes a complete reconnect

                                Return True

                            End If

                        End If

                    Else
                        ' Normal mode, where only a rise counts. With stored 10, a report of 9
                        ' skips the checks and goes straight to the bookkeeping below.
                        If lcl_MailboxEmailEXISTSNEW > pMailboxEmailEXISTS Then

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleFileExistActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleFileExist) > 1) Then
                                _Cont = False
                                If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileExist) = True Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleFileNotExistActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleFileNotExist) > 1) Then
                                _Cont = False
                                If System.IO.File.Exists(pAppSettingsScheduler.ScanImapIdleFileNotExist) = False Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleApplRunningActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleApplRunning) > 1) Then
                                _Cont = False
                                If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplRunning) > 0 Then
                                    _Cont = True
                                End If
                            End If

                            If (_Cont = True And pAppSettingsScheduler.ScanImapIdleApplNotRunningActive = True And Len("A" + pAppSettingsScheduler.ScanImapIdleApplNotRunning) > 1) Then
                                _Cont = False
                                If TaskCMD.SearchTask(pAppSettingsScheduler.ScanImapIdleApplNotRunning) < 1 Then
                                    _Cont = True
                                End If
                            End If

                            If _Cont Then

                                Trace.WriteLine("ProcessUntagged() m_EXISTS: " & lcl_MailboxEmailEXISTSNEW & " > " & pMailboxEmailEXISTS & " new email !!!")

                                Trace.WriteLine("a plan has been found, raising ExecutePlan() event")

                                m_Client.RaiseExecutePlan(pAppSettingsScheduler)

                            Else

                                Trace.WriteLine("how many? NEXT TWO TASKS???")

                                pMailboxEmailUIDNEXT = -1
                                m_EXISTS = -1
                                pMailboxEmailEXISTS = -1

                                SchedLibClient.NETWORKCONNECTIONUP_CHANGED = True 'causes a complete reconnect

                                Return True

                            End If

                        End If

                    End If

                    ' Reached by every path that did not return. UIDNEXT is advanced by exactly
                    ' one rather than re-read. Example: EXISTS 10, UIDNEXT 50, then "* 11 EXISTS"
                    ' with the conditions passing raises the plan, and UIDNEXT becomes 51 and
                    ' EXISTS 11.
                    pMailboxEmailUIDNEXT = pMailboxEmailUIDNEXT + 1
                    m_EXISTS = lcl_MailboxEmailEXISTSNEW
                    pMailboxEmailEXISTS = lcl_MailboxEmailEXISTSNEW

                End If

            End If
            Return True
        End SyncLock

    End Function

    ''' <summary>
    ''' Holding the lock keeps the IDLE line from being written while another IdleCommand is
    ''' parsing.
    ''' </summary>
    Public Overrides Sub Send()
        SyncLock m_Lock
            SendCore("IDLE")
        End SyncLock

    End Sub

End Class
