' Base class for one tagged server command. Each instance takes a zero-padded tag from
' CommandIndex and sends its text through SendCore. Every server line then goes through Process,
' which hands it to an overridable handler according to whether it starts with '* ', '+ ' or the
' tag. Untagged EXISTS and UIDNEXT lines are compared with counters the caller passes ByRef, so
' updates land in the caller's variables; a rise, or any change while the diff flag is set, marks
' that new mail looks to have arrived. When this command's tagged OK arrives, configured file and
' process conditions are checked, and if all of them hold the client's ExecutePlan is raised
' before ProcessOK runs.
Imports System.IO
Imports System.Text.RegularExpressions

Public MustInherit Class BaseCommand
    Implements ICommand
    Protected m_Prefix As String 'used to tag lines from the server with the associated command
    Protected m_Client As SchedLibClient 'used to send the command to the server
    ''' <summary>
    ''' Last EXISTS and UIDNEXT values parsed by this instance, with -1 meaning none seen yet;
    ''' IdleCommand reads m_EXISTS_First.
    ''' </summary>
    Public m_EXISTS_First As Long = (-1)
    Public m_UIDNEXT_First As Long = (-1)
    ''' <summary>
    ''' Set by ProcessUntagged and read by Process on the tagged OK; if a condition check vetoes the
    ''' plan, the flag stays set.
    ''' </summary>
    Public m_LooksLikeNewEmailArraived As Boolean
    ''' <summary>
    ''' Once true, the base ProcessUntagged ignores every further line. It is set after a UIDNEXT
    ''' line is parsed or after a plan is raised.
    ''' </summary>
    Private m_ScanUntaggedDone As Boolean

    Sub New(ByVal pClient As SchedLibClient)
        m_Client = pClient
        ' GetNextIndex returning 7 gives the tag "00000007"; tagged replies must start with
        ' exactly this string.
        m_Prefix = CommandIndex.GetNextIndex.ToString("00000000") 'this is what pads out the command with zeros
    End Sub

    Protected m_IsCompleted As Boolean
    Public Overridable ReadOnly Property IsCompleted() As Boolean Implements ICommand.IsCompleted
        Get
            Return m_IsCompleted
        End Get
    End Property

    Public MustOverride Sub Send() Implements ICommand.Send

    ''' <summary>
    ''' One lock for every instance, so base untagged parsing in different commands never overlaps
    ''' while it updates the ByRef counters.
    ''' </summary>
    Private Shared m_Lock As New Object
    ''' <summary>
    ''' Dispatches one line by how it starts. Lines that match none of the prefixes, including
    ''' tagged replies to other commands, are traced and give False. pMailboxFolder is only passed
    ''' on to ProcessOK.
    ''' </summary>
    Public Function Process(ByVal pLine As String, _
                            ByVal pMailboxName As String, ByVal pMailboxFolder As String, _
                            ByRef pMailboxEmailEXISTS As Integer, ByRef pMailboxEmailEXISTSDiff As Boolean, _
                            ByRef pMailboxEmailUIDNEXT As Integer, _
                            ByVal pAppSettingsScheduler As AppSettingsScheduler _
                            ) As Boolean Implements ICommand.Process
        Trace.WriteLine("Process() received: " & m_Prefix & " " & pLine)
        If pLine.StartsWith("* ") Then 'untagged responses start with *
            Trace.WriteLine("Process() sending to ProcessUntagged(): " & pLine)
            Return ProcessUntagged(pLine, pMailboxName, pMailboxEmailEXISTS, pMailboxEmailEXISTSDiff, pMailboxEmailUIDNEXT, pAppSettingsScheduler)

        ElseIf pLine.StartsWith("+ ") Then 'continuation responses start with +
            Trace.WriteLine("Process() sending to ProcessContinuation(): " & pLine)
            Return ProcessContinuation(pLine)

        ElseIf pLine.StartsWith(m_Prefix) Then 'tagged responses start with an identifier passed earlier
            ' Removes the tag and the space after it: with tag "00000007", the line "00000007 OK
            ' done" becomes "OK done".
            pLine = pLine.Substring(m_Prefix.Length + 1, pLine.Length - (m_Prefix.Length + 1)) 'lop off tag for easier processing
            If pLine.StartsWith("OK") Then
                'execute plan
                Trace.WriteLine("tagged response OK detected")
                ' The four checks below run in order. Each applies only when its Active switch is
                ' on and its setting is non-empty, and each can veto; after a veto the later
                ' checks are skipped because _Cont is already False.
                If m_LooksLikeNewEmailArraived Then
                    Dim _Cont As Boolean = True

                    ' Len("A" + setting) > 1 holds only for a non-empty setting; a Nothing setting
                    ' concatenates as empty, so it counts as unset.
                    If (_Cont And pAppSettingsScheduler.ScanFileExistActive And Len("A" + pAppSettingsScheduler.ScanFileExist) > 1) Then
                        _Cont = False
                        If System.IO.File.Exists(pAppSettingsScheduler.ScanFileExist) Then
                            _Cont = True
                        End If
                    End If

                    If (_Cont And pAppSettingsScheduler.ScanFileNotExistActive And Len("A" + pAppSettingsScheduler.ScanFileNotExist) > 1) Then
                        _Cont = False
                        If Not System.IO.File.Exists(pAppSettingsScheduler.ScanFileNotExist) Then
                            _Cont = True
                        End If
                    End If

                    If (_Cont And pAppSettingsScheduler.ScanApplRunningActive And Len("A" + pAppSettingsScheduler.ScanApplRunning) > 1) Then
                        _Cont = False
                        ' A SearchTask result above zero counts as running; the not-running check
                        ' below treats a result under one as absent.
                        If TaskCMD.SearchTask(pAppSettingsScheduler.ScanApplRunning) > 0 Then
                            _Cont = True
                        End If
                    End If

                    If (_Cont And pAppSettingsScheduler.ScanApplNotRunningActive And Len("A" + pAppSettingsScheduler.ScanApplNotRunning) > 1) Then
                        _Cont = False
                        If TaskCMD.SearchTask(pAppSettingsScheduler.ScanApplNotRunning) < 1 Then
                            _Cont = True
                        End If
                    End If

                    ' Setting both flags stops ProcessUntagged from parsing more lines, so this
                    ' command cannot raise the plan a second time.
                    If _Cont Then

                        m_ScanUntaggedDone = True

                        m_LooksLikeNewEmailArraived = False

                        Trace.WriteLine("a plan has been found, raising ExecutePlan() event")
                        m_Client.RaiseExecutePlan(pAppSettingsScheduler)

                    End If

                End If

                ' ProcessOK runs whether or not a plan was raised, so subclasses still queue their
                ' next command.
                Return ProcessOK(pLine, pMailboxFolder)

            ElseIf pLine.StartsWith("BAD") Then
                Trace.WriteLine("tagged response BAD detected")
                Return ProcessBAD(pLine)

            ElseIf pLine.StartsWith("NO") Then
                Trace.WriteLine("tagged response NO detected")
                Return ProcessNO(pLine)

            Else
                'should never get here
                Trace.WriteLine("tagged response is unknown")
                ' Any other tagged word goes to ProcessResponse, which by default returns False
                ' and leaves the command incomplete.
                Return ProcessResponse(pLine)

            End If

        Else
            'should never get here
            Trace.WriteLine("Process() unknown: " & m_Prefix & " " & pLine)

        End If

        Return False

    End Function

    ''' <summary>
    ''' override, if you want to be informed of this event
    ''' </summary>
    Public Overridable Function ProcessOK(ByVal pLine As String, ByVal pMailboxFolder As String) As Boolean
        ' Default for OK, BAD and NO alike: mark the command completed. Subclasses override these
        ' to queue a follow-up command or to throw.
        m_IsCompleted = True
        Return True

    End Function

    ''' <summary>
    ''' override, if you want to be informed of this event
    ''' </summary>
    Public Overridable Function ProcessBAD(ByVal pLine As String) As Boolean
        m_IsCompleted = True
        Return True

    End Function

    ''' <summary>
    ''' override, if you want to be informed of this event
    ''' </summary>
    Public Overridable Function ProcessNO(ByVal pLine As String) As Boolean
        m_IsCompleted = True
        Return True

    End Function

    ''' <summary>
    ''' override, if you want to be informed of this event
    ''' </summary>
    Public Overridable Function ProcessUNKNOWN(ByVal pLine As String) As Boolean
        m_IsCompleted = True
        Return True

    End Function

    Public Overridable Function ProcessResponse(ByVal pLine As String) As Boolean
        Return False

    End Function

    ''' <summary>
    ''' Always returns False. pMailboxEmailEXISTSDiff chooses the test: when True any difference
    ''' counts as new mail, otherwise only an increase does.
    ''' </summary>
    Public Overridable Function ProcessUntagged(ByVal pLine As String, _
                                                ByVal pMailboxName As String, _
                                                ByRef pMailboxEmailEXISTS As Integer, ByRef pMailboxEmailEXISTSDiff As Boolean, _
                                                ByRef pMailboxEmailUIDNEXT As Integer, _
                                                ByVal pAppSettingsScheduler As AppSettingsScheduler _
                                                ) As Boolean

        Trace.WriteLine("ProcessUntagged() received: " & m_Prefix & " " & pLine)

        If (m_ScanUntaggedDone) Then Return False

        SyncLock m_Lock
            If Regex.IsMatch(pLine, "^\* [0-9]+ EXISTS") Then
                Dim lcl_Match As Match = Regex.Match(pLine, "^\* ([0-9]+) EXISTS")
                Dim lcl_MailboxEmailEXISTSNEW As Long = lcl_Match.Result("$1")

                ' Example with stored 10 and a server report of 9: with the diff flag set, new
                ' mail is flagged because 9 <> 10; without it nothing is flagged. The stored value
                ' becomes 9 in both cases.
                If pMailboxEmailEXISTSDiff Then
                    If lcl_MailboxEmailEXISTSNEW <> pMailboxEmailEXISTS Then
                        m_LooksLikeNewEmailArraived = True
                        Trace.WriteLine("ProcessUntagged() m_EXISTS: " & lcl_MailboxEmailEXISTSNEW & " <> " & pMailboxEmailEXISTS & " new email !!!")
                    End If

                Else
                    If lcl_MailboxEmailEXISTSNEW > pMailboxEmailEXISTS Then
                        m_LooksLikeNewEmailArraived = True
                        Trace.WriteLine("ProcessUntagged() m_EXISTS: " & lcl_MailboxEmailEXISTSNEW & " > " & pMailboxEmailEXISTS & " new email !!!")
                    End If
                End If

                pMailboxEmailEXISTS = lcl_MailboxEmailEXISTSNEW
                m_EXISTS_First = lcl_MailboxEmailEXISTSNEW

            End If

            If pLine.Contains("UIDNEXT") Then
                Dim lcl_MailboxEmailUIDNEXTNEW As Long
                ' Takes the text between "UIDNEXT " and the first "]". For "* OK [UIDNEXT 4392]"
                ' Mid starts at position 15 and reads 19 - 15 = 4 characters, giving "4392". CLng
                ' throws if that text is not numeric.
                lcl_MailboxEmailUIDNEXTNEW = CLng(Mid(pLine, InStr(pLine, "UIDNEXT ") + Len("UIDNEXT "), InStr(pLine, "]") - (InStr(pLine, "UIDNEXT ") + Len("UIDNEXT "))))

                Trace.WriteLine("ProcessUntagged() " & pMailboxName & " Folder:" & lcl_MailboxEmailUIDNEXTNEW.ToString & " > Global:" & pMailboxEmailUIDNEXT.ToString)

                If pMailboxEmailEXISTSDiff Then
                    ' Because of the Or, an earlier EXISTS detection survives: UIDNEXT clears the
                    ' flag only when neither value signalled new mail. A detected change also
                    ' clears the caller's diff flag, so later comparisons need a strict increase.
                    If lcl_MailboxEmailUIDNEXTNEW <> pMailboxEmailUIDNEXT Or m_LooksLikeNewEmailArraived Then
                        Trace.WriteLine("ProcessUntagged() m_UIDNEXT: " & lcl_MailboxEmailUIDNEXTNEW & " <> " & pMailboxEmailUIDNEXT & " new email !!!")
                        m_LooksLikeNewEmailArraived = True
                        pMailboxEmailEXISTSDiff = False
                    Else
                        m_LooksLikeNewEmailArraived = False
                    End If

                Else
                    If lcl_MailboxEmailUIDNEXTNEW > pMailboxEmailUIDNEXT Or m_LooksLikeNewEmailArraived Then
                        Trace.WriteLine("ProcessUntagged() m_UIDNEXT: " & lcl_MailboxEmailUIDNEXTNEW & " > " & pMailboxEmailUIDNEXT & " new email !!!")
                        m_LooksLikeNewEmailArraived = True
                    Else
                        Trace.WriteLine("ProcessUntagged() m_UIDNEXT: " & lcl_MailboxEmailUIDNEXTNEW & " <= " & pMailboxEmailUIDNEXT & " no new email !!!")
                        m_LooksLikeNewEmailArraived = False
                    End If

                End If

                pMailboxEmailUIDNEXT = lcl_MailboxEmailUIDNEXTNEW
                m_UIDNEXT_First = lcl_MailboxEmailUIDNEXTNEW
                m_ScanUntaggedDone = True
            End If

        End SyncLock

        Return False

    End Function

    Public Overridable Function ProcessContinuation(ByVal pLine As String) As Boolean
        Return False

    End Function

    ''' <summary>
    ''' Tag "00000007" with "CAPABILITY" sends "00000007 CAPABILITY" followed by CRLF, which is what
    ''' lets Process match the tagged reply.
    ''' </summary>
    Public Sub SendCore(ByVal pCmd As String)
        'commands to server start with our unique prefix
        Dim lcl_Cmd As String = m_Prefix & " " & pCmd & ControlChars.CrLf
        m_Client.Send(lcl_Cmd)

    End Sub

End Class
