' Declares the main Windows Forms window: a tabbed set of controls and menus, plus shared state
' for a service process, a worker thread, a log queue and a keyed session table. Main starts the
' program by running the form's default instance. That creates the form through the constructor,
' which builds the controls before any other member can use them. The form stays up until it is
' closed. Closing the main form ends Application.Run, and Dispose then releases the component
' container before the base form releases its child controls.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SchedHandler
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is Friend WithEvents. Any procedure in the class with a Handles clause
    ''' on the field is attached to whatever object the field currently holds. Assigning a new
    ''' object detaches those handlers from the old one and attaches them to the new one. Friend
    ''' lets any code in the same assembly read or change these controls directly.
    ''' </summary>
    Friend WithEvents _mainTabControl As System.Windows.Forms.TabControl
    ''' <summary>
    ''' MainMenu, MenuItem and ContextMenu are the older Windows Forms menu classes. A MenuItem
    ''' raises Click only while it is enabled. A ContextMenu appears only on controls whose
    ''' ContextMenu property points to it.
    ''' </summary>
    Friend WithEvents _mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents _exitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _mainMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleMailboxNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerProfileNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _thirdMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _serviceStatusMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _serviceStartMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _serviceStopMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _providerConnectionContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _alwaysOnMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _alwaysOffMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _enableMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _disableMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _mainTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _panel01 As System.Windows.Forms.Panel
    Friend WithEvents _mainInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _panel02 As System.Windows.Forms.Panel
    Friend WithEvents _panel03 As System.Windows.Forms.Panel
    Friend WithEvents _startButton As System.Windows.Forms.Button
    Friend WithEvents _statusButton As System.Windows.Forms.Button
    Friend WithEvents _stopButton As System.Windows.Forms.Button
    Friend WithEvents _panel04 As System.Windows.Forms.Panel
    Friend WithEvents _logUpdateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _logLabel As System.Windows.Forms.Label
    Friend WithEvents _schedulerInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _schedulerTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _scheduler2Panel As System.Windows.Forms.Panel
    Friend WithEvents _scheduler1Panel As System.Windows.Forms.Panel
    Friend WithEvents _schedulerLabel As System.Windows.Forms.Label
    Friend WithEvents _schedDeleteButton As System.Windows.Forms.Button
    Friend WithEvents _schedEditButton As System.Windows.Forms.Button
    Friend WithEvents _schedNewButton As System.Windows.Forms.Button
    Friend WithEvents _imapIdleTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _imapIdle1Panel As System.Windows.Forms.Panel
    Friend WithEvents _imapIdleLabel As System.Windows.Forms.Label
    Friend WithEvents _imapIdle2Panel As System.Windows.Forms.Panel
    Friend WithEvents _deleteButton As System.Windows.Forms.Button
    Friend WithEvents _editButton As System.Windows.Forms.Button
    Friend WithEvents _newButton As System.Windows.Forms.Button
    Friend WithEvents _backupTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _backup2Panel As System.Windows.Forms.Panel
    Friend WithEvents _backup1Panel As System.Windows.Forms.Panel
    Friend WithEvents _backupPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _backupPathLabel As System.Windows.Forms.Label
    Friend WithEvents _backupInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _imapIdle3Panel As System.Windows.Forms.Panel
    Friend WithEvents _backupButton As System.Windows.Forms.Button
    Friend WithEvents _deleteFileButton As System.Windows.Forms.Button
    Friend WithEvents _restoreButton As System.Windows.Forms.Button
    Friend WithEvents _connectionMgrTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _connMgr5Panel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr4Panel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr3Panel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr2Panel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr1Panel As System.Windows.Forms.Panel
    Friend WithEvents _connectionLabel19 As System.Windows.Forms.Label
    Friend WithEvents _gprsStartButton As System.Windows.Forms.Button
    Friend WithEvents _gprsStopButton As System.Windows.Forms.Button
    Friend WithEvents _connectionLabel18 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum. Storing it in an Integer
    ''' needs an explicit conversion, and setting it outside that range throws.
    ''' </summary>
    Friend WithEvents _gprsIdleTimeNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _connectionLabel22 As System.Windows.Forms.Label
    Friend WithEvents _connectionLabel21 As System.Windows.Forms.Label
    Friend WithEvents _connectionLabel20 As System.Windows.Forms.Label
    Friend WithEvents _gprsAlwaysOnCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _connectionLabel15 As System.Windows.Forms.Label
    Friend WithEvents _connectionLabel27 As System.Windows.Forms.Label
    Friend WithEvents _gprsShowDisConBubbleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _connectionLabel23 As System.Windows.Forms.Label
    Friend WithEvents _disableErrorMessageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _connectionLabel11 As System.Windows.Forms.Label
    Friend WithEvents _gprsAutoAttachCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _connectionLabel25 As System.Windows.Forms.Label
    Friend WithEvents _gprsShowDisConBubbleTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _connectionLabel24 As System.Windows.Forms.Label
    Friend WithEvents _miscTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _misc1Panel As System.Windows.Forms.Panel
    Friend WithEvents _autoStartDelayNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _tracingBasicSoundCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _autoStartUpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _miscLabel17 As System.Windows.Forms.Label
    Friend WithEvents _miscLabel16 As System.Windows.Forms.Label
    Friend WithEvents _logToFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _miscLabel14 As System.Windows.Forms.Label
    Friend WithEvents _miscLabel13 As System.Windows.Forms.Label
    Friend WithEvents _tracingBasicCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _miscLabel9 As System.Windows.Forms.Label
    Friend WithEvents _miscLabel12 As System.Windows.Forms.Label
    Friend WithEvents _miscLabel7 As System.Windows.Forms.Label
    Friend WithEvents _devSwitcherTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _logContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _logScreenClearMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _schedulerNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerEditMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _schedulerDeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _imapIdleNewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleEditMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleDeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _backupContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _backupBackupMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _backupRestoreMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _backupDeleteFileMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _backup3Panel As System.Windows.Forms.Panel
    Friend WithEvents _gprsStatusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _panel04Three As System.Windows.Forms.Panel
    Friend WithEvents _logTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _panel04One As System.Windows.Forms.Panel
    Friend WithEvents _panel04Two As System.Windows.Forms.Panel
    Friend WithEvents _imapIdle4Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' ListBox.SelectedIndex is -1 when no item is selected. Any code that reads the selected item
    ''' must test for that before indexing into Items.
    ''' </summary>
    Friend WithEvents _mailboxesListBox As System.Windows.Forms.ListBox
    Friend WithEvents _backup4Panel As System.Windows.Forms.Panel
    Friend WithEvents _backupFilesListBox As System.Windows.Forms.ListBox
    Friend WithEvents _connMgr4OnePanel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr4TwoPanel As System.Windows.Forms.Panel
    Friend WithEvents _connMgr4ThreePanel As System.Windows.Forms.Panel
    Friend WithEvents _providerConnectionsListBox As System.Windows.Forms.ListBox
    Friend WithEvents _registerTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _versionLabel As System.Windows.Forms.Label
    Friend WithEvents _schedulerCopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _imapIdleCopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _backupRestoreExampleMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _tracingBasicSoundNetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _serverLabel As System.Windows.Forms.Label
    Friend WithEvents _devSwitch1Panel As System.Windows.Forms.Panel
    Friend WithEvents _devSwitcherLabel As System.Windows.Forms.Label
    Friend WithEvents _aboutTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _socketTestButton As System.Windows.Forms.Button
    Friend WithEvents _multiNetTestButton As System.Windows.Forms.Button
    Friend WithEvents _socketGoogleButton As System.Windows.Forms.Button
    Friend WithEvents _aboutButton16 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton15 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton12 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton11 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton8 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton4 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton13 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton14 As System.Windows.Forms.Button
    Friend WithEvents _aboutLabel33 As System.Windows.Forms.Label
    Friend WithEvents _aboutLabel32 As System.Windows.Forms.Label
    Friend WithEvents _aboutLabel31 As System.Windows.Forms.Label
    Friend WithEvents _aboutLabel1 As System.Windows.Forms.Label
    Friend WithEvents _aboutButton1 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton2 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton9 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton10 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton6 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton7 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton5 As System.Windows.Forms.Button
    Friend WithEvents _aboutButton3 As System.Windows.Forms.Button
    Friend WithEvents _aboutPanel1 As System.Windows.Forms.Panel
    Friend WithEvents _aboutTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents _about1Panel As System.Windows.Forms.Panel
    Friend WithEvents _aboutLabel26 As System.Windows.Forms.Label
    Friend WithEvents _register1Panel As System.Windows.Forms.Panel
    Friend WithEvents _emailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _nicknameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _registerLabel36 As System.Windows.Forms.Label
    Friend WithEvents _registerLabel37 As System.Windows.Forms.Label
    Friend WithEvents _registerButton As System.Windows.Forms.Button
    Friend WithEvents _registerPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _registerLabel34 As System.Windows.Forms.Label
    Friend WithEvents _registerLabel41 As System.Windows.Forms.Label
    Friend WithEvents _tracingLevelNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _tracingLabel28 As System.Windows.Forms.Label
    Friend WithEvents _tracingImapTrafficCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _tracingLabel35 As System.Windows.Forms.Label
    Friend WithEvents _schedulerExecuteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _scheduler3_1Panel As System.Windows.Forms.Panel
    Friend WithEvents _schedPlansListBox As System.Windows.Forms.ListBox
    Friend WithEvents _scheduler3Panel As System.Windows.Forms.Panel
    Friend WithEvents _scaleCheckPanel As System.Windows.Forms.Panel
    Friend WithEvents _testPowerTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _testPowerPanel As System.Windows.Forms.Panel
    Friend WithEvents _test1Button As System.Windows.Forms.Button
    Friend WithEvents _test4Button As System.Windows.Forms.Button
    Friend WithEvents _test3Button As System.Windows.Forms.Button
    Friend WithEvents _test2Button As System.Windows.Forms.Button
    Friend WithEvents _clearLogButton As System.Windows.Forms.Button
    Friend WithEvents _test6Button As System.Windows.Forms.Button
    Friend WithEvents _test5Button As System.Windows.Forms.Button
    Friend WithEvents _test8Button As System.Windows.Forms.Button
    Friend WithEvents _test7Button As System.Windows.Forms.Button
    Friend WithEvents _sendEmailFromAccountComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _emailAccountLabel As System.Windows.Forms.Label
    Friend WithEvents _sendEmailLabel30 As System.Windows.Forms.Label
    Friend WithEvents _sendEmailLabel40 As System.Windows.Forms.Label
    Friend WithEvents _paymentIdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _paymentLabel39 As System.Windows.Forms.Label
    Friend WithEvents _paymentLabel42 As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts at 1. Because it is a Public field, any code can overwrite it at any time without a
    ''' lock.
    ''' </summary>
    Public ScaleFactor As Integer = 1
    ''' <summary>
    ''' Like the other Public fields below, this has no synchronization of its own. Reads and writes
    ''' from a thread other than the UI thread are not ordered against each other unless the caller
    ''' locks.
    ''' </summary>
    Public DisableHandler As Boolean
    ''' <summary>
    ''' Exists only to be the target of SyncLock. Keeping it Private stops outside code from locking
    ''' on it. Assigning it once means every SyncLock on the field uses the same instance; replacing
    ''' it would let two threads hold "the lock" at the same time.
    ''' </summary>
    Private _stateLock As Object = New Object
    ''' <summary>
    ''' Nothing until assigned, so callers must test it before use. A Process object holds an
    ''' operating-system handle that stays open until Dispose or Close is called.
    ''' </summary>
    Private _serviceProcess As Process

    Public m_AutoStartService As Boolean
    Public m_AutoLogUpdate As Boolean
    Public m_AutoLogUpdateTimer As Integer
    ''' <summary>
    ''' Written out as False, although a Boolean field already defaults to False.
    ''' </summary>
    Public InitStartDone As Boolean = False
    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Private _activeSession As LockHolder

    Public gotnewitem As Boolean

    ''' <summary>
    ''' Starts at -1, the same value ListBox.SelectedIndex uses for "no selection". An index of -1
    ''' must never be used to read from a collection.
    ''' </summary>
    Private _selectedIndex As Integer = -1

    Public StartServiceError As Boolean
    ''' <summary>
    ''' Declared WithEvents, so Handles clauses for SchedulerWorker events follow whichever instance
    ''' is assigned here. Setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents _clientThread As SchedulerWorker

    ''' <summary>
    ''' A second private lock object, separate from _stateLock. Sections that take both locks must
    ''' always take them in the same order, or two threads can deadlock.
    ''' </summary>
    Private _sessionLock As Object = New Object

    ''' <summary>
    ''' Uses the default comparer, so keys are case-sensitive and ordinal. Add throws on a duplicate
    ''' key, while the indexer setter silently replaces the existing entry. Dictionary does not
    ''' synchronize its members, so access from more than one thread must be serialized.
    ''' </summary>
    Private _sessions As New Dictionary(Of String, LockHolder)

    'log class
    Public m_Log As New Queue(Of String)
    ''' <summary>
    ''' m_Log above is a Queue(Of T), which does not synchronize its own members. Enqueue and
    ''' Dequeue from different threads therefore have to run under one shared lock. Like the other
    ''' lock fields, this object is private and assigned once, so every SyncLock on it uses the same
    ''' instance.
    ''' </summary>
    Private _logLock As Object = New Object

    Private _startPending As Boolean
    ''' <summary>
    ''' A Thread object can be started only once; calling Start again throws ThreadStateException.
    ''' Each new run of background work needs a fresh Thread assigned to this field.
    ''' </summary>
    Private _workerThread As Thread

    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent creates it. That call therefore has
    ''' to come first, before any code in the constructor or an event handler touches a control.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shared entry point, so it runs before any instance of the form exists.
    ''' </summary>
    Public Shared Sub Main()
        ' My.Forms.SchedHandler returns the project's default instance, creating it through New on
        ' first access. Application.Run shows that instance and runs the message loop on the
        ' calling thread until the form closes. Code elsewhere that uses My.Forms.SchedHandler
        ' reaches this same window; a separately created New SchedHandler would be a different
        ' window.
        Application.Run(My.Forms.SchedHandler)
    End Sub

    ''' <summary>
    ''' Marks the method so the debugger steps over it instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True when the call comes from Dispose or from closing the form. It is False
        ' when the call comes from the finalizer, where other managed objects may already be
        ' finalized and must not be touched. _components can still be Nothing if nothing was ever
        ' added to it, hence the check.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Called whether or not disposing is True, and called last, so the base form can release
        ' its own resources and its child controls after the container is gone.
        MyBase.Dispose(disposing)
    End Sub

End Class
