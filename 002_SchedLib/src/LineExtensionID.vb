''' <summary>
''' Structures default to sequential layout, so keep these four fields in declared order.
''' </summary>
Public Structure LINEEXTENSIONID
    Public dwExtensionID0 As IntPtr
    Public dwExtensionID1 As IntPtr
    Public dwExtensionID2 As IntPtr
    Public dwExtensionID3 As IntPtr
End Structure
