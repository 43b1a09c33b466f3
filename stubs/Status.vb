' Stand-in for Microsoft.WindowsMobile.Status (Windows Mobile only): this machine has no phone,
' so no call is ever active.
Namespace Microsoft.WindowsMobile.Status

    Public Class SystemState
        Public Shared ReadOnly Property PhoneActiveCallCount As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

End Namespace
