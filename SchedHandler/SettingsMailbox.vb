''' <summary>
''' Form that edits mailbox settings and reports through Pressed_Cancel_Mailbox whether it was
''' closed by Cancel. Port and SSL edits pass through a new SchedLib.AppSettingsMailbox, and
''' whatever its properties return is written back to the control.
''' </summary>
Public Class SettingsMailbox
    ''' <summary>
    ''' Reset to False on load; only the Cancel menu item sets it True, so the caller reads it after
    ''' the form closes.
    ''' </summary>
    Public Pressed_Cancel_Mailbox As Boolean

    Private Sub ChkSaveSettings_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSaveSettings.CheckStateChanged

        ' Changes made while the form is hidden raise no message box.
        If Me.Visible = False Then Exit Sub

        If Me.ChkSaveSettings.Checked = True Then
            MsgBox(My.Resources.TXT_ERROR_DATATRANSFER_MAILBOX, MsgBoxStyle.OkOnly, My.Resources.TXT_DEBUG_WARNING)
        End If

    End Sub

    Private Sub SettingsMailbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Pressed_Cancel_Mailbox = False
        Me.Refresh()
        Me.TbBoxName.Focus()
    End Sub

    Private Sub NudPort_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NudPort.ValueChanged
        Dim lAppSettingsMailbox As New SchedLib.AppSettingsMailbox
        lAppSettingsMailbox.Port = CInt(Me.NudPort.Value)
        ' Writing back a different value raises ValueChanged again; the loop stops once the
        ' property returns the value already shown.
        Me.NudPort.Value = lAppSettingsMailbox.Port
    End Sub

    Private Sub ChkSsl_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSsl.CheckStateChanged
        Dim lAppSettingsMailbox As New SchedLib.AppSettingsMailbox
        lAppSettingsMailbox.PortSSL = Me.ChkSsl.Checked
        Me.ChkSsl.Checked = lAppSettingsMailbox.PortSSL
    End Sub

    Private Sub MiMailboxOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MiMailboxOk.Click
        Pressed_Cancel_Mailbox = False
        Me.Close()
        Me.Refresh()
    End Sub

    Private Sub MiMailboxCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MiMailboxCancel.Click
        Pressed_Cancel_Mailbox = True
        Me.Close()
        Me.Refresh()
    End Sub

    Private Sub ChkBoxActiveIdleAdv_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBoxActiveIdleAdv.CheckStateChanged
        If Me.ChkBoxActiveIdleAdv.Checked = True Then
            ' The panel's height follows the screen scale, e.g. a factor of 1.5 gives 129 pixels.
            Me.PImapIdle2.Height = 86 * MyServices.ClientApp.GetCurrentScreen.ScaleFactor
        Else
            Me.PImapIdle2.Height = 0
        End If
        Me.Refresh()
    End Sub

End Class
