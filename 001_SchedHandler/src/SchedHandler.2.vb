Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Each control is a field declared WithEvents, so its events can be bound with a Handles
    ''' clause. Removing WithEvents makes any such clause fail to compile. Friend scope leaves the
    ''' controls reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents connectionLabel15 As System.Windows.Forms.Label
    Friend WithEvents connectionLabel27 As System.Windows.Forms.Label
    Friend WithEvents gprsShowDisConBubbleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents connectionLabel23 As System.Windows.Forms.Label
    Friend WithEvents disableErrorMessageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents connectionLabel11 As System.Windows.Forms.Label
    Friend WithEvents gprsAutoAttachCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents connectionLabel25 As System.Windows.Forms.Label
    Friend WithEvents gprsShowDisConBubbleTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents connectionLabel24 As System.Windows.Forms.Label
    Friend WithEvents miscTabPage As System.Windows.Forms.TabPage
    Friend WithEvents misc1Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' NumericUpDown holds its Value as a Decimal kept within Minimum and Maximum. Code that reads
    ''' the startup delay as a whole number must convert it, and under Option Strict the conversion
    ''' has to be written out.
    ''' </summary>
    Friend WithEvents autoStartDelayNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents tracingBasicSoundCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents autoStartUpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents miscLabel17 As System.Windows.Forms.Label
    Friend WithEvents miscLabel16 As System.Windows.Forms.Label
    Friend WithEvents logToFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents miscLabel14 As System.Windows.Forms.Label
    Friend WithEvents miscLabel13 As System.Windows.Forms.Label
    Friend WithEvents tracingBasicCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents miscLabel9 As System.Windows.Forms.Label
    Friend WithEvents miscLabel12 As System.Windows.Forms.Label
    Friend WithEvents miscLabel7 As System.Windows.Forms.Label
    Friend WithEvents devSwitcherTabPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The context menus and their items are fields like the controls, so a handler can be bound to
    ''' each item on its own. An item appears only in the menu whose MenuItems collection it was
    ''' added to.
    ''' </summary>
    Friend WithEvents logContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents logScreenClearMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents schedulerContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents schedulerNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents schedulerEditMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents schedulerDeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents imapIdleContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents imapIdleNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents imapIdleEditMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents imapIdleDeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents backupContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents backupBackupMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents backupRestoreMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents backupDeleteFileMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents backup3Panel As System.Windows.Forms.Panel
    Friend WithEvents gprsStatusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents panel04Three As System.Windows.Forms.Panel
    Friend WithEvents logTextBox As System.Windows.Forms.TextBox
    Friend WithEvents panel04One As System.Windows.Forms.Panel
    Friend WithEvents panel04Two As System.Windows.Forms.Panel
    Friend WithEvents imapIdle4Panel As System.Windows.Forms.Panel
    Friend WithEvents mailboxesListBox As System.Windows.Forms.ListBox
    Friend WithEvents backup4Panel As System.Windows.Forms.Panel
    Friend WithEvents backupFilesListBox As System.Windows.Forms.ListBox
    Friend WithEvents connMgr4OnePanel As System.Windows.Forms.Panel
    Friend WithEvents connMgr4TwoPanel As System.Windows.Forms.Panel
    Friend WithEvents connMgr4ThreePanel As System.Windows.Forms.Panel
    Friend WithEvents providerConnectionsListBox As System.Windows.Forms.ListBox
    Friend WithEvents registerTabPage As System.Windows.Forms.TabPage
    Friend WithEvents versionLabel As System.Windows.Forms.Label
    Friend WithEvents schedulerCopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents imapIdleCopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents backupRestoreExampleMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents tracingBasicSoundNetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents serverLabel As System.Windows.Forms.Label
    Friend WithEvents devSwitch1Panel As System.Windows.Forms.Panel
    Friend WithEvents devSwitcherLabel As System.Windows.Forms.Label
    Friend WithEvents aboutTabPage As System.Windows.Forms.TabPage
    Friend WithEvents socketTestButton As System.Windows.Forms.Button
    Friend WithEvents multiNetTestButton As System.Windows.Forms.Button
    Friend WithEvents socketGoogleButton As System.Windows.Forms.Button
    Friend WithEvents aboutButton16 As System.Windows.Forms.Button
    Friend WithEvents aboutButton15 As System.Windows.Forms.Button
#End Region

End Class
