Imports System.Runtime.InteropServices

Public Class Switching

#Region "Switching"
    Public Enum RadioMode
        RadioOff = 0
        Connectable = 1
        Discoverable = 2
    End Enum

    <DllImport("BthUtil.dll", SetLastError:=True)> _
    Public Shared Function BthGetMode(ByRef dwMode As RadioMode) As Integer
    End Function
    <DllImport("BthUtil.dll", SetLastError:=True)> _
    Public Shared Function BthSetMode(ByVal dwMode As RadioMode) As Integer
    End Function

    ''' <summary>
    ''' Switching
    ''' </summary>
    ''' <param name="SwitchMode">
    ''' 0 = Disconnected
    ''' 1 = Connected
    ''' -1 = Connected if not and disconnected if connected
    ''' </param>
    Public Shared Function Switch_BT(ByVal SwitchMode As Integer) As Boolean
        ' SwitchMode 1 sets Discoverable, not Connectable. Any value other than 0 or 1 toggles
        ' from the mode read first. Returns False when a call throws or the switch returns an
        ' error code.
        Dim currentMode As New RadioMode
        Dim Res As Integer = 0
        Try
            Res = Switching.BthGetMode(currentMode)
            If SwitchMode = 0 Then ' Disabled mode
                Res = Switching.BthSetMode(RadioMode.RadioOff)
            ElseIf SwitchMode = 1 Then
                Res = Switching.BthSetMode(RadioMode.Discoverable)
            Else
                If currentMode = RadioMode.RadioOff Then
                    Res = Switching.BthSetMode(RadioMode.Discoverable)
                Else
                    Res = Switching.BthSetMode(RadioMode.RadioOff)
                End If
                ' currentMode still holds the mode read before the switch at this point.
                Trace.WriteLine("Set Radio State to : " & currentMode.ToString & " after previous state ( Due to SwitchMode <> 0 or 1 )")
            End If
            ' Reads the mode again so the trace shows the state after the switch.
            Switch_BT = (Res = 0)
            Res = Switching.BthGetMode(currentMode)
            Trace.WriteLine("Bluetooth switched to : " & currentMode.ToString & " after previous state ( Due to SwitchMode <> 0 or 1 )")
        Catch ex As Exception
            Trace.WriteLine("Bluetooth error state : " & ex.Message)
            Switch_BT = False
        End Try

    End Function

    Public Shared Function Switch_BT_Status() As Integer
        Dim currentMode As New RadioMode
        Dim Res As Integer = 0
        Try
            ' Returns the RadioMode that BthGetMode fills. Returns -1 only when the call throws.
            Res = Switching.BthGetMode(currentMode)
            Switch_BT_Status = currentMode
        Catch ex As Exception
            Trace.WriteLine("Bluetooth error state : " & ex.Message)
            Switch_BT_Status = -1
        End Try

    End Function
#End Region

End Class
