Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's own strings, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SchedHandler.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property TXT_ERROR_DATATRANSFER_MAILBOX() As String
            Get
                Return ResourceManager.GetString("TXT_ERROR_DATATRANSFER_MAILBOX")
            End Get
        End Property

        Friend ReadOnly Property TXT_DEBUG_WARNING() As String
            Get
                Return ResourceManager.GetString("TXT_DEBUG_WARNING")
            End Get
        End Property

    End Module

End Namespace
