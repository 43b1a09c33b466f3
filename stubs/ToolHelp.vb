' Stand-in for OpenNETCF.ToolHelp (Windows CE process list): each entry wraps a process of this
' machine from System.Diagnostics.Process; ExeFile is its process name. Like a snapshot, it keeps
' the name and id it saw in GetProcesses and leaves out the processes already gone then.
Namespace OpenNETCF.ToolHelp

    Public Class ProcessEntry
        Private ReadOnly m_Process As Process
        Private ReadOnly m_ExeFile As String
        Private ReadOnly m_ProcessID As Integer

        Private Sub New(ByVal pProcess As Process)
            m_Process = pProcess
            m_ExeFile = pProcess.ProcessName
            m_ProcessID = pProcess.Id
        End Sub

        Public Shared Function GetProcesses() As ProcessEntry()
            Dim lEntries As New List(Of ProcessEntry)
            For Each lProcess As Process In Process.GetProcesses()
                Try
                    lEntries.Add(New ProcessEntry(lProcess))
                Catch ex As InvalidOperationException
                End Try
            Next
            Return lEntries.ToArray()
        End Function

        Public ReadOnly Property ExeFile As String
            Get
                Return m_ExeFile
            End Get
        End Property

        Public ReadOnly Property ProcessID As Integer
            Get
                Return m_ProcessID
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
