''' <summary>
''' Holds an extension identifier as four 32-bit integer parts.
''' </summary>
Public Structure LINEEXTENSIONID
    Public dwExtensionID0 As Integer
    Public dwExtensionID1 As Integer
    Public dwExtensionID2 As Integer
    Public dwExtensionID3 As Integer
End Structure
