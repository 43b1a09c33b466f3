' Finds processes by executable name in an OpenNETCF ToolHelp snapshot, then either kills them or
' writes their details to the trace. Both functions compare ExeFile with the given name using =,
' count the matches, and turn any error into a new Exception through their On Error handler.
Imports OpenNETCF.ToolHelp

Public Class TaskCMD

    Public Shared Function KillTask(ByVal killtaskname As String, ByVal OnlyOnce As Boolean) As Integer
        On Error GoTo ErrorHandler
        Dim x As Integer
        Dim y As Integer
        Dim totalkilled As Integer
        Dim Procs2Kill As ProcessEntry()
        Procs2Kill = ProcessEntry.GetProcesses : y = UBound(Procs2Kill)
        ' x starts at 0 and runs to UBound inclusive; for example, three processes give UBound 2
        ' and indices 0 to 2. With OnlyOnce set, the count returned is 0 or 1.
        While x < y + 1
            If Procs2Kill(x).ExeFile = killtaskname Then
                Procs2Kill(x).Kill()
                totalkilled = totalkilled + 1
                If OnlyOnce Then
                    Exit While
                End If
            End If
            x = x + 1
        End While


        ' Runs after the loop; only an empty list, whose UBound is -1, throws.
        If y < 0 Then
            Throw New Exception("Working Set is empty")
        End If
        KillTask = totalkilled
        Exit Function
ErrorHandler:
        ' The Throw for an empty list is also caught by this handler. Callers therefore see it
        ' rewrapped with the "Refresh Manager" prefix and the Err number and description.
        Throw New Exception("Refresh Manager : Error - " & Err.Number & " - " & Err.Description)
    End Function

    Public Shared Function SearchTask(ByVal searchtaskname As String) As Integer
        On Error GoTo ErrorHandler
        Dim x As Integer
        Dim y As Integer
        Dim totalfound As Integer
        Dim proces As ProcessEntry()
        proces = ProcessEntry.GetProcesses : y = UBound(proces)
        While x < y + 1
            If proces(x).ExeFile = searchtaskname Then
                System.Diagnostics.Trace.WriteLine(vbTab & "Processname: " & proces(x).ExeFile & _
                    vbTab & "ProcessIid: " & proces(x).ProcessID.ToString & _
                    vbTab & "ThreadCount: " & proces(x).ThreadCount.ToString & _
                    vbTab & "BaseAddress: " & proces(x).BaseAddress.ToString)
                totalfound = totalfound + 1
            End If
            x = x + 1
        End While

        If y < 0 Then
            Throw New Exception("Working Set is empty")
        End If
        SearchTask = totalfound
        Exit Function
ErrorHandler:
        Throw New Exception("Can't find Task : Error - " & Err.Number & " - " & Err.Description)
    End Function
End Class
