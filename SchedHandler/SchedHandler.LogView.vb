' Mirrors the in-memory log m_Log into the _logTextBox on a polling loop. update_tblog runs while
' m_AutoLogUpdate holds, rebuilding the text only when gotnewitem is set. It then sets the text,
' moves the caret to the end and scrolls there, each through a helper that marshals onto the
' form's UI thread when called from another thread.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.PocketOutlook
Imports System.Security.Cryptography
Imports SchedLib

#Disable Warning BC42353

Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

    Sub update_tblog(Optional ByVal doit As Boolean = False)
        If doit Or m_AutoLogUpdate Then
            ' _startPending stays True for as long as the polling loop runs and is reset once it
            ' exits.
            _startPending = True
            _serviceProcess = Process.GetCurrentProcess
            Thread.Sleep(1000)
            While m_AutoLogUpdate
                If gotnewitem Then
                    Dim sb As New System.Text.StringBuilder
                    Dim strlength As Integer
                    Try
                        ' The flag is cleared before the copy, so an item flagged during copying
                        ' causes another rebuild on the next pass.
                        gotnewitem = False
                        For Each targ As String In m_Log
                            ' This matches the built text's length, e.g. "ab" and "cde" with a
                            ' two-character newline give 2+2+3+2 = 9, placing the caret at the
                            ' end.
                            strlength += targ.Length + Environment.NewLine.Length
                            sb.AppendLine(targ)
                        Next
                    Catch ex As Exception

                    End Try

                    Try
                        SetDisplayText(sb.ToString)
                        SetCaretPosition(strlength)
                        ScrollLogToEnd()
                    Catch ex As Exception

                    End Try

                End If
                ' A timer value below 1 becomes 2, giving a 2000 ms pause.
                If m_AutoLogUpdateTimer < 1 Then m_AutoLogUpdateTimer = 2
                Thread.Sleep(m_AutoLogUpdateTimer * 1000)
            End While
            _startPending = False

        End If
    End Sub
    Private Function SetDisplayText(ByVal [text] As String) As Integer
        If _logTextBox.InvokeRequired Then
            Dim d As New SetTextHandler(AddressOf SetDisplayText)
            ' Re-enters this same method on the UI thread, where the else branch assigns the text.
            Me.Invoke(d, New Object() {[text]})
        Else
            _logTextBox.Text = [text]
        End If
    End Function

    Private Function SetCaretPosition(ByVal [selectionstart] As Integer) As Integer
        If _logTextBox.InvokeRequired Then
            Dim d As New SetSelectionStartHandler(AddressOf ApplySelectionStart)
            Me.Invoke(d, New Object() {[selectionstart]})
        Else
            _logTextBox.SelectionStart = [selectionstart]
        End If
    End Function
    Private Function ScrollLogToEnd() As Integer
        If _logTextBox.InvokeRequired Then
            Dim d As New ScrollToCaretHandler(AddressOf ApplyScrollToCaret)
            Me.Invoke(d)
        Else
            _logTextBox.ScrollToCaret()
        End If
    End Function

End Class
