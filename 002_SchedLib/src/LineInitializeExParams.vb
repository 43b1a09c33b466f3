''' <summary>
''' Set dwTotalSize to this structure's marshaled size before passing; keep field order.
''' </summary>
Public Structure LINEINITIALIZEEXPARAMS
    Public dwTotalSize As Integer
    Public dwNeededSize As Integer
    Public dwUsedSize As Integer
    Public dwOptions As Integer
    Public hEvent As IntPtr
    Public hCompletionPort As IntPtr
    Public dwCompletionKey As Integer
End Structure
