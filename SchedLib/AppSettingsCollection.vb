Imports System.IO

''' <summary>
''' The settings file: the trace settings and every scheduler profile and mailbox, keyed by name.
''' New() loads the file if it exists; Save() writes it whole.
''' </summary>
Public Class AppSettingsCollection

    ''' <summary>
    ''' The name is relative; SettingsFile turns it into the full path, and both New and Save go
    ''' through that function.
    ''' </summary>
    Public Const FileName As String = "SchedHandler.xml"

    Public Property TraceFileLocationBasic As String
    Public Property TraceLevel As Integer
    Public Property TraceSoundActive As Boolean
    Public Property TraceSoundNetActive As Boolean
    Public Property TraceSoundImapTrafficActive As Boolean

    ''' <summary>
    ''' Both dictionaries are keyed by the name each entry loads, so two elements with the same name
    ''' leave only the later one.
    ''' </summary>
    Public ReadOnly Property SettingsScheduler As New Dictionary(Of String, AppSettingsScheduler)
    Public ReadOnly Property SettingsMailbox As New Dictionary(Of String, AppSettingsMailbox)

    Public Shared Function SettingsFile() As String
        Return NativeFuncs.GetFileNameFromApplicationData(FileName, Win32.SetupName, True)
    End Function

    ''' <summary>
    ''' With no file, every property keeps its type default: Nothing, 0, False and empty
    ''' dictionaries.
    ''' </summary>
    Public Sub New()
        If Not File.Exists(SettingsFile()) Then Exit Sub
        Dim lDoc As New XmlDocument
        lDoc.Load(SettingsFile())
        Dim lRoot As XmlElement = lDoc.DocumentElement
        TraceFileLocationBasic = lRoot.GetAttribute("TraceFileLocationBasic")
        ' A missing attribute reads as an empty string, and a failed TryParse writes 0 or False,
        ' so an unreadable value resets the property rather than keeping it.
        Integer.TryParse(lRoot.GetAttribute("TraceLevel"), TraceLevel)
        Boolean.TryParse(lRoot.GetAttribute("TraceSoundActive"), TraceSoundActive)
        Boolean.TryParse(lRoot.GetAttribute("TraceSoundNetActive"), TraceSoundNetActive)
        Boolean.TryParse(lRoot.GetAttribute("TraceSoundImapTrafficActive"), TraceSoundImapTrafficActive)
        ' GetElementsByTagName matches at any depth below the root, not just direct children.
        For Each lEle As XmlElement In lRoot.GetElementsByTagName("Scheduler")
            Dim lScheduler As New AppSettingsScheduler
            lScheduler.Load(lEle)
            SettingsScheduler(lScheduler.SchedulerServiceName) = lScheduler
        Next
        For Each lEle As XmlElement In lRoot.GetElementsByTagName("Mailbox")
            Dim lMailbox As New AppSettingsMailbox
            lMailbox.Load(lEle)
            ' A mailbox element without a MailboxName attribute gets the key "" here.
            SettingsMailbox(lMailbox.MailboxName) = lMailbox
        Next
    End Sub

    ''' <summary>
    ''' The document is rebuilt from the current state and overwrites the file, so an entry removed
    ''' from a dictionary is gone after saving.
    ''' </summary>
    Public Sub Save()
        Dim lDoc As New XmlDocument
        Dim lRoot As XmlElement = lDoc.CreateElement("SchedHandler")
        lDoc.AppendChild(lRoot)
        lRoot.SetAttribute("TraceFileLocationBasic", TraceFileLocationBasic)
        lRoot.SetAttribute("TraceLevel", TraceLevel.ToString)
        ' Boolean.ToString writes "True" or "False", which Boolean.TryParse in New reads back.
        lRoot.SetAttribute("TraceSoundActive", TraceSoundActive.ToString)
        lRoot.SetAttribute("TraceSoundNetActive", TraceSoundNetActive.ToString)
        lRoot.SetAttribute("TraceSoundImapTrafficActive", TraceSoundImapTrafficActive.ToString)
        For Each lScheduler As AppSettingsScheduler In SettingsScheduler.Values
            lScheduler.Save(CType(lRoot.AppendChild(lDoc.CreateElement("Scheduler")), XmlElement))
        Next
        For Each lMailbox As AppSettingsMailbox In SettingsMailbox.Values
            lMailbox.Save(CType(lRoot.AppendChild(lDoc.CreateElement("Mailbox")), XmlElement))
        Next
        lDoc.Save(SettingsFile())
    End Sub

End Class
