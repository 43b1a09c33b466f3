' Reads identifiers from the first telephony line through the TAPI declarations in TapiFunc, and
' reads the platform type string through SystemParametersInfo. GetPhoneInfo and GetGPRSInfo run
' the same sequence: initialize, negotiate a version, open device 0, call lineGetGeneralInfo twice
' to learn and then fill the needed buffer size, cut two Unicode strings out of the byte buffer,
' then close the line and shut down. Both also assign the same three shared values on
' SchedLibClient.
Imports System.Runtime.InteropServices

Public Class Tapi

    <DllImport("coredll.dll", EntryPoint:="SystemParametersInfo", SetLastError:=True)> _
    Private Shared Function SystemParametersInfo(ByVal uAction As Int32, _
                                        ByVal uiParam As Int32, _
                                        ByVal pvParam As System.Text.StringBuilder, _
                                        ByVal fWinIni As Int32) _
                                        As Integer
    End Function

    ''' <summary>
    ''' Imsi receives the string located by the count/offset pair at bytes 44/48, and Imei the one
    ''' at 36/40. If initialization, negotiation, opening or the second info call fails,
    ''' ApplicationException is raised with the TAPI result code.
    ''' </summary>
    Public Shared Sub GetPhoneInfo(ByRef Imsi As String, ByRef Imei As String)
        Dim hLine As IntPtr
        Dim hLineApp As IntPtr
        Dim dwNumDevs As Integer
        Dim dwAPIVersion As Integer
        Dim dwAPILowVersion As Integer
        Dim dwAPIHightVersion As Integer
        Dim lineExtensionId As New LINEEXTENSIONID()
        Dim initializeExParams As New LINEINITIALIZEEXPARAMS()
        ' Both size fields carry the marshalled size of the parameter block, so lineInitializeEx
        ' knows how much of it to read and write.
        initializeExParams.dwTotalSize = Marshal.SizeOf(initializeExParams)
        initializeExParams.dwNeededSize = initializeExParams.dwTotalSize
        initializeExParams.dwOptions = 2 ' LINEINITIALIZEEXOPTION_USEEVENT;
        initializeExParams.hEvent = IntPtr.Zero
        initializeExParams.hCompletionPort = IntPtr.Zero
        ' This is passed by reference, so lineInitializeEx can replace it. The version used by
        ' lineOpen comes from the negotiation below instead.
        Dim dwAppVersion As Integer = &H20000

        Dim result As Integer = TapiFunc.lineInitializeEx(hLineApp, IntPtr.Zero, IntPtr.Zero, Nothing, dwNumDevs, dwAppVersion, initializeExParams)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineInitializeEx failed, result was {0}", result.ToString()))

        ' These are the low and high bounds of the accepted version range. lineNegotiateAPIVersion
        ' writes the chosen version into dwAPIVersion for lineOpen.
        dwAPILowVersion = &H10004
        dwAPIHightVersion = &H20000

        result = TapiFunc.lineNegotiateAPIVersion(hLineApp, 0, dwAPILowVersion, dwAPIHightVersion, dwAPIVersion, lineExtensionId)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineNegotiateAPIVersion failed, result was {0}", result.ToString()))

        ' open the line
        hLine = IntPtr.Zero
        result = TapiFunc.lineOpen(hLineApp, 0, hLine, dwAPIVersion, 0, IntPtr.Zero, 2, 4, IntPtr.Zero)
        If result <> 0 Then Throw New ApplicationException([String].Format("lineNegotiateAPIVersion failed, result was {0}", result.ToString()))
        ' First pass: the buffer is the size of the marshalled LINEGENERALINFO, and its first four
        ' bytes are overwritten with that size in the machine's byte order. For example, a size of
        ' 52 would give the bytes 52, 0, 0, 0 on a little-endian device. This call's result is not
        ' checked; only the needed size it leaves at byte 4 is used.
        Dim sizeStruct As Integer = Marshal.SizeOf(New LINEGENERALINFO())
        Dim data As Byte() = New Byte(sizeStruct - 1) {}
        Dim pTotalStructSize As Byte() = BitConverter.GetBytes(sizeStruct)
        Dim cpt As Integer = 0
        While (cpt < pTotalStructSize.Length)
            data(cpt) = pTotalStructSize(cpt)
            ' The loop copies exactly the four bytes of the size.
            cpt += 1
        End While
        result = TapiFunc.lineGetGeneralInfo(hLine, data)
        ' Second pass: the buffer is reallocated to the needed size reported at byte 4, and that
        ' size is written into its first four bytes again. A reported size below 4 makes the copy
        ' loop index past the array and throw IndexOutOfRangeException.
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
        ' Recuperation du GPRS info
        Dim dwStringSize As Integer
        Dim dwStringOffset As Integer
        ' GetString(bytes, index, count) uses the Int32 at byte 44 as the byte count and the one
        ' at byte 48 as the byte offset into data: the subscriber number.
        dwStringSize = BitConverter.ToInt32(data, 44)
        dwStringOffset = BitConverter.ToInt32(data, 48)

        ' A count of 0 yields an empty string. A count or offset reaching past the end of data
        ' makes GetString throw ArgumentOutOfRangeException.
        Imsi = System.Text.Encoding.Unicode.GetString(data, dwStringOffset, dwStringSize)
        ' Keeps the text up to the first NUL, or all of it when there is none.
        If Imsi.IndexOf(Chr(0)) >= 0 Then Imsi = Imsi.Substring(0, Imsi.IndexOf(Chr(0)))

        ' Same count/offset layout, read from bytes 36 and 40: the serial number.
        dwStringSize = BitConverter.ToInt32(data, 36)
        dwStringOffset = BitConverter.ToInt32(data, 40)
        Imei = System.Text.Encoding.Unicode.GetString(data, dwStringOffset, dwStringSize)
        If Imei.IndexOf(Chr(0)) >= 0 Then Imei = Imei.Substring(0, Imei.IndexOf(Chr(0)))

        ' The line handle is closed before the application handle is shut down. Both return codes
        ' are ignored.
        result = TapiFunc.lineClose(hLine)
        result = TapiFunc.lineShutdown(hLineApp)

        ' These shared fields on SchedLibClient are set here and again by GetGPRSInfo with
        ' identical values, so either call leaves them the same.
        SchedLibClient.GPRSDriver_UID_WM5 = 316918064
        SchedLibClient.GPRSDriver_UID_WM6 = 316978512
        SchedLibClient.GPRSDriver_UID_WM6_5 = 316894128

    End Sub

    ''' <summary>
    ''' Follows the same sequence as GetPhoneInfo with the two strings swapped. G2Id gets the string
    ''' at 36/40, which GetPhoneInfo returns as Imei, and G3Id gets the one at 44/48, returned there
    ''' as Imsi.
    ''' </summary>
    Public Shared Sub GetGPRSInfo(ByRef G2Id As String, ByRef G3Id As String)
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
        If result <> 0 Then Throw New ApplicationException([String].Format("lineNegotiateAPIVersion failed, result was {0}", result.ToString()))
        Dim sizeStruct As Integer = Marshal.SizeOf(New LINEGENERALINFO())
        Dim data As Byte() = New Byte(sizeStruct - 1) {}
        Dim pTotalStructSize As Byte() = BitConverter.GetBytes(sizeStruct)
        Dim cpt As Integer = 0
        While (cpt < pTotalStructSize.Length)
            data(cpt) = pTotalStructSize(cpt)
            cpt += 1
        End While
        result = TapiFunc.lineGetGeneralInfo(hLine, data)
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
        ' Recuperation du GPRS info
        Dim dwStringSize As Integer
        Dim dwStringOffset As Integer
        dwStringSize = BitConverter.ToInt32(data, 36)
        dwStringOffset = BitConverter.ToInt32(data, 40)

        G2Id = System.Text.Encoding.Unicode.GetString(data, dwStringOffset, dwStringSize)
        If G2Id.IndexOf(Chr(0)) >= 0 Then G2Id = G2Id.Substring(0, G2Id.IndexOf(Chr(0)))


        dwStringSize = BitConverter.ToInt32(data, 44)
        dwStringOffset = BitConverter.ToInt32(data, 48)
        G3Id = System.Text.Encoding.Unicode.GetString(data, dwStringOffset, dwStringSize)
        If G3Id.IndexOf(Chr(0)) >= 0 Then G3Id = G3Id.Substring(0, G3Id.IndexOf(Chr(0)))

        result = TapiFunc.lineClose(hLine)
        result = TapiFunc.lineShutdown(hLineApp)

        SchedLibClient.GPRSDriver_UID_WM5 = 316918064
        SchedLibClient.GPRSDriver_UID_WM6 = 316978512
        SchedLibClient.GPRSDriver_UID_WM6_5 = 316894128
    End Sub

    ''' <summary>
    ''' Returns the text SystemParametersInfo writes for action 257 into a 256-character buffer,
    ''' whose capacity is passed as uiParam. A zero return, or any exception swallowed by the empty
    ''' Catch, gives "UNKNOWN".
    ''' </summary>
    Public Shared Function GetPlatformName() As String
        Const SPI_GETPLATFORMTYPE As Int32 = 257
        Try
            Dim OSName As New System.Text.StringBuilder(256)
            Dim slen As Integer = SystemParametersInfo(SPI_GETPLATFORMTYPE, OSName.Capacity, OSName, 0)
            If slen <> 0 Then Return OSName.ToString
        Catch
        End Try
        Return "UNKNOWN"
    End Function

End Class
