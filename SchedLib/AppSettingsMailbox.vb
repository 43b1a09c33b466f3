''' <summary>
''' Settings of one IMAP mailbox, one property for each field of the mailbox dialog. Save writes
''' them as attributes of one XmlElement and Load reads them back.
''' </summary>
Public Class AppSettingsMailbox

    Public Property MailboxName As String
    ''' <summary>
    ''' These initial values survive when Load cannot read the matching attribute.
    ''' </summary>
    Public Property MailboxActiveIdle As Boolean = True
    Public Property MailboxActiveIdleAdv As Boolean
    Public Property UserName As String
    Public Property Password As String
    Public Property SaveSettings As Boolean = True
    Public Property Server As String
    Public Property Port As Integer = 993
    Public Property PortSSL As Boolean = True
    Public Property MailboxFolder As String
    Public Property RefreshSocketReset As Integer = 1800
    Public Property RefreshSocketRead As Integer = 420
    Public Property RefreshSocketReadPowersaving As Boolean = True
    Public Property RefreshSocketReadPowersavingAlter As Boolean = True

    ''' <summary>
    ''' Booleans and integers are written with ToString, which gives the text that Boolean.Parse and
    ''' Integer.Parse in Load expect.
    ''' </summary>
    Public Sub Save(ByVal pEle As XmlElement)
        pEle.SetAttribute("MailboxName", MailboxName)
        pEle.SetAttribute("MailboxActiveIdle", MailboxActiveIdle.ToString)
        pEle.SetAttribute("MailboxActiveIdleAdv", MailboxActiveIdleAdv.ToString)
        pEle.SetAttribute("UserName", UserName)
        pEle.SetAttribute("Password", Password)
        pEle.SetAttribute("SaveSettings", SaveSettings.ToString)
        pEle.SetAttribute("Server", Server)
        pEle.SetAttribute("Port", Port.ToString)
        pEle.SetAttribute("PortSSL", PortSSL.ToString)
        pEle.SetAttribute("MailboxFolder", MailboxFolder)
        pEle.SetAttribute("RefreshSocketReset", RefreshSocketReset.ToString)
        pEle.SetAttribute("RefreshSocketRead", RefreshSocketRead.ToString)
        pEle.SetAttribute("RefreshSocketReadPowersaving", RefreshSocketReadPowersaving.ToString)
        pEle.SetAttribute("RefreshSocketReadPowersavingAlter", RefreshSocketReadPowersavingAlter.ToString)
    End Sub

    ''' <summary>
    ''' A missing or unreadable attribute is traced and leaves its property as it was.
    ''' </summary>
    Public Sub Load(ByVal pEle As XmlElement)
        ' Any exception below jumps to ErrorHandler, and Resume Next then continues at the
        ' statement after the failing one, so one bad attribute does not stop the rest. For
        ' example, Port="abc" makes Integer.Parse throw, Port keeps 993, and PortSSL is still
        ' read.
        On Error GoTo ErrorHandler
        ' GetAttribute returns "" for a missing attribute, so string properties become "" rather
        ' than Nothing. Boolean.Parse and Integer.Parse throw on "", which the handler catches.
        MailboxName = pEle.GetAttribute("MailboxName")
        MailboxActiveIdle = Boolean.Parse(pEle.GetAttribute("MailboxActiveIdle"))
        MailboxActiveIdleAdv = Boolean.Parse(pEle.GetAttribute("MailboxActiveIdleAdv"))
        UserName = pEle.GetAttribute("UserName")
        Password = pEle.GetAttribute("Password")
        SaveSettings = Boolean.Parse(pEle.GetAttribute("SaveSettings"))
        Server = pEle.GetAttribute("Server")
        Port = Integer.Parse(pEle.GetAttribute("Port"))
        PortSSL = Boolean.Parse(pEle.GetAttribute("PortSSL"))
        MailboxFolder = pEle.GetAttribute("MailboxFolder")
        RefreshSocketReset = Integer.Parse(pEle.GetAttribute("RefreshSocketReset"))
        RefreshSocketRead = Integer.Parse(pEle.GetAttribute("RefreshSocketRead"))
        RefreshSocketReadPowersaving = Boolean.Parse(pEle.GetAttribute("RefreshSocketReadPowersaving"))
        RefreshSocketReadPowersavingAlter = Boolean.Parse(pEle.GetAttribute("RefreshSocketReadPowersavingAlter"))
        ' Without this exit, a run with no errors would fall through into the handler.
        Exit Sub
ErrorHandler:
        ' The mailbox name is read first, so it is already set when any later failure is traced.
        Trace.WriteLine("AppSettingsMailbox.Load " & MailboxName & ": " & Err.Number & " " & Err.Description)
        Resume Next
    End Sub

End Class
