''' <summary>
''' Writes a bare DONE plus CRLF directly, bypassing SendCore, so no tag is added.
''' </summary>
Public Class DoneCommand
    Inherits BaseCommand

    Sub New(ByVal pClient As SchedLibClient)
        MyBase.New(pClient)
    End Sub

    Public Overrides Sub Send()
        m_Client.Send("DONE" & ControlChars.CrLf)
    End Sub

End Class
