''' <summary>
''' Exception whose constructor also writes its message and optional detail to the trace output.
''' </summary>
Public Class CantContinueException
    Inherits Exception
    Public Sub New(ByVal pMessage As String, Optional ByVal pDetail As String = "")
        MyBase.New(pMessage)

        Trace.WriteLine("CantContinueException() " & pMessage & ControlChars.CrLf & pDetail)

    End Sub

End Class
