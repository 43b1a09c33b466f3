' Declares the command contract: Process handles one input line with mailbox context and settings,
' and returns a Boolean.
Imports System

Public Interface ICommand

    ''' <summary>
    ''' The ByRef arguments let an implementation write EXISTS, its change flag and UIDNEXT back
    ''' into the caller's variables.
    ''' </summary>
    Function Process(ByVal pLine As String, _
                     ByVal pMailboxName As String, _
                     ByVal pMailboxFolder As String, _
                     ByRef pMailboxEmailEXISTS As Integer, _
                     ByRef pMailboxEmailEXISTSDiff As Boolean, _
                     ByRef pMailboxEmailUIDNEXT As Integer, _
                     ByVal pAppSettingsScheduler As AppSettingsScheduler _
                    ) As Boolean

    ReadOnly Property IsCompleted() As Boolean

    Sub [Send]()

End Interface
