' Collects Windows Mobile native entry points and a few managed helpers in one shared class.
' PlaySound calls the aygshell sound functions in a fixed order: open, get the wait handle, play
' asynchronously, block on the handle, then close. It keeps both handles in two shared fields
' between these steps. The path helpers build a file path under a special folder plus an optional
' subfolder, and create that subfolder when asked. String2ByteValue reduces a string to the sum of
' its ASCII byte values, and the remaining members are P/Invoke declarations with no managed
' logic.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsMobile.PocketOutlook
Imports OpenNETCF
Imports System.Text

Public Class NativeFuncs

    ''' <summary>
    ''' Play Sound in App
    ''' </summary>
    <DllImportAttribute("aygshell.dll", SetLastError:=True)> _
    Public Shared Function SndOpen(ByVal file As String, ByRef phSound As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Returns in p1 an event handle for the sound opened as p0, and PlaySound waits on that handle
    ''' to learn when playback has ended.
    ''' </summary>
    <DllImport("aygshell.dll")> _
    Private Shared Function SndGetWaitHandle( _
        ByVal p0 As IntPtr, _
        ByRef p1 As IntPtr _
        ) As Integer
    End Function

    ''' <summary>
    ''' Starts playback of the opened sound and returns at once; PlaySound passes 0 for the flags in
    ''' p1.
    ''' </summary>
    <DllImport("aygshell.dll")> _
    Private Shared Function SndPlayAsync( _
        ByVal p0 As IntPtr, _
        ByVal p1 As UInteger _
        ) As Integer
    End Function

    <DllImportAttribute("aygshell.dll", SetLastError:=True)> _
    Public Shared Function SndStop(ByVal SoundScope As Integer, ByVal hSound As IntPtr) As Integer
    End Function

    <DllImportAttribute("aygshell.dll", SetLastError:=True)> _
    Public Shared Function SndClose(ByVal hSound As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' SndOpen fills this field and each later step of PlaySound reads it; every caller of the
    ''' class uses the same field.
    ''' </summary>
    Private Shared m_SoundHandle As IntPtr
    ''' <summary>
    ''' Receives the handle from SndGetWaitHandle and is not reset after a play.
    ''' </summary>
    Private Shared m_SoundWaitHandle As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Blocks the calling thread until the sound finishes, because the wait below has no timeout.
    ''' </summary>
    Public Shared Function PlaySound(ByVal SoundLocation As String) As Integer
        Dim ret1 As Integer
        ' A missing file returns -1, so it is not taken for a successful play, which returns 0.
        If Not IO.File.Exists(SoundLocation) Then Return -1


        ret1 = NativeFuncs.SndOpen(SoundLocation, m_SoundHandle)
        ' ret1 joins the return codes of all four steps with Or, which cannot overflow on an
        ' error HRESULT, and only 0, when every step returned 0, is logged as success.
        ret1 = ret1 Or SndGetWaitHandle(m_SoundHandle, m_SoundWaitHandle)
        ' Playback starts only after the wait handle has been obtained, so the wait below has an
        ' event to watch.
        ret1 = ret1 Or SndPlayAsync(m_SoundHandle, 0)
        ' A timeout of -1 means INFINITE, so this returns only when the event is signaled;
        ' WAIT_OBJECT_0 is 0 and leaves ret1 unchanged.
        ret1 = ret1 Or Win32.WaitForSingleObject(m_SoundWaitHandle, -1)

        If ret1 = 0 Then
            Trace.WriteLine("Wurde Sound erfolgreich abgespielt (""" & SoundLocation & """)")
        Else
            Trace.WriteLine("Fehler beim Abspielen von Sound (""" & SoundLocation & """): (" & ret1 & ")")
        End If
        ' Close runs on both the success and the error path, and its result does not change the
        ' returned code.
        NativeFuncs.SndClose(m_SoundHandle)
        Return ret1
    End Function

    Public Shared Function GetApplicationDirectory() As String
        ' CodeBase carries a "file:\" prefix, which is stripped before GetDirectoryName drops the
        ' assembly file name, e.g. "file:\Program Files\App\App.exe" gives "\Program Files\App".
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase.Replace("file:\", String.Empty))
    End Function

    Public Shared Function GetFileNameFromApplicationData(ByVal pFileName As String, ByVal pExtraPathName As String, ByVal pCreatePath As Boolean) As String
        Dim Result As String

        Result = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Putting "\" in front makes the length test pass only for a non-empty subfolder name; an
        ' empty or Nothing name gives length 1 and keeps the base folder.
        If Len("\" & pExtraPathName) > 1 Then Result = Path.Combine(Result, pExtraPathName)
        ' Only the folder part is created, before the file name is appended, so the file itself is
        ' never created here.
        If pCreatePath AndAlso Not Directory.Exists(Result) Then Directory.CreateDirectory(Result)
        Result = Path.Combine(Result, pFileName)

        Return Result
    End Function

    Public Shared Function GetFileNameFromStartup(ByVal pFileName As String, ByVal pExtraPathName As String, ByVal pCreatePath As Boolean) As String
        Dim Result As String

        ' Follows the same steps as the application-data helper but starts from the Startup
        ' folder.
        Result = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        If Len("\" & pExtraPathName) > 1 Then Result = Path.Combine(Result, pExtraPathName)
        If pCreatePath AndAlso Not Directory.Exists(Result) Then Directory.CreateDirectory(Result)
        Result = Path.Combine(Result, pFileName)

        Return Result
    End Function

    Public Shared Function GetFileNameFromSpecificFolder(ByVal pFileName As String, ByVal pExtraPathName As String, ByVal pCreatePath As Boolean) As String
        Dim Result As String

        ' With an empty base, Path.Combine returns the subfolder name as given, so the result is
        ' relative unless pExtraPathName is rooted.
        Result = String.Empty
        If Len("\" & pExtraPathName) > 1 Then Result = Path.Combine(Result, pExtraPathName)
        If pCreatePath AndAlso Not Directory.Exists(Result) Then Directory.CreateDirectory(Result)
        Result = Path.Combine(Result, pFileName)

        Return Result
    End Function

    Public Shared Function GetAllFilesFromPath(ByVal pFileName As String, ByVal pExtraPathName As String, ByVal pCreatePath As Boolean) As String
        Dim Result As String

        ' Builds the same path as GetFileNameFromApplicationData and returns one combined path
        ' string; it does not list any files.
        Result = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If Len("\" & pExtraPathName) > 1 Then Result = Path.Combine(Result, pExtraPathName)
        If pCreatePath AndAlso Not Directory.Exists(Result) Then Directory.CreateDirectory(Result)
        Result = Path.Combine(Result, pFileName)

        Return Result
    End Function

    Public Shared Function String2ByteValue(ByVal StringCode As String) As Long
        Dim Result As Long
        Dim ByteCode() As Byte

        ' ASCII encoding turns characters outside ASCII into '?', so each one adds 63.
        ByteCode = System.Text.Encoding.ASCII.GetBytes(StringCode)
        ' Adds the unsigned byte values into a Long, e.g. "AB" gives 65 + 66 = 131, an empty
        ' string gives 0, and reordering the characters gives the same sum.
        For Each Byte1 As Byte In ByteCode
            Result = Result + Byte1
        Next
        Return Result
    End Function

#Region "Handle"


    ''' <summary>
    ''' Sets the cursor shape.
    ''' </summary>
    <DllImport("CoreDLL.dll")> _
    Public Shared Function SetCursor(ByVal hCursor As IntPtr) As IntPtr
    End Function

