' Stand-in for OpenNETCF.ToolHelp (Windows CE process list): each entry wraps a process of this
' machine from System.Diagnostics.Process; ExeFile is its process name.
Namespace OpenNETCF.ToolHelp

    Public Class ProcessEntry
        Private ReadOnly m_Process As Process

        Private Sub New(ByVal pProcess As Process)
            m_Process = pProcess
        End Sub

        Public Shared Function GetProcesses() As ProcessEntry()
            Return Array.ConvertAll(Process.GetProcesses(), Function(p) New ProcessEntry(p))
        End Function

        Public ReadOnly Property ExeFile As String
            Get
                Return m_Process.ProcessName
            End Get
        End Property

        Public ReadOnly Property ProcessID As Integer
            Get
                Return m_Process.Id
            End Get
        End Property

        Public ReadOnly Property ThreadCount As Integer
            Get
                Return m_Process.Threads.Count
            End Get
        End Property

        Public ReadOnly Property BaseAddress As IntPtr
            Get
                Return IntPtr.Zero
            End Get
        End Property

        Public Sub Kill()
            m_Process.Kill()
        End Sub
    End Class

End Namespace
