Imports System.Threading

Imports SchedLib

Friend Module TraceFlags

#If DEBUG Then
    Private m_tlStackTrace As Boolean = False
    Private m_tlDatabased As Boolean = False
    Private m_tlNetwork As Boolean = False
    Private m_tlSystem As Boolean = False
    Private m_tlMailbox As Boolean = False
    Private m_tlWorkFlow As Boolean = False
    Private m_tlObjects As Boolean = False
    Private m_tlRtCode As Boolean = False
#Else
    Private m_tlStackTrace As Boolean = False
    Private m_tlDatabased As Boolean = False
    Private m_tlNetwork As Boolean = False
    Private m_tlSystem As Boolean = False
    Private m_tlMailbox As Boolean = False
    Private m_tlWorkFlow As Boolean = False
    Private m_tlObjects As Boolean = False
    Private m_tlRtCode As Boolean = False
#End If

    Public _loggingEnabled As Boolean
    Public _verboseLogging As Boolean

    ''' <summary>
    ''' Writes only lines whose category is enabled, one caller at a time through lockMe.
    ''' </summary>
    Public NotInheritable Class ThrottledTraceListener
        Inherits TextWriterTraceListener

        Public Sub New(ByVal path As String)

            MyBase.New(path)

        End Sub

        Private lockADestination As New Object()

        Private lockMe As New Object()
        Private ThreadPass As Integer = 0

        ''' <summary>
        ''' Writes a line.
        ''' </summary>
        ''' <param name="str">The string to write.</param>
        Public Overrides Sub WriteLine(ByVal str As String)

            Dim whichTraceLevel As Short

            SyncLock (lockMe)

                Try

                    ' Characters 1 to 3 hold the category number; a short or non-numeric string
                    ' leaves the level at 0, which matches no category.
                    whichTraceLevel = CShort(str.Substring(1, 3))

                Catch ex As Exception

                End Try

                Try

                    If Not Win32.TraceActive Then Exit Sub

                    ' Each category is one bit value compared for equality, so a combined value
                    ' such as 3 matches nothing.
                    If Win32.TraceActive And (m_tlStackTrace And whichTraceLevel = 1 Or _
                                      m_tlDatabased And whichTraceLevel = 2 Or _
                                      m_tlNetwork And whichTraceLevel = 4 Or _
                                      m_tlSystem And whichTraceLevel = 8 Or _
                                      m_tlMailbox And whichTraceLevel = 16 Or _
                                      m_tlWorkFlow And whichTraceLevel = 32 Or _
                                      m_tlObjects And whichTraceLevel = 64 Or _
                                      m_tlRtCode And whichTraceLevel = 128) Then

                        Try
                            ' The timestamp uses a 12-hour clock with AM/PM and is joined to the
                            ' text with no separator.
                            MyBase.WriteLine(DateTime.Now.ToString("MM/dd/yyyy hh:mm:ss.fff tt") + str)
                        Catch ex As Exception

                        End Try

                        ' The pause runs inside the lock, so each written line holds back other
                        ' callers for at least 100 ms.
                        System.Threading.Thread.Sleep(100)
                    Else

                    End If

                Catch ex As Exception

                End Try

            End SyncLock

        End Sub

    End Class

    Public NotInheritable Class SchedulerWorker

        Private m_Thread As Thread
        Private m_AppSettings As AppSettingsCollection
        Private m_SchedSettings As AppSettingsScheduler
        Private m_MailSettings As AppSettingsMailbox

        Private m_DBPath As String
        Private m_OTHPath As String
        Private m_MaxSize As Integer
        Private m_Active As Boolean

        Friend WithEvents m_Client As SchedLibClient

        ''' <summary>
        ''' Stores the arguments only; the thread and the other settings fields stay unset here.
        ''' </summary>
        Public Sub New(ByVal settings As AppSettingsCollection, ByVal dbPath As String, _
                       ByVal othPath As String, ByVal active As Boolean)

            m_AppSettings = settings
            m_DBPath = dbPath
            m_OTHPath = othPath
            m_Active = active
        End Sub

    End Class

End Module
