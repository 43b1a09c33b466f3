' Class with sequential layout holding thirteen 32-bit fields in declared order, so it can be
' marshaled to and from native memory; apart from the first three, the fields are named in size
' and offset pairs.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential)> _
Public Class LINEGENERALINFO
    Public dwTotalSize As Integer
    Public dwNeededSize As Integer
    Public dwUsedSize As Integer
    Public dwManufacturerSize As Integer
    Public dwManufacturerOffset As Integer
    Public dwModelSize As Integer
    Public dwModelOffset As Integer
    Public dwRevisionSize As Integer
    Public dwRevisionOffset As Integer
    Public dwSerialNumberSize As Integer
    Public dwSerialNumberOffset As Integer
    Public dwSubscriberNumberSize As Integer
    Public dwSubscriberNumberOffset As Integer
End Class