#End Region

#Region "Outlook"

    ''' <summary>
    ''' When this method is called, any selected email account will stop receiving new email messages. Regardless of whether any account is selected, the device will synchronize all current accounts when the SynchronizationComplete event is raised. This function is asynchronous.
    ''' </summary>
    <DllImport("cemapi.dll")> _
    Public Shared Function MailSyncMessages(ByVal pAccountName As String, ByVal pFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' Switches mail to other account
    ''' </summary>
    <DllImport("cemapi.dll")> _
    Public Shared Function MailSwitchToAccount(ByVal pAccountName As String, ByVal pFlags As Integer) As Integer
    End Function

    <DllImport("cemapi.dll")> _
    Public Shared Function MailAccounsCopyTo(ByVal array() As EmailAccount, ByVal index As Integer) As Object
    End Function

#End Region

#Region "CommunicationHelper"

    'Establishes an Internet connection.
    <DllImport("NetLib")> _
        Public Shared Function ensureconnmgrready(ByVal pErrorString As StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The native side writes into pDestinationInfo, so the StringBuilder needs enough capacity
    ''' before the call.
    ''' </summary>
    <DllImport("NetLib")> _
    Public Shared Function enumerateconnections(ByVal pIndex As Integer, ByVal pDestinationInfo As StringBuilder) As Integer
    End Function

    <DllImport("NetLib")> _
    Public Shared Function ensureconnected(ByVal pErrorString As StringBuilder, ByVal pHostName As String, ByVal pUseSpecific As Boolean, ByVal pUseSpecificStrict As Boolean, ByVal pSpecificNetwork As Integer) As Integer
    End Function

    <DllImport("NetLib")> _
    Public Shared Function closeconnection() As Integer
    End Function

    <DllImportAttribute("NetLib")> _
    Public Shared Function StatusRASConnections() As Boolean
    End Function

    <DllImportAttribute("NetLib")> _
    Public Shared Function StopRASConnections() As Boolean
    End Function

    <DllImportAttribute("NetLib")> _
    Public Shared Function StartRASInternet() As Boolean
    End Function

    ''' <summary>
    ''' The native call writes the three ByRef integers, and their values are read back after it
    ''' returns.
    ''' </summary>
    <DllImportAttribute("NetLib")> _
    Public Shared Function GetWDevState(ByRef bWifi As Integer, ByRef bPhone As Integer, ByRef bBT As Integer) As Boolean
    End Function

    <DllImportAttribute("NetLib")> _
    Public Shared Function SetWDevState(ByVal Device As Integer, ByVal Switch As Integer) As Boolean
    End Function
#End Region

    <DllImportAttribute("coredll.dll")> _
    Public Shared Function SHCreateShortcut(ByVal lpszPathShortCut As StringBuilder, ByVal lpszPathSource As StringBuilder) As Boolean
    End Function

End Class
