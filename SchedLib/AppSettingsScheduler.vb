' Holds the scheduler's configuration as a flat set of properties and moves it to and from the
' attributes of one XmlElement. Save writes every property as an attribute, and Load reads the
' same attributes back. Each Save/Load pair uses the same key argument, so the two lists must stay
' in step when a setting is added or renamed. String properties for paths, commands and process
' names go through a setter that rewrites the text with Replace, so both a caller's assignment and
' Load store the rewritten form. Load tolerates missing or malformed attributes by tracing the
' error and moving on, which leaves the affected property unchanged. Option Strict Off lets Save
' hand Integer and Boolean values to SetAttribute without converting them explicitly.
Option Strict Off
Imports System.Xml
Imports SchedLib.Win32

''' <summary>
''' No constructor is shown, so a fresh instance starts with False booleans, zero integers and
''' Nothing strings until Load or a caller fills them. Load overwrites only the properties whose
''' attribute parses.
''' </summary>
Public Class AppSettingsScheduler

    Public Property SchedulerServiceName As String
    Public Property SchedulerServiceActive As Boolean
    Public Property TimePlanActive As Boolean
    Public Property TimePlanList As String

    Public Property ScanImapIdleActive As Boolean
    Public Property ScanImapIdleList As String
    Public Property ScanImapIdleEmailEXISTSReset As Boolean
    Public Property ScanImapIdleFileExistActive As Boolean
    ''' <summary>
    ''' Backing field for ScanImapIdleFileExist. It holds the text after the setter's replacement,
    ''' and the getter returns it unchanged.
    ''' </summary>
    Private FileExist As String
    Public Property ScanImapIdleFileExist As String
        Set(value As String)
            ' The length test looks at the concatenation, not at value alone. When the length
            ' exceeds one, each occurrence of the first search text in value is replaced by the
            ' second; otherwise value is kept as given. The same rule and arguments recur in every
            ' path, command and process-name setter below.
            If Len(c.y(2057441682) + value) > 1 Then
                Me.FileExist = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.FileExist = value
            End If
        End Set
        Get
            Return Me.FileExist
        End Get
    End Property

    Public Property ScanImapIdleFileNotExistActive As Boolean
    Private FileNotExist As String
    ''' <summary>
    ''' Same replacement rule as ScanImapIdleFileExist, with its own backing field and its own
    ''' Active flag, so the exist and not-exist checks are configured separately.
    ''' </summary>
    Public Property ScanImapIdleFileNotExist As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.FileNotExist = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.FileNotExist = value
            End If
        End Set
        Get
            Return Me.FileNotExist
        End Get
    End Property

    Public Property ScanImapIdleApplRunningActive As Boolean
    Private ApplRunning As String
    Public Property ScanImapIdleApplRunning As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.ApplRunning = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.ApplRunning = value
            End If
        End Set
        Get
            Return Me.ApplRunning
        End Get
    End Property

    Public Property ScanImapIdleApplNotRunningActive As Boolean
    Private ApplNotRunning As String
    Public Property ScanImapIdleApplNotRunning As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.ApplNotRunning = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.ApplNotRunning = value
            End If
        End Set
        Get
            Return Me.ApplNotRunning
        End Get
    End Property

    ''' <summary>
    ''' ScanFileExist and the three string properties after it repeat the ScanImapIdle file and
    ''' application settings but keep separate backing fields and attributes, so the two groups can
    ''' hold different paths and names.
    ''' </summary>
    Public Property ScanFileExistActive As Boolean
    Private FileExistNoIdle As String
    Public Property ScanFileExist As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.FileExistNoIdle = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.FileExistNoIdle = value
            End If
        End Set
        Get
            Return Me.FileExistNoIdle
        End Get
    End Property

    Public Property ScanFileNotExistActive As Boolean
    Private FileNotExistNoIdle As String
    Public Property ScanFileNotExist As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.FileNotExistNoIdle = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.FileNotExistNoIdle = value
            End If
        End Set
        Get
            Return Me.FileNotExistNoIdle
        End Get
    End Property

    Public Property ScanApplRunningActive As Boolean
    Private ApplRunningNoIdle As String
    Public Property ScanApplRunning As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.ApplRunningNoIdle = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.ApplRunningNoIdle = value
            End If
        End Set
        Get
            Return Me.ApplRunningNoIdle
        End Get
    End Property

    Public Property ScanApplNotRunningActive As Boolean
    Private ApplNotRunningNoIdle As String
    Public Property ScanApplNotRunning As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me.ApplNotRunningNoIdle = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me.ApplNotRunningNoIdle = value
            End If
        End Set
        Get
            Return Me.ApplNotRunningNoIdle
        End Get
    End Property

    Public Property ScanWheelTimeActive As Boolean
    Public Property ScanWheelTime As Integer

    Public Property ExecutePollMailboxActive As Boolean
    Public Property ExecutePollMailboxList As String
    Public Property ExecutePollMailboxWaitForAnswer As Boolean

    Public Property ExecuteNetworkConnectionActive As Boolean
    Public Property ExecuteNetworkConnectionADV As Boolean
    Public Property ExecuteNetworkConnectionServer As String
    Public Property ExecuteNetworkConnectionServerPort As Integer
    Public Property ExecuteNetworkConnectionServerPortSSL As Boolean
    ''' <summary>
    ''' Uses -1 as the value that ExecuteNetworkConnectionUseSpecific treats as not specific. Any
    ''' other number makes that property True.
    ''' </summary>
    Public Property ExecuteNetworkConnection As Integer
    Public ReadOnly Property ExecuteNetworkConnectionUseSpecific() As Boolean
        Get
            ' Any value other than -1 counts, including 0. For 3 the result is True; for -1 it is
            ' False.
            Return ExecuteNetworkConnection <> -1
        End Get
    End Property
    Public Property ExecuteNetworkConnectionAlternative As Boolean
    Public Property ExecuteNetworkConnectionStrict As Boolean
    Public Property ExecuteNetworkConnectionRoaming As Boolean
    Public Property ExecuteNetworkConnectionRefresh As Integer
    Public Property ExecuteNetworkConnectionReset As Boolean
    Public Property ExecuteNetworkConnectionRestart As Boolean
    Public Property ExecuteNetworkConnectionDoNotReset As Boolean

    Public Property ExecuteCmdActive As Boolean
    ''' <summary>
    ''' Backing field set through the ExecuteCmd property, so it holds the replaced form whenever
    ''' the value came through that property.
    ''' </summary>
    Private _ExecuteCmd As String
    Public Property ExecuteCmd As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me._ExecuteCmd = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me._ExecuteCmd = value
            End If
        End Set
        Get
            Return Me._ExecuteCmd
        End Get
    End Property
    ''' <summary>
    ''' Unlike ExecuteCmd, this is an auto-property, so the parameter text is stored and saved
    ''' without the replacement step.
    ''' </summary>
    Public Property ExecuteCmdParameter As String

    Public Property ExecuteCreateActive As Boolean
    Private _ExecuteCreate As String
    Public Property ExecuteCreate As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me._ExecuteCreate = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me._ExecuteCreate = value
            End If
        End Set
        Get
            Return Me._ExecuteCreate
        End Get
    End Property

    Public Property ExecuteDeleteActive As Boolean
    Private _ExecuteDelete As String
    Public Property ExecuteDelete As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me._ExecuteDelete = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me._ExecuteDelete = value
            End If
        End Set
        Get
            Return Me._ExecuteDelete
        End Get
    End Property

    Public Property ExecuteKillActive As Boolean
    Private _ExecuteKill As String
    Public Property ExecuteKill As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me._ExecuteKill = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me._ExecuteKill = value
            End If
        End Set
        Get
            Return Me._ExecuteKill
        End Get
    End Property

    Public Property ExecutePlaySoundActive As Boolean
    Private _ExecutePlaySound As String
    Public Property ExecutePlaySound As String
        Set(value As String)
            If Len(c.y(2057441682) + value) > 1 Then
                Me._ExecutePlaySound = value.Replace(c.y(2057441690), c.y(2057441666))
            Else
                Me._ExecutePlaySound = value
            End If
        End Set
        Get
            Return Me._ExecutePlaySound
        End Get
    End Property

    ''' <summary>
    ''' Saved and loaded as its own attribute alongside the Radio, GPRS, Wlan and Bluetooth groups.
    ''' Each group has its own Active flag plus separate On, Off and Toggle booleans.
    ''' </summary>
    Public Property ExecuteSwitchActive As Boolean

    Public Property ExecuteSwitchRadioActive As Boolean
    Public Property ExecuteSwitchRadioOn As Boolean
    Public Property ExecuteSwitchRadioOff As Boolean
    Public Property ExecuteSwitchRadioToggle As Boolean

    Public Property ExecuteSwitchGPRSActive As Boolean
    Public Property ExecuteSwitchGPRSOn As Boolean
    Public Property ExecuteSwitchGPRSOff As Boolean
    Public Property ExecuteSwitchGPRSToggle As Boolean

    Public Property ExecuteSwitchWlanActive As Boolean
    Public Property ExecuteSwitchWlanOn As Boolean
    Public Property ExecuteSwitchWlanOff As Boolean
    Public Property ExecuteSwitchWlanToggle As Boolean

    Public Property ExecuteSwitchBluetoothActive As Boolean
    Public Property ExecuteSwitchBluetoothOn As Boolean
    Public Property ExecuteSwitchBluetoothOff As Boolean
    Public Property ExecuteSwitchBluetoothToggle As Boolean

    ''' <summary>
    ''' A second, separate set of Bluetooth flags with its own attributes. Nothing in this class
    ''' links it to the group above.
    ''' </summary>
    Public Property ExecuteSwitchBluetoothActiveAlt As Boolean
    Public Property ExecuteSwitchBluetoothOnAlt As Boolean
    Public Property ExecuteSwitchBluetoothOffAlt As Boolean
    Public Property ExecuteSwitchBluetoothToggleAlt As Boolean

    Public Property ExecuteRegKeyGPRSActive As Boolean
    Public Property ExecuteRegKeyGPRSAlwaysOn As Boolean
    ''' <summary>
    ''' Like ScanWheelTime and ExecutePowerSleepTime, this Integer is saved as text and parsed back
    ''' with Integer.Parse. Non-numeric text leaves the previous value in place.
    ''' </summary>
    Public Property ExecuteRegKeyGPRSIdleTime As Integer

    Public Property ExecutePowerWakeupActive As Boolean
    Public Property ExecutePowerSleepActive As Boolean
    Public Property ExecutePowerSleepTime As Integer
    Public Property ExecutePowerSleepAlter As Boolean

    ''' <summary>
    ''' Writes every property as an attribute of pEle. SetAttribute replaces an attribute of the
    ''' same name if one exists, so saving twice into the same element updates values rather than
    ''' duplicating them. Booleans are written as True or False, the form Boolean.Parse in Load
    ''' accepts.
    ''' </summary>
    Public Sub Save(ByVal pEle As XmlElement)
        ' Each key argument here must match the one Load passes to GetAttribute for the same
        ' property. For example, this key is read back into SchedulerServiceName.
        pEle.SetAttribute(c.y(2057442264), SchedulerServiceName)
        pEle.SetAttribute(c.y(2057442293), SchedulerServiceActive.ToString)
        pEle.SetAttribute(c.y(2057442192), TimePlanActive.ToString)
        pEle.SetAttribute(c.y(2057442187), TimePlanList)
        pEle.SetAttribute(c.y(2057442232), ScanImapIdleActive.ToString)
        pEle.SetAttribute(c.y(2057442135), ScanImapIdleList)
        pEle.SetAttribute(c.y(2057442120), ScanImapIdleEmailEXISTSReset.ToString)
        pEle.SetAttribute(c.y(2057442157), ScanImapIdleFileExistActive.ToString)
        ' The getter returns the already-replaced text, so that is what gets written. Load passes
        ' it through the setter again on the way back.
        pEle.SetAttribute(c.y(2057442099), ScanImapIdleFileExist)
        pEle.SetAttribute(c.y(2057442095), ScanImapIdleFileNotExistActive.ToString)
        pEle.SetAttribute(c.y(2057442034), ScanImapIdleFileNotExist)
        pEle.SetAttribute(c.y(2057441939), ScanImapIdleApplRunningActive.ToString)
        pEle.SetAttribute(c.y(2057441975), ScanImapIdleApplRunning)
        pEle.SetAttribute(c.y(2057441873), ScanImapIdleApplNotRunningActive.ToString)
        pEle.SetAttribute(c.y(2057441914), ScanImapIdleApplNotRunning)
        pEle.SetAttribute(c.y(2057441817), ScanWheelTimeActive.ToString)
        pEle.SetAttribute(c.y(2057441847), ScanWheelTime.ToString)
        pEle.SetAttribute(c.y(2057441835), ScanFileExistActive.ToString)
        pEle.SetAttribute(c.y(2057442753), ScanFileExist)
        pEle.SetAttribute(c.y(2057442805), ScanFileNotExistActive.ToString)
        pEle.SetAttribute(c.y(2057442704), ScanFileNotExist)
        pEle.SetAttribute(c.y(2057442697), ScanApplRunningActive.ToString)
        pEle.SetAttribute(c.y(2057442725), ScanApplRunning)
        pEle.SetAttribute(c.y(2057442655), ScanApplNotRunningActive.ToString)
        pEle.SetAttribute(c.y(2057442680), ScanApplNotRunning)
        pEle.SetAttribute(c.y(2057442583), ExecutePollMailboxActive.ToString)
        pEle.SetAttribute(c.y(2057442608), ExecutePollMailboxList)
        pEle.SetAttribute(c.y(2057442515), ExecutePollMailboxWaitForAnswer.ToString)
        pEle.SetAttribute(c.y(2057442549), ExecuteNetworkConnectionActive.ToString)
        pEle.SetAttribute(c.y(2057442456), ExecuteNetworkConnectionServer)
        ' Passed without ToString. With Option Strict Off the Integer is converted to String
        ' implicitly, and Load parses it back with Integer.Parse.
        pEle.SetAttribute(c.y(2057442467), ExecuteNetworkConnectionServerPort)
        ' The Boolean is converted implicitly to True or False, the same text ToString would give,
        ' so Boolean.Parse in Load reads it back.
        pEle.SetAttribute(c.y(2057442378), ExecuteNetworkConnectionServerPortSSL)
        pEle.SetAttribute(c.y(2057442326), ExecuteNetworkConnectionADV.ToString)
        pEle.SetAttribute(c.y(2057442356), ExecuteNetworkConnection.ToString)
        pEle.SetAttribute(c.y(2057443285), ExecuteNetworkConnectionAlternative.ToString)
        pEle.SetAttribute(c.y(2057443299), ExecuteNetworkConnectionStrict.ToString)
        pEle.SetAttribute(c.y(2057443206), ExecuteNetworkConnectionRoaming.ToString)
        pEle.SetAttribute(c.y(2057443240), ExecuteNetworkConnectionRefresh.ToString)
        pEle.SetAttribute(c.y(2057443186), ExecuteNetworkConnectionReset.ToString)
        pEle.SetAttribute(c.y(2057443094), ExecuteNetworkConnectionRestart.ToString)
        pEle.SetAttribute(c.y(2057443128), ExecuteNetworkConnectionDoNotReset.ToString)
        pEle.SetAttribute(c.y(2057443015), ExecuteCmdActive.ToString)
        pEle.SetAttribute(c.y(2057443064), ExecuteCmd)
        pEle.SetAttribute(c.y(2057443055), ExecuteCmdParameter)
        pEle.SetAttribute(c.y(2057442949), ExecuteCreateActive.ToString)
        pEle.SetAttribute(c.y(2057442979), ExecuteCreate)
        pEle.SetAttribute(c.y(2057442903), ExecuteDeleteActive.ToString)
        pEle.SetAttribute(c.y(2057442893), ExecuteDelete)
        pEle.SetAttribute(c.y(2057442913), ExecuteKillActive.ToString)
        pEle.SetAttribute(c.y(2057442841), ExecuteKill)
        pEle.SetAttribute(c.y(2057442831), ExecutePlaySoundActive.ToString)
        pEle.SetAttribute(c.y(2057442858), ExecutePlaySound)
        pEle.SetAttribute(c.y(2057443779), ExecuteSwitchActive.ToString)
        pEle.SetAttribute(c.y(2057443833), ExecuteSwitchRadioActive.ToString)
        ' These On, Off and Toggle flags rely on the same implicit Boolean-to-String conversion.
        ' Their Active flags use ToString explicitly, which yields the same text.
        pEle.SetAttribute(c.y(2057443738), ExecuteSwitchRadioOn)
        pEle.SetAttribute(c.y(2057443767), ExecuteSwitchRadioOff)
        pEle.SetAttribute(c.y(2057443667), ExecuteSwitchRadioToggle)
        pEle.SetAttribute(c.y(2057443660), ExecuteSwitchGPRSActive.ToString)
        pEle.SetAttribute(c.y(2057443694), ExecuteSwitchGPRSOn)
        pEle.SetAttribute(c.y(2057443588), ExecuteSwitchGPRSOff)
        pEle.SetAttribute(c.y(2057443617), ExecuteSwitchGPRSToggle)
        pEle.SetAttribute(c.y(2057443523), ExecuteSwitchWlanActive.ToString)
        pEle.SetAttribute(c.y(2057443581), ExecuteSwitchWlanOn)
        pEle.SetAttribute(c.y(2057443483), ExecuteSwitchWlanOff)
        pEle.SetAttribute(c.y(2057443504), ExecuteSwitchWlanToggle)
        pEle.SetAttribute(c.y(2057443410), ExecuteSwitchBluetoothActive.ToString)
        pEle.SetAttribute(c.y(2057443447), ExecuteSwitchBluetoothOn)
        pEle.SetAttribute(c.y(2057443344), ExecuteSwitchBluetoothOff)
        pEle.SetAttribute(c.y(2057443376), ExecuteSwitchBluetoothToggle)
        pEle.SetAttribute(c.y(2057444309), ExecuteSwitchBluetoothActiveAlt.ToString)
        pEle.SetAttribute(c.y(2057444351), ExecuteSwitchBluetoothOnAlt)
        pEle.SetAttribute(c.y(2057444253), ExecuteSwitchBluetoothOffAlt)
        pEle.SetAttribute(c.y(2057444258), ExecuteSwitchBluetoothToggleAlt)
        pEle.SetAttribute(c.y(2057444164), ExecuteRegKeyGPRSActive.ToString)
        pEle.SetAttribute(c.y(2057444198), ExecuteRegKeyGPRSAlwaysOn.ToString)
        pEle.SetAttribute(c.y(2057444102), ExecuteRegKeyGPRSIdleTime.ToString)
        pEle.SetAttribute(c.y(2057444134), ExecutePowerWakeupActive.ToString)
        pEle.SetAttribute(c.y(2057444039), ExecutePowerSleepActive.ToString)
        pEle.SetAttribute(c.y(2057444065), ExecutePowerSleepTime.ToString)
        pEle.SetAttribute(c.y(2057443997), ExecutePowerSleepAlter.ToString)
    End Sub

    ''' <summary>
    ''' Reads each attribute back into its property in the order Save writes them. A missing
    ''' attribute comes back from GetAttribute as an empty string, which Boolean.Parse and
    ''' Integer.Parse reject. The handler then traces the failure and resumes at the next line, so
    ''' one bad value does not stop the rest from loading.
    ''' </summary>
    Public Sub Load(ByVal pEle As XmlElement)
        ' Unstructured handling is what makes Resume Next possible. A Try block could not continue
        ' at the statement after the one that failed.
        On Error GoTo ErrorHandler

        ' Read first so the message and trace text in the handler can name the service when a
        ' later attribute fails. A missing attribute yields an empty name here rather than an
        ' error.
        SchedulerServiceName = pEle.GetAttribute(c.y(2057442264))
        ' When parsing fails, the assignment does not happen, and SchedulerServiceActive keeps its
        ' value from before Load, which is False on a fresh instance.
        SchedulerServiceActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442293)))
        TimePlanActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442192)))
        TimePlanList = pEle.GetAttribute(c.y(2057442187))

        ScanImapIdleActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442232)))
        ScanImapIdleList = pEle.GetAttribute(c.y(2057442135))

        ScanImapIdleEmailEXISTSReset = Boolean.Parse(pEle.GetAttribute(c.y(2057442120)))

        ScanImapIdleFileExistActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442157)))
        ' Assigning through the property applies the setter's replacement rule to the loaded text.
        ScanImapIdleFileExist = pEle.GetAttribute(c.y(2057442099))
        ScanImapIdleFileNotExistActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442095)))
        ScanImapIdleFileNotExist = pEle.GetAttribute(c.y(2057442034))
        ScanImapIdleApplRunningActive = Boolean.Parse(pEle.GetAttribute(c.y(2057441939)))
        ScanImapIdleApplRunning = pEle.GetAttribute(c.y(2057441975))
        ScanImapIdleApplNotRunningActive = Boolean.Parse(pEle.GetAttribute(c.y(2057441873)))
        ScanImapIdleApplNotRunning = pEle.GetAttribute(c.y(2057441914))

        ScanWheelTimeActive = Boolean.Parse(pEle.GetAttribute(c.y(2057441817)))
        ' Example: if this attribute is absent, Integer.Parse of an empty string throws
        ' FormatException and the handler traces it. Resume Next then continues at
        ' ScanFileExistActive, and ScanWheelTime stays as it was. Integer.Parse uses the current
        ' culture.
        ScanWheelTime = Integer.Parse(pEle.GetAttribute(c.y(2057441847)))
        ScanFileExistActive = Boolean.Parse(pEle.GetAttribute(c.y(2057441835)))
        ScanFileExist = pEle.GetAttribute(c.y(2057442753))
        ScanFileNotExistActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442805)))
        ScanFileNotExist = pEle.GetAttribute(c.y(2057442704))
        ScanApplRunningActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442697)))
        ScanApplRunning = pEle.GetAttribute(c.y(2057442725))
        ScanApplNotRunningActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442655)))
        ScanApplNotRunning = pEle.GetAttribute(c.y(2057442680))

        ExecutePollMailboxActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442583)))
        ExecutePollMailboxList = pEle.GetAttribute(c.y(2057442608))
        ExecutePollMailboxWaitForAnswer = Boolean.Parse(pEle.GetAttribute(c.y(2057442515)))

        ExecuteNetworkConnectionActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442549)))
        ExecuteNetworkConnectionServer = pEle.GetAttribute(c.y(2057442456))
        ExecuteNetworkConnectionServerPort = Integer.Parse(pEle.GetAttribute(c.y(2057442467)))
        ExecuteNetworkConnectionServerPortSSL = Boolean.Parse(pEle.GetAttribute(c.y(2057442378)))

        ExecuteNetworkConnectionADV = Boolean.Parse(pEle.GetAttribute(c.y(2057442326)))
        ' The text -1 written by Save parses back to -1, so ExecuteNetworkConnectionUseSpecific is
        ' still False after a save and load.
        ExecuteNetworkConnection = Integer.Parse(pEle.GetAttribute(c.y(2057442356)))
        ExecuteNetworkConnectionAlternative = Boolean.Parse(pEle.GetAttribute(c.y(2057443285)))
        ExecuteNetworkConnectionStrict = Boolean.Parse(pEle.GetAttribute(c.y(2057443299)))
        ExecuteNetworkConnectionRoaming = Boolean.Parse(pEle.GetAttribute(c.y(2057443206)))
        ExecuteNetworkConnectionRefresh = Integer.Parse(pEle.GetAttribute(c.y(2057443240)))
        ExecuteNetworkConnectionReset = Boolean.Parse(pEle.GetAttribute(c.y(2057443186)))
        ExecuteNetworkConnectionRestart = Boolean.Parse(pEle.GetAttribute(c.y(2057443094)))
        ExecuteNetworkConnectionDoNotReset = Boolean.Parse(pEle.GetAttribute(c.y(2057443128)))

        ExecuteCmdActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443015)))
        ' Goes through the ExecuteCmd setter, while ExecuteCmdParameter on the next line is stored
        ' exactly as read.
        ExecuteCmd = pEle.GetAttribute(c.y(2057443064))
        ExecuteCmdParameter = pEle.GetAttribute(c.y(2057443055))

        ExecuteCreateActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442949)))
        ExecuteCreate = pEle.GetAttribute(c.y(2057442979))
        ExecuteDeleteActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442903)))
        ExecuteDelete = pEle.GetAttribute(c.y(2057442893))
        ExecuteKillActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442913)))
        ExecuteKill = pEle.GetAttribute(c.y(2057442841))
        ExecutePlaySoundActive = Boolean.Parse(pEle.GetAttribute(c.y(2057442831)))
        ExecutePlaySound = pEle.GetAttribute(c.y(2057442858))

        ExecuteSwitchActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443779)))

        ExecuteSwitchRadioActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443833)))
        ' Boolean.Parse accepts True and False in any letter case and with surrounding white
        ' space, so a hand-edited value such as true still loads.
        ExecuteSwitchRadioOn = Boolean.Parse(pEle.GetAttribute(c.y(2057443738)))
        ExecuteSwitchRadioOff = Boolean.Parse(pEle.GetAttribute(c.y(2057443767)))
        ExecuteSwitchRadioToggle = Boolean.Parse(pEle.GetAttribute(c.y(2057443667)))

        ExecuteSwitchGPRSActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443660)))
        ExecuteSwitchGPRSOn = Boolean.Parse(pEle.GetAttribute(c.y(2057443694)))
        ExecuteSwitchGPRSOff = Boolean.Parse(pEle.GetAttribute(c.y(2057443588)))
        ExecuteSwitchGPRSToggle = Boolean.Parse(pEle.GetAttribute(c.y(2057443617)))

        ExecuteSwitchWlanActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443523)))
        ExecuteSwitchWlanOn = Boolean.Parse(pEle.GetAttribute(c.y(2057443581)))
        ExecuteSwitchWlanOff = Boolean.Parse(pEle.GetAttribute(c.y(2057443483)))
        ExecuteSwitchWlanToggle = Boolean.Parse(pEle.GetAttribute(c.y(2057443504)))

        ExecuteSwitchBluetoothActive = Boolean.Parse(pEle.GetAttribute(c.y(2057443410)))
        ExecuteSwitchBluetoothOn = Boolean.Parse(pEle.GetAttribute(c.y(2057443447)))
        ExecuteSwitchBluetoothOff = Boolean.Parse(pEle.GetAttribute(c.y(2057443344)))
        ExecuteSwitchBluetoothToggle = Boolean.Parse(pEle.GetAttribute(c.y(2057443376)))

        ExecuteSwitchBluetoothActiveAlt = Boolean.Parse(pEle.GetAttribute(c.y(2057444309)))
        ExecuteSwitchBluetoothOnAlt = Boolean.Parse(pEle.GetAttribute(c.y(2057444351)))
        ExecuteSwitchBluetoothOffAlt = Boolean.Parse(pEle.GetAttribute(c.y(2057444253)))
        ExecuteSwitchBluetoothToggleAlt = Boolean.Parse(pEle.GetAttribute(c.y(2057444258)))

        ExecuteRegKeyGPRSActive = Boolean.Parse(pEle.GetAttribute(c.y(2057444164)))
        ExecuteRegKeyGPRSAlwaysOn = Boolean.Parse(pEle.GetAttribute(c.y(2057444198)))
        ExecuteRegKeyGPRSIdleTime = Integer.Parse(pEle.GetAttribute(c.y(2057444102)))

        ExecutePowerWakeupActive = Boolean.Parse(pEle.GetAttribute(c.y(2057444134)))
        ExecutePowerSleepActive = Boolean.Parse(pEle.GetAttribute(c.y(2057444039)))
        ExecutePowerSleepTime = Integer.Parse(pEle.GetAttribute(c.y(2057444065)))
        ExecutePowerSleepAlter = Boolean.Parse(pEle.GetAttribute(c.y(2057443997)))

        ' Leaves before the handler label. Without it, a successful load would run the handler
        ' code even though nothing failed.
        Exit Sub
ErrorHandler:
        ' A Dim without an initializer is not reset when execution passes it again. Each later
        ' error that returns here finds lMessageShown still True, so the message box appears at
        ' most once per Load call while every failure is still traced. Each new call starts with
        ' lMessageShown False.
        Dim lMessageShown As Boolean
        If Not lMessageShown Then
            ' Shown only for the first failure in this call, as the flag above arranges. The text
            ' includes SchedulerServiceName and SetupName, and the title starts with SetupName.
            MsgBox(c.y(2057444024) + SchedulerServiceName + c.y(2057443967) + SetupName + c.y(2057443875), MsgBoxStyle.Information, SetupName & c.y(2057443883))
            lMessageShown = True
        End If
        ' Runs for every failure, so the trace records each attribute that could not be loaded,
        ' with Err.Number and Err.Description, while the user sees a single message.
        Trace.WriteLine(c.y(2057444800) & SchedulerServiceName & c.y(2057444752) & Err.Number & c.y(2057444737) & Err.Description)
        ' Continues with the statement after the one that raised the error, skipping only the
        ' failed assignment. After the last attribute, execution reaches Exit Sub.
        Resume Next

    End Sub

End Class
