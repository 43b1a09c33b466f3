' Declares the TAPI line functions imported from coredll and the lineGetGeneralInfo entry point
' imported from cellcore, and uses them in TapiModInfo to read one identifier as a number.
' TapiModInfo follows the same order as the methods of Tapi, which call these same declarations:
' initialize, negotiate, open, fetch info in two passes, then release. The line handle is released
' through lineClose before the application handle through lineShutdown.
Imports System.Runtime.InteropServices

Public Class TapiFunc
    ''' <summary>
    ''' Reads the string located by the count/offset pair at bytes 44/48 of the general info buffer
    ''' and converts it with CLng. Unlike Tapi's methods, it also throws when the first
    ''' lineGetGeneralInfo call returns non-zero, so both passes have to succeed.
    ''' </summary>
    Public Shared Function TapiModInfo() As Int64
        Dim hLine As IntPtr
        Dim hLineApp As IntPtr
        Dim dwNumDevs As Integer
        Dim dwAPIVersion As Integer
        Dim dwAPILowVersion As Integer
        Dim dwAPIHightVersion As Integer
        Dim lineExtensionId As New LINEEXTENSIONID()
        Dim initializeExParams As New LINEINITIALIZEEXPARAMS()
        initializeExParams.dwTotalSize = Marshal.SizeOf(initializeExParams)
        initializeExParams.dwNeededSize = initializeExParams.dwTotalSize
        initializeExParams.dwOptions = 2 ' LINEINITIALIZEEXOPTION_USEEVENT;
        initializeExParams.hEvent = IntPtr.Zero
        initializeExParams.hCompletionPort = IntPtr.Zero
        Dim dwAppVersion As Integer = &H20000

        Dim result As Integer = TapiFunc.lineInitializeEx(hLineApp, IntPtr.Zero, IntPtr.Zero, Nothing, dwNumDevs, dwAppVersion, initializeExParams)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineInitializeEx failed, result was {0}", result.ToString()))

        dwAPILowVersion = &H10004
        dwAPIHightVersion = &H20000

        result = TapiFunc.lineNegotiateAPIVersion(hLineApp, 0, dwAPILowVersion, dwAPIHightVersion, dwAPIVersion, lineExtensionId)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineNegotiateAPIVersion failed, result was {0}", result.ToString()))

        ' open the line
        hLine = IntPtr.Zero
        result = TapiFunc.lineOpen(hLineApp, 0, hLine, dwAPIVersion, 0, IntPtr.Zero, 2, 4, IntPtr.Zero)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineOpen failed, result was {0}", result.ToString()))
        Dim sizeStruct As Integer = Marshal.SizeOf(New LINEGENERALINFO())
        Dim data As Byte() = New Byte(sizeStruct - 1) {}
        Dim pTotalStructSize As Byte() = BitConverter.GetBytes(sizeStruct)
        Dim cpt As Integer = 0
        While (cpt < pTotalStructSize.Length)
            data(cpt) = pTotalStructSize(cpt)
            cpt += 1
        End While
        result = TapiFunc.lineGetGeneralInfo(hLine, data)
        If result <> 0 Then Throw New ApplicationException(result.ToString())
        Dim pTotalNeededSize As Integer = BitConverter.ToInt32(data, 4)
        data = New Byte(pTotalNeededSize - 1) {}
        pTotalStructSize = BitConverter.GetBytes(pTotalNeededSize)
        cpt = 0
        While (cpt < pTotalStructSize.Length)
            data(cpt) = pTotalStructSize(cpt)
            cpt += 1
        End While
        result = TapiFunc.lineGetGeneralInfo(hLine, data)
        If result <> 0 Then
            Throw New ApplicationException(result.ToString())
        End If
        Dim dwStringSize As Integer
        Dim dwStringOffset As Integer
        Dim strGprsInfo As String
        dwStringSize = BitConverter.ToInt32(data, 44)
        dwStringOffset = BitConverter.ToInt32(data, 48)
        strGprsInfo = System.Text.Encoding.Unicode.GetString(data, dwStringOffset, dwStringSize)
        If strGprsInfo.IndexOf(Chr(0)) >= 0 Then strGprsInfo = strGprsInfo.Substring(0, strGprsInfo.IndexOf(Chr(0)))
        result = TapiFunc.lineClose(hLine)
        result = TapiFunc.lineShutdown(hLineApp)

        ' CLng converts the text up to the first NUL, so "12345" returns 12345. An empty or
        ' non-numeric string throws InvalidCastException, after the line has already been closed
        ' and shut down.
        Return CLng(strGprsInfo)

    End Function

    ''' <summary>
    ''' Returns 0 on success and writes the application handle, device count and version through the
    ''' ByRef parameters. The callers shown pass Nothing as the friendly name.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="lineInitializeEx")> _
    Public Shared Function lineInitializeEx( _
  ByRef lphLineApp As IntPtr, _
  ByVal hInstance As IntPtr, _
  ByVal lpfnCallback As IntPtr, _
  ByVal lpszFriendlyAppName As String, _
  ByRef lpdwNumDevs As Integer, _
  ByRef lpdwAPIVersion As Integer, _
  ByRef lpLineInitializeExParams As LINEINITIALIZEEXPARAMS) As Integer
    End Function

    ''' <summary>
    ''' hLine receives the opened line handle. The callers shown pass device 0, extension version 0
    ''' and no call parameters.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="lineOpen")> _
    Public Shared Function lineOpen( _
  ByVal hLineApp As IntPtr, _
  ByVal dwDeviceID As Integer, _
  ByRef lphLine As IntPtr, _
  ByVal dwAPIVersion As Integer, _
  ByVal dwExtVersion As Integer, _
  ByVal dwCallbackInstance As IntPtr, _
  ByVal dwPrivileges As Integer, _
  ByVal dwMediaModes As Integer, _
  ByVal lpCallParams As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Chooses a version between the two bounds and writes it, with the extension identifier, to
    ''' the ByRef parameters.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="lineNegotiateAPIVersion")> _
    Public Shared Function lineNegotiateAPIVersion( _
  ByVal hLineApp As IntPtr, _
  ByVal dwDeviceID As Integer, _
  ByVal dwAPILowVersion As Integer, _
  ByVal dwAPIHighVersion As Integer, _
  ByRef lpdwAPIVersion As Integer, _
  ByRef lpExtensionId As LINEEXTENSIONID) As Integer
    End Function

    ''' <summary>
    ''' Both overloads bind the same entry point. Every caller here uses this byte-array form, which
    ''' lets the buffer grow to the needed size; the total size is stored in its first four bytes
    ''' before each call.
    ''' </summary>
    <DllImport("cellcore", EntryPoint:="lineGetGeneralInfo")> _
    Public Shared Function lineGetGeneralInfo( _
  ByVal hLine As IntPtr, _
  ByVal bytes As Byte()) As Integer
    End Function

    ''' <summary>
    ''' The struct form, limited to the fixed-size part of the reply.
    ''' </summary>
    <DllImport("cellcore", EntryPoint:="lineGetGeneralInfo")> _
    Public Shared Function lineGetGeneralInfo( _
  ByVal hLine As IntPtr, _
  ByRef lineGenerlInfo As LINEGENERALINFO) As Integer
    End Function

    <DllImport("coredll", EntryPoint:="lineClose")> _
    Public Shared Function lineClose( _
  ByVal hLine As IntPtr) As Integer
    End Function

    <DllImport("coredll", EntryPoint:="lineShutdown")> _
    Public Shared Function lineShutdown( _
  ByVal hLineApp As IntPtr) As Integer
    End Function

End Class
