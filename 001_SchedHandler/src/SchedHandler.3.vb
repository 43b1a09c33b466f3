Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.PocketOutlook
Imports System.Security.Cryptography
Imports SchedLib

#Disable Warning BC42353

Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

    Friend WithEvents aboutButton12 As System.Windows.Forms.Button
    Friend WithEvents aboutButton11 As System.Windows.Forms.Button
    Friend WithEvents aboutButton8 As System.Windows.Forms.Button
    Friend WithEvents aboutButton4 As System.Windows.Forms.Button
    Friend WithEvents aboutButton13 As System.Windows.Forms.Button
    Friend WithEvents aboutButton14 As System.Windows.Forms.Button

    Friend WithEvents aboutLabel33 As System.Windows.Forms.Label
    Friend WithEvents aboutLabel32 As System.Windows.Forms.Label
    Friend WithEvents aboutLabel31 As System.Windows.Forms.Label
    Friend WithEvents aboutLabel1 As System.Windows.Forms.Label
    Friend WithEvents aboutButton1 As System.Windows.Forms.Button
    Friend WithEvents aboutButton2 As System.Windows.Forms.Button
    Friend WithEvents aboutButton9 As System.Windows.Forms.Button
    Friend WithEvents aboutButton10 As System.Windows.Forms.Button
    Friend WithEvents aboutButton6 As System.Windows.Forms.Button
    Friend WithEvents aboutButton7 As System.Windows.Forms.Button
    Friend WithEvents aboutButton5 As System.Windows.Forms.Button
    Friend WithEvents aboutButton3 As System.Windows.Forms.Button

    Friend WithEvents aboutPanel1 As Panel
    Friend WithEvents aboutTextBox1 As TextBox
    Friend WithEvents about1Panel As Panel
    Friend WithEvents aboutLabel26 As Label
    Friend WithEvents register1Panel As Panel
    Friend WithEvents emailTextBox As TextBox
    Friend WithEvents nicknameTextBox As TextBox
    Friend WithEvents registerLabel36 As Label
    Friend WithEvents registerLabel37 As Label
    Friend WithEvents registerButton As Button
    Friend WithEvents registerPathTextBox As TextBox
    Friend WithEvents registerLabel34 As Label
    Friend WithEvents registerLabel41 As Label
    Friend WithEvents tracingLevelNumeric As NumericUpDown
    Friend WithEvents tracingLabel28 As Label
    Friend WithEvents tracingImapTrafficCheckBox As CheckBox
    Friend WithEvents tracingLabel35 As Label
    Friend WithEvents schedulerExecuteMenuItem As MenuItem
    Friend WithEvents scheduler3_1Panel As Panel
    Friend WithEvents schedPlansListBox As ListBox
    Friend WithEvents scheduler3Panel As Panel
    Friend WithEvents scaleCheckPanel As Panel
    Friend WithEvents testPowerTabPage As TabPage
    Friend WithEvents testPowerPanel As Panel
    Friend WithEvents test1Button As Button
    Friend WithEvents test4Button As Button
    Friend WithEvents test3Button As Button
    Friend WithEvents test2Button As Button
    Friend WithEvents clearLogButton As Button
    Friend WithEvents test6Button As Button
    Friend WithEvents test5Button As Button
    Friend WithEvents test8Button As Button
    Friend WithEvents test7Button As Button
    Friend WithEvents sendEmailFromAccountComboBox As ComboBox
    Friend WithEvents emailAccountLabel As Label
    Friend WithEvents sendEmailLabel30 As Label
    Friend WithEvents sendEmailLabel40 As Label
    Friend WithEvents paymentIdTextBox As TextBox
    Friend WithEvents paymentLabel39 As Label
    Friend WithEvents paymentLabel42 As Label

    ''' <summary>
    ''' Blocks the calling thread until m_AutoLogUpdate turns false, so it belongs on a worker
    ''' thread. The display calls below marshal to the UI thread themselves. It runs once the loop
    ''' starts only if doit or m_AutoLogUpdate is set.
    ''' </summary>
    Sub update_tblog(Optional ByVal doit As Boolean = False)
        If doit Or m_AutoLogUpdate Then
            ' _startPending stays True for as long as the polling loop runs and is reset when it
            ' ends.
            _startPending = True
            _serviceProcess = Process.GetCurrentProcess
            Thread.Sleep(1000)
            While m_AutoLogUpdate
                If gotnewitem Then
                    Dim sb As New System.Text.StringBuilder
                    Dim strlength As Integer
                    Try
                        ' The flag is cleared before copying, so lines that arrive during the copy
                        ' set it again and get picked up on the next pass.
                        gotnewitem = False
                        ' If enumerating m_Log throws, the lines gathered so far are still shown.
                        For Each targ As String In m_Log
                            strlength += targ.Length
                            sb.AppendLine(targ)
                        Next
                    Catch ex As Exception

                    End Try

                    ' Any failure while updating the control is swallowed so the loop keeps
                    ' polling.
                    Try
                        SetDisplayText(sb.ToString)
                        ' Order matters: the caret is placed after the new text is set and before
                        ' scrolling, because ScrollToCaret scrolls to the current caret.
                        SetCaretPosition(strlength)
                        ScrollLogToEnd()
                    Catch ex As Exception

                    End Try

                End If
                ' The interval is in seconds. A value below 1 is replaced by 2 and written back,
                ' so 0 gives a 2000 ms sleep.
                If m_AutoLogUpdateTimer < 1 Then m_AutoLogUpdateTimer = 2
                Thread.Sleep(m_AutoLogUpdateTimer * 1000)
            End While
            _startPending = False

        End If
    End Sub
    ''' <summary>
    ''' Invoke re-enters this method on the UI thread and blocks the worker until the text has been
    ''' set.
    ''' </summary>
    Private Function SetDisplayText(ByVal [text] As String) As Integer
        If GetTextBox43.InvokeRequired Then
            Dim d As New SetTextHandler(AddressOf SetDisplayText)
            Me.Invoke(d, New Object() {[text]})
        Else
            GetTextBox43.Text = [text]
        End If
    End Function

    Private Function SetCaretPosition(ByVal [selectionstart] As Integer) As Integer
        If GetTextBox43.InvokeRequired Then
            Dim d As New SetSelectionStartHandler(AddressOf ApplySelectionStart)
            Me.Invoke(d, New Object() {[selectionstart]})
        Else
            GetTextBox43.SelectionStart = [selectionstart]
        End If
    End Function
    Private Function ScrollLogToEnd() As Integer
        If GetTextBox43.InvokeRequired Then
            Dim d As New ScrollToCaretHandler(AddressOf ApplyScrollToCaret)
            Me.Invoke(d)
        Else
            GetTextBox43.ScrollToCaret()
        End If
    End Function

End Class
