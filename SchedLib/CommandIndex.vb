''' <summary>
''' Hands out consecutive integers starting at 0 under a shared lock, so concurrent callers never
''' get the same value.
''' </summary>
Public Class CommandIndex
    Private Shared m_Lock As New Object
    Private Shared m_NextIndex As Integer = 0

    Shared Function GetNextIndex() As Integer
        Dim lcl_ReturnIndex As Integer
        SyncLock m_Lock
            lcl_ReturnIndex = m_NextIndex
            m_NextIndex += 1
        End SyncLock
        Return lcl_ReturnIndex

    End Function

End Class
