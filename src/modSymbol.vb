' STAND-IN: this module stands in for the Declare statements of the Symbol CS1504 csp2.dll. It is a
' stand-in: each function forwards to Symbol.Csp2Device in the stubs project, whose reader is the
' scans file <CSP2_DEVICE_DIR or ~/csp2device>/COM<n>.txt (see stubs/Opticon.vb). As with the DLL,
' a port is zero-based here (csp2Init(2) opens COM3), packets, the device id and the clock are
' written into the caller's Byte array through its first element, and String buffers come back
' filled, keeping their length.
''' <summary>
''' The CS1504 reader calls used by clsSymbol. Status results: 0 is STATUS_OK, negative values are
''' errors (-1 communications, -2 bad parameter, -3 setup).
''' </summary>
Module modSymbol

    Public Function csp2Init(ByVal nComPort As Integer) As Integer
        Return Symbol.Csp2Device.Init(nComPort)
    End Function

    Public Function csp2Restore() As Integer
        Return Symbol.Csp2Device.Restore()
    End Function

    Public Function csp2SetDebugMode(ByVal nOnOff As Integer) As Integer
        Return Symbol.Csp2Device.SetDebugMode(nOnOff)
    End Function

    Public Function csp2GetDllVersion(ByRef szDllVersion As String, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.GetDllVersion(szDllVersion, nMaxLength)
    End Function

    Public Function csp2ClearData() As Integer
        Return Symbol.Csp2Device.ClearData()
    End Function

    ''' <summary>
    ''' 1 (DATA_AVAILABLE) when the reader holds scans, 0 when it holds none.
    ''' </summary>
    Public Function csp2DataAvailable() As Integer
        Return Symbol.Csp2Device.DataAvailable()
    End Function

    ''' <summary>
    ''' The number of packets read off the reader.
    ''' </summary>
    Public Function csp2ReadData() As Integer
        Return Symbol.Csp2Device.ReadData()
    End Function

    Public Function csp2GetASCIIMode() As Integer
        Return Symbol.Csp2Device.GetASCIIMode()
    End Function

    ''' <summary>
    ''' Copies packet nBarcodeNumber into the array whose first element is stPacketData and returns
    ''' its length: length byte, code type byte, barcode bytes, 4 time stamp bytes.
    ''' </summary>
    Public Function csp2GetPacket(ByRef stPacketData As Byte, ByVal nBarcodeNumber As Integer, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.GetPacket(stPacketData, nBarcodeNumber, nMaxLength)
    End Function

    Public Function csp2GetCodeType(ByVal nCodeId As Integer, ByRef szCodeType As String, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.GetCodeType(nCodeId, szCodeType, nMaxLength)
    End Function

    Public Function csp2TimeStamp2Str(ByRef stTimeStamp As Byte, ByRef szTime As String, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.TimeStamp2Str(stTimeStamp, szTime, nMaxLength)
    End Function

    Public Function csp2GetDeviceId(ByRef szDeviceId As Byte, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.GetDeviceId(szDeviceId, nMaxLength)
    End Function

    Public Function csp2GetProtocol() As Integer
        Return Symbol.Csp2Device.GetProtocol()
    End Function

    Public Function csp2GetSystemStatus() As Integer
        Return Symbol.Csp2Device.GetSystemStatus()
    End Function

    Public Function csp2GetSwVersion(ByRef szSwVersion As String, ByVal nMaxLength As Integer) As Integer
        Return Symbol.Csp2Device.GetSwVersion(szSwVersion, nMaxLength)
    End Function

    Public Function csp2GetRTCMode() As Integer
        Return Symbol.Csp2Device.GetRTCMode()
    End Function

    ''' <summary>
    ''' Writes second, minute, hour, day, month and years since 2000 into the array whose first
    ''' element is aTime.
    ''' </summary>
    Public Function csp2GetTime(ByRef aTime As Byte) As Integer
        Return Symbol.Csp2Device.GetTime(aTime)
    End Function

    Public Function csp2PowerDown() As Integer
        Return Symbol.Csp2Device.PowerDown()
    End Function

    Public Function csp2WakeUp() As Integer
        Return Symbol.Csp2Device.WakeUp()
    End Function

End Module
