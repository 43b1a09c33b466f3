''' <summary>
''' Collects strings from native helpers. GetAvailableConnections first calls EnsureConnMgrReady and
''' returns an empty list if that fails. Otherwise it asks for entries 0, 1, 2 and so on, each into
''' a fresh 1024-character buffer, and stops at the first -1 result. EnsureConnMgrReady returns
''' False on -1; after a traced exception it falls through and returns the default, False.
''' </summary>
Public Class ConnectionsEnumerator
    Public Shared Function GetAvailableConnections() As List(Of String)
        Dim arlist As New List(Of String)
        If EnsureConnMgrReady() Then
            Dim i As Integer = 0
            While True
                Dim sb As New System.Text.StringBuilder(1024)
                Dim retEnumerateconnections As Integer = NativeFuncs.enumerateconnections(i, sb)
                If retEnumerateconnections = -1 Then
                    Exit While
                End If
                arlist.Add(sb.ToString)
                i += 1
            End While
        End If
        Return arlist
    End Function
    Public Shared Function EnsureConnMgrReady() As Boolean
        Dim sb As New System.Text.StringBuilder(1024)
        Try
            Dim ret As Integer = NativeFuncs.ensureconnmgrready(sb)
            If ret = -1 Then
                Trace.WriteLine("ConnectionsEnumerator.EnsureConnMgrReady() " & sb.ToString)
                Return False
            End If
            Return True
        Catch ex As Exception
            Trace.WriteLine("ConnectionsEnumerator.EnsureConnMgrReady() " & ex.Message)
        End Try
    End Function
End Class
