''' <summary>
''' Set dwTotalSize to this structure's marshaled size before passing; keep field order.
''' </summary>
Public Structure LINEINITIALIZEEXPARAMS
    Public dwTotalSize As Integer
    Public dwNeededSize As Integer
    Public dwUsedSize As Integer
    Public dwOptions As Integer
    Public hEvent As IntPtr
    ''' <summary>
    ''' Shares the one native handle slot with hEvent, so it is not a field of its own.
    ''' </summary>
    Public Property hCompletionPort As IntPtr
        Get
            Return hEvent
        End Get
        Set(value As IntPtr)
            hEvent = value
        End Set
    End Property
    Public dwCompletionKey As Integer
End Structure
