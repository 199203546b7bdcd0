' STAND-IN: this file stands in for the Opticon csp2 .NET library (namespace Opticon, class csp2)
' and, through Symbol.Csp2Device, for the Symbol CS1504 csp2.dll that src/modSymbol.vb forwards to.
' It is a stand-in, not the vendor library: no serial port is opened. The "device" is a plain text
' file of scans that a person or a test fills:
'
'   folder:  the CSP2_DEVICE_DIR environment variable, or <home>/csp2device when it is not set
'   file:    COM<n>.txt for the port number n the user types (COM3.txt for port 3). The program
'            passes the Opticon port as typed and the Symbol port zero-based (csp2Init(2) for
'            COM3); both open COM3.txt. No file means no device at that port.
'   lines:   one scan a line:  barcode[,symbology[,yyyy-MM-dd HH:mm:ss]]
'            e.g. 012345678905,UPC-A,2024-03-01 09:15:00  or  Q5,Code 39  or  000125
'            The symbology is the name the program gets back (it looks for "Code 39");
'            without one the scan reports "None". Without a time the scan carries the file's
'            last write time. Blank lines are skipped; a barcode cannot hold a comma.
'
' Clearing the device empties the file (a read-only file refuses, as a data-protected reader
' would). The reader's clock is the PC clock plus whatever SetTime moved it by, kept in memory.
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace Opticon

    ''' <summary>
    ''' The Opticon reader calls the program makes. Every call returns 0 (STATUS_OK) on success and a
    ''' negative status otherwise, except DataAvailable (1 or 0) and ReadData (the number of scans).
    ''' </summary>
    Public Class csp2

        ''' <summary>
        ''' One scan as GetPacket hands it back: symbology id and name, barcode text, scan time.
        ''' </summary>
        Public Class BarCodeDataPacket
            Public iId As Integer = 0
            Public strId As String = ""
            Public strBarData As String = ""
            Public dtTimestamp As DateTime = DateTime.MinValue
        End Class

        ''' <summary>
        ''' Opens the port as the user numbers it (3 is COM3). SETUP_ERROR when no scans file is there.
        ''' </summary>
        Public Shared Function Init(ByVal nComPort As Integer) As Integer
            Return csp2Reader.Open(nComPort)
        End Function

        ''' <summary>
        ''' 0 when the reader on the open port still answers (its scans file is still there).
        ''' </summary>
        Public Shared Function Interrogate() As Integer
            Return csp2Reader.Status()
        End Function

        Public Shared Function SetDebugMode(ByVal nOnOff As Integer) As Integer
            Return csp2Reader.SetDebugMode(nOnOff)
        End Function

        ''' <summary>
        ''' Puts this library's version into szDllVersion, at most nMaxLength characters.
        ''' </summary>
        Public Shared Function GetDllVersion(ByVal szDllVersion As StringBuilder, ByVal nMaxLength As Integer) As Integer
            If szDllVersion Is Nothing OrElse nMaxLength <= 0 Then
                Return csp2Reader.BAD_PARAM
            End If
            Dim strVersion As String = csp2Reader.strVersion
            If strVersion.Length > nMaxLength Then strVersion = strVersion.Substring(0, nMaxLength)
            szDllVersion.Length = 0
            szDllVersion.Append(strVersion)
            Return csp2Reader.STATUS_OK
        End Function

        ''' <summary>
        ''' The reader's clock, to the second.
        ''' </summary>
        Public Shared Function GetTime(ByRef dtTime As DateTime) As Integer
            Dim intStatus As Integer = csp2Reader.Status()
            If intStatus <> csp2Reader.STATUS_OK Then Return intStatus
            dtTime = csp2Reader.DeviceTime()
            Return csp2Reader.STATUS_OK
        End Function

        Public Shared Function SetTime(ByVal dtTime As DateTime) As Integer
            Return csp2Reader.SetDeviceTime(dtTime)
        End Function

        ''' <summary>
        ''' 0 when the reader is open and answers, COMMUNICATIONS_ERROR otherwise.
        ''' </summary>
        Public Shared Function GetSystemStatus() As Integer
            Return csp2Reader.Status()
        End Function

        ''' <summary>
        ''' 1 when the reader holds scans, 0 when it holds none.
        ''' </summary>
        Public Shared Function DataAvailable() As Integer
            Return csp2Reader.DataAvailable()
        End Function

        ''' <summary>
        ''' Reads every scan off the reader and returns how many; GetPacket then hands them out.
        ''' </summary>
        Public Shared Function ReadData() As Integer
            Return csp2Reader.ReadData()
        End Function

        ''' <summary>
        ''' Fills cPacket with scan nIndex (0 to ReadData - 1) of the last ReadData.
        ''' </summary>
        Public Shared Function GetPacket(ByRef cPacket As BarCodeDataPacket, ByVal nIndex As Integer) As Integer
            Dim objScan As csp2Scan = Nothing
            Dim intStatus As Integer = csp2Reader.GetScan(nIndex, objScan)
            If intStatus <> csp2Reader.STATUS_OK Then Return intStatus
            If cPacket Is Nothing Then cPacket = New BarCodeDataPacket
            cPacket.iId = objScan.intCodeId
            cPacket.strId = csp2Reader.CodeTypeName(objScan.intCodeId)
            cPacket.strBarData = objScan.strBarData
            cPacket.dtTimestamp = objScan.dtTimestamp
            Return csp2Reader.STATUS_OK
        End Function

        ''' <summary>
        ''' Empties the reader. Fails when the scans file is read-only (data protected).
        ''' </summary>
        Public Shared Function ClearData() As Integer
            Return csp2Reader.ClearData()
        End Function

    End Class

    ''' <summary>
    ''' One scan line of the scans file.
    ''' </summary>
    Friend Class csp2Scan
        Friend strBarData As String = ""
        Friend intCodeId As Integer = 0
        Friend dtTimestamp As DateTime = DateTime.MinValue
    End Class

    ''' <summary>
    ''' The one stand-in reader behind both libraries: the open port's scans file, the scans of the
    ''' last read, the symbology names seen, and the reader's clock.
    ''' </summary>
    Friend NotInheritable Class csp2Reader

        Friend Const STATUS_OK As Integer = 0
        Friend Const COMMUNICATIONS_ERROR As Integer = -1
        Friend Const BAD_PARAM As Integer = -2
        Friend Const SETUP_ERROR As Integer = -3
        Friend Const PARAM_OFF As Integer = 0
        Friend Const PARAM_ON As Integer = 1

        Friend Const DEVICE_DIR_VARIABLE As String = "CSP2_DEVICE_DIR"
        Friend Const NO_SYMBOLOGY As String = "None"
        Friend Const TIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

        Private Shared mstrFile As String = ""
        Private Shared mblnAsleep As Boolean = False
        Private Shared mintDebugMode As Integer = PARAM_OFF
        Private Shared mcolScans As New List(Of csp2Scan)
        ' A symbology's id is its place in this list; "None" is 0.
        Private Shared mcolCodeTypes As New List(Of String)(New String() {NO_SYMBOLOGY})
        ' How far SetTime moved the reader's clock from the PC clock.
        Private Shared mtsClockOffset As TimeSpan = TimeSpan.Zero

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property strVersion() As String
            Get
                Return "csp2 stand-in " & GetType(csp2Reader).Assembly.GetName().Version.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The folder that holds COM&lt;n&gt;.txt.
        ''' </summary>
        Friend Shared Function DeviceFolder() As String
            Dim strFolder As String = Environment.GetEnvironmentVariable(DEVICE_DIR_VARIABLE)
            If String.IsNullOrEmpty(strFolder) Then
                strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "csp2device")
            End If
            Return strFolder
        End Function

        ''' <summary>
        ''' The name the open port goes by ("COM3"), or "" when none is open.
        ''' </summary>
        Friend Shared Function PortName() As String
            If mstrFile = "" Then Return ""
            Return Path.GetFileNameWithoutExtension(mstrFile)
        End Function

        ''' <summary>
        ''' Opens COM&lt;pintPort&gt;.txt; the port is numbered as the user sees it.
        ''' </summary>
        Friend Shared Function Open(ByVal pintPort As Integer) As Integer
            mstrFile = ""
            mblnAsleep = False
            mcolScans.Clear()
            If pintPort < 1 Then Return BAD_PARAM
            Dim strFile As String = Path.Combine(DeviceFolder(), "COM" & pintPort.ToString() & ".txt")
            If Not File.Exists(strFile) Then Return SETUP_ERROR
            mstrFile = strFile
            Return STATUS_OK
        End Function

        Friend Shared Function Close() As Integer
            mstrFile = ""
            mblnAsleep = False
            mcolScans.Clear()
            Return STATUS_OK
        End Function

        ''' <summary>
        ''' STATUS_OK while a port is open, awake, and its scans file is still there.
        ''' </summary>
        Friend Shared Function Status() As Integer
            If mstrFile = "" OrElse mblnAsleep OrElse Not File.Exists(mstrFile) Then
                Return COMMUNICATIONS_ERROR
            End If
            Return STATUS_OK
        End Function

        Friend Shared Function PowerDown() As Integer
            Dim intStatus As Integer = Status()
            If intStatus <> STATUS_OK Then Return intStatus
            mblnAsleep = True
            Return STATUS_OK
        End Function

        Friend Shared Function WakeUp() As Integer
            If mstrFile = "" Then Return COMMUNICATIONS_ERROR
            mblnAsleep = False
            Return Status()
        End Function

        Friend Shared Function SetDebugMode(ByVal pintOnOff As Integer) As Integer
            If pintOnOff <> PARAM_OFF AndAlso pintOnOff <> PARAM_ON Then Return BAD_PARAM
            mintDebugMode = pintOnOff
            Return STATUS_OK
        End Function

        Friend Shared Function DeviceTime() As DateTime
            Dim dtNow As DateTime = DateTime.Now.Add(mtsClockOffset)
            Return New DateTime(dtNow.Year, dtNow.Month, dtNow.Day, dtNow.Hour, dtNow.Minute, dtNow.Second)
        End Function

        Friend Shared Function SetDeviceTime(ByVal pdtTime As DateTime) As Integer
            Dim intStatus As Integer = Status()
            If intStatus <> STATUS_OK Then Return intStatus
            mtsClockOffset = pdtTime - DateTime.Now
            Return STATUS_OK
        End Function

        ''' <summary>
        ''' DATA_AVAILABLE (1) when the scans file has a scan line, else 0.
        ''' </summary>
        Friend Shared Function DataAvailable() As Integer
            Dim intStatus As Integer = Status()
            If intStatus <> STATUS_OK Then Return intStatus
            Try
                For Each strLine As String In File.ReadAllLines(mstrFile)
                    If strLine.Trim.Length > 0 Then Return 1
                Next
                Return 0
            Catch ex As Exception
                Return COMMUNICATIONS_ERROR
            End Try
        End Function

        ''' <summary>
        ''' Loads every scan line; returns the count, or a negative status.
        ''' </summary>
        Friend Shared Function ReadData() As Integer
            Dim intStatus As Integer = Status()
            If intStatus <> STATUS_OK Then Return intStatus
            Try
                Dim dtFileTime As DateTime = File.GetLastWriteTime(mstrFile)
                Dim colScans As New List(Of csp2Scan)
                For Each strLine As String In File.ReadAllLines(mstrFile)
                    If strLine.Trim.Length = 0 Then Continue For
                    Dim strFields() As String = strLine.Split(","c)
                    Dim objScan As New csp2Scan
                    objScan.strBarData = strFields(0).Trim
                    objScan.intCodeId = CodeTypeId(If(strFields.Length > 1, strFields(1).Trim, ""))
                    objScan.dtTimestamp = dtFileTime
                    If strFields.Length > 2 Then
                        Dim dtScan As DateTime
                        If DateTime.TryParseExact(strFields(2).Trim, TIME_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, dtScan) Then
                            objScan.dtTimestamp = dtScan
                        End If
                    End If
                    colScans.Add(objScan)
                Next
                mcolScans = colScans
                Return mcolScans.Count
            Catch ex As Exception
                Return COMMUNICATIONS_ERROR
            End Try
        End Function

        ''' <summary>
        ''' Scan pintIndex of the last ReadData.
        ''' </summary>
        Friend Shared Function GetScan(ByVal pintIndex As Integer, ByRef pobjScan As csp2Scan) As Integer
            If mstrFile = "" OrElse mblnAsleep Then Return COMMUNICATIONS_ERROR
            If pintIndex < 0 OrElse pintIndex >= mcolScans.Count Then Return BAD_PARAM
            pobjScan = mcolScans(pintIndex)
            Return STATUS_OK
        End Function

        ''' <summary>
        ''' Empties the scans file and the scans read from it.
        ''' </summary>
        Friend Shared Function ClearData() As Integer
            Dim intStatus As Integer = Status()
            If intStatus <> STATUS_OK Then Return intStatus
            Try
                ' A read-only file stands for a reader whose data is protected.
                If (File.GetAttributes(mstrFile) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Return COMMUNICATIONS_ERROR
                End If
                File.WriteAllText(mstrFile, "")
                mcolScans.Clear()
                Return STATUS_OK
            Catch ex As Exception
                Return COMMUNICATIONS_ERROR
            End Try
        End Function

        ''' <summary>
        ''' The id of a symbology name (case ignored); a name not seen before gets the next id.
        ''' </summary>
        Friend Shared Function CodeTypeId(ByVal pstrName As String) As Integer
            If pstrName = "" Then pstrName = NO_SYMBOLOGY
            For intIndex As Integer = 0 To mcolCodeTypes.Count - 1
                If String.Compare(mcolCodeTypes(intIndex), pstrName, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Return intIndex
                End If
            Next
            ' Ids travel in one packet byte on the Symbol side.
            If mcolCodeTypes.Count > Byte.MaxValue Then Return 0
            mcolCodeTypes.Add(pstrName)
            Return mcolCodeTypes.Count - 1
        End Function

        ''' <summary>
        ''' The symbology name of an id, or "" for an id never given out.
        ''' </summary>
        Friend Shared Function CodeTypeName(ByVal pintId As Integer) As String
            If pintId < 0 OrElse pintId >= mcolCodeTypes.Count Then Return ""
            Return mcolCodeTypes(pintId)
        End Function

    End Class

End Namespace

Namespace Symbol

    ''' <summary>
    ''' The CS1504 reader calls, in the shape src/modSymbol.vb declares them: packets, device id and
    ''' clock come back in the caller's Byte array through its first element; text comes back in the
    ''' caller's String buffer, which keeps its length (space padded). Same stand-in reader and scans
    ''' file as Opticon.csp2; the port here is zero-based (0 is COM1).
    '''
    ''' A packet of n barcode characters is n + 6 bytes: byte 0 the packet length, byte 1 the
    ''' symbology id (csp2GetCodeType names it), the barcode's ASCII bytes, then a 4-byte time stamp
    ''' (csp2TimeStamp2Str reads it): seconds since 2000-01-01 00:00:00 counted with 31-day months,
    ''' i.e. ((((years*12 + month-1)*31 + day-1)*24 + hour)*60 + minute)*60 + second, low byte first.
    ''' </summary>
    Public NotInheritable Class Csp2Device

        Private Const DATA_STAMP_LENGTH As Integer = 4
        Private Const PACKET_HEADER_LENGTH As Integer = 2
        Private Const PROTOCOL_VERSION As Integer = 1
        Private Const TIME_STRING_FORMAT As String = "MM/dd/yyyy HH:mm:ss"

        Private Sub New()
        End Sub

        Public Shared Function Init(ByVal nComPort As Integer) As Integer
            If nComPort < 0 Then Return Opticon.csp2Reader.BAD_PARAM
            Return Opticon.csp2Reader.Open(nComPort + 1)
        End Function

        Public Shared Function Restore() As Integer
            Return Opticon.csp2Reader.Close()
        End Function

        Public Shared Function SetDebugMode(ByVal nOnOff As Integer) As Integer
            Return Opticon.csp2Reader.SetDebugMode(nOnOff)
        End Function

        Public Shared Function GetDllVersion(ByRef szDllVersion As String, ByVal nMaxLength As Integer) As Integer
            If nMaxLength <= 0 Then Return Opticon.csp2Reader.BAD_PARAM
            FillBuffer(szDllVersion, Opticon.csp2Reader.strVersion, nMaxLength)
            Return Opticon.csp2Reader.STATUS_OK
        End Function

        Public Shared Function ClearData() As Integer
            Return Opticon.csp2Reader.ClearData()
        End Function

        Public Shared Function DataAvailable() As Integer
            Return Opticon.csp2Reader.DataAvailable()
        End Function

        Public Shared Function ReadData() As Integer
            Return Opticon.csp2Reader.ReadData()
        End Function

        ''' <summary>
        ''' Barcodes come back as ASCII bytes.
        ''' </summary>
        Public Shared Function GetASCIIMode() As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            Return Opticon.csp2Reader.PARAM_ON
        End Function

        ''' <summary>
        ''' The reader keeps a clock (GetTime).
        ''' </summary>
        Public Shared Function GetRTCMode() As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            Return Opticon.csp2Reader.PARAM_ON
        End Function

        ''' <summary>
        ''' Writes packet nBarcodeNumber of the last ReadData into the caller's array from
        ''' bytPacket on and returns its length; BAD_PARAM when it is longer than nMaxLength.
        ''' </summary>
        Public Shared Function GetPacket(ByRef bytPacket As Byte, ByVal nBarcodeNumber As Integer, ByVal nMaxLength As Integer) As Integer
            Dim objScan As Opticon.csp2Scan = Nothing
            Dim intStatus As Integer = Opticon.csp2Reader.GetScan(nBarcodeNumber, objScan)
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus

            Dim bytBarcode() As Byte = Encoding.ASCII.GetBytes(objScan.strBarData)
            Dim intLength As Integer = PACKET_HEADER_LENGTH + bytBarcode.Length + DATA_STAMP_LENGTH
            If intLength > nMaxLength OrElse intLength > Byte.MaxValue Then Return Opticon.csp2Reader.BAD_PARAM

            Dim bytBuild(intLength - 1) As Byte
            bytBuild(0) = CByte(intLength)
            bytBuild(1) = CByte(objScan.intCodeId)
            Array.Copy(bytBarcode, 0, bytBuild, PACKET_HEADER_LENGTH, bytBarcode.Length)
            Array.Copy(BitConverter.GetBytes(PackTime(objScan.dtTimestamp)), 0, bytBuild, intLength - DATA_STAMP_LENGTH, DATA_STAMP_LENGTH)
            If Not BitConverter.IsLittleEndian Then Array.Reverse(bytBuild, intLength - DATA_STAMP_LENGTH, DATA_STAMP_LENGTH)

            Unsafe.CopyBlockUnaligned(bytPacket, bytBuild(0), CUInt(intLength))
            Return intLength
        End Function

        ''' <summary>
        ''' Puts the symbology name of id nCodeId into szCodeType.
        ''' </summary>
        Public Shared Function GetCodeType(ByVal nCodeId As Integer, ByRef szCodeType As String, ByVal nMaxLength As Integer) As Integer
            Dim strName As String = Opticon.csp2Reader.CodeTypeName(nCodeId)
            If strName = "" OrElse nMaxLength <= 0 Then Return Opticon.csp2Reader.BAD_PARAM
            FillBuffer(szCodeType, strName, nMaxLength)
            Return Opticon.csp2Reader.STATUS_OK
        End Function

        ''' <summary>
        ''' Reads the 4-byte packet time stamp starting at bytStamp and writes it as
        ''' MM/dd/yyyy HH:mm:ss into szTime.
        ''' </summary>
        Public Shared Function TimeStamp2Str(ByRef bytStamp As Byte, ByRef szTime As String, ByVal nMaxLength As Integer) As Integer
            If nMaxLength <= 0 Then Return Opticon.csp2Reader.BAD_PARAM
            Dim bytRead(DATA_STAMP_LENGTH - 1) As Byte
            Unsafe.CopyBlockUnaligned(bytRead(0), bytStamp, CUInt(DATA_STAMP_LENGTH))
            If Not BitConverter.IsLittleEndian Then Array.Reverse(bytRead)
            Dim dtStamp As DateTime = UnpackTime(BitConverter.ToUInt32(bytRead, 0))
            FillBuffer(szTime, dtStamp.ToString(TIME_STRING_FORMAT, CultureInfo.InvariantCulture), nMaxLength)
            Return Opticon.csp2Reader.STATUS_OK
        End Function

        ''' <summary>
        ''' Writes the port's name ("COM3") as ASCII bytes from bytDeviceId on; returns the count.
        ''' </summary>
        Public Shared Function GetDeviceId(ByRef bytDeviceId As Byte, ByVal nMaxLength As Integer) As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            If nMaxLength <= 0 Then Return Opticon.csp2Reader.BAD_PARAM
            Dim bytId() As Byte = Encoding.ASCII.GetBytes(Opticon.csp2Reader.PortName())
            Dim intLength As Integer = Math.Min(bytId.Length, nMaxLength)
            If intLength > 0 Then Unsafe.CopyBlockUnaligned(bytDeviceId, bytId(0), CUInt(intLength))
            Return intLength
        End Function

        ''' <summary>
        ''' The scans-file format version this reader speaks.
        ''' </summary>
        Public Shared Function GetProtocol() As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            Return PROTOCOL_VERSION
        End Function

        Public Shared Function GetSystemStatus() As Integer
            Return Opticon.csp2Reader.Status()
        End Function

        Public Shared Function GetSwVersion(ByRef szSwVersion As String, ByVal nMaxLength As Integer) As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            If nMaxLength <= 0 Then Return Opticon.csp2Reader.BAD_PARAM
            FillBuffer(szSwVersion, GetType(Csp2Device).Assembly.GetName().Version.ToString(), nMaxLength)
            Return Opticon.csp2Reader.STATUS_OK
        End Function

        ''' <summary>
        ''' Writes the reader's clock from bytTime on as 6 bytes: second, minute, hour, day, month,
        ''' years since 2000.
        ''' </summary>
        Public Shared Function GetTime(ByRef bytTime As Byte) As Integer
            Dim intStatus As Integer = Opticon.csp2Reader.Status()
            If intStatus <> Opticon.csp2Reader.STATUS_OK Then Return intStatus
            Dim dtNow As DateTime = Opticon.csp2Reader.DeviceTime()
            If dtNow.Year < 2000 OrElse dtNow.Year > 2000 + Byte.MaxValue Then Return Opticon.csp2Reader.BAD_PARAM
            Dim bytBuild() As Byte = New Byte() {CByte(dtNow.Second), CByte(dtNow.Minute), CByte(dtNow.Hour), _
                                                 CByte(dtNow.Day), CByte(dtNow.Month), CByte(dtNow.Year - 2000)}
            Unsafe.CopyBlockUnaligned(bytTime, bytBuild(0), CUInt(bytBuild.Length))
            Return Opticon.csp2Reader.STATUS_OK
        End Function

        Public Shared Function PowerDown() As Integer
            Return Opticon.csp2Reader.PowerDown()
        End Function

        Public Shared Function WakeUp() As Integer
            Return Opticon.csp2Reader.WakeUp()
        End Function

        ''' <summary>
        ''' Text into a fixed-length String buffer: at most pintMaxLength characters, then spaces up
        ''' to the buffer's own length, so the buffer keeps its length for the next call.
        ''' </summary>
        Private Shared Sub FillBuffer(ByRef pstrBuffer As String, ByVal pstrText As String, ByVal pintMaxLength As Integer)
            If pstrText.Length > pintMaxLength Then pstrText = pstrText.Substring(0, pintMaxLength)
            Dim intBufferLength As Integer = If(pstrBuffer Is Nothing, 0, pstrBuffer.Length)
            pstrBuffer = pstrText.PadRight(intBufferLength)
        End Sub

        Private Shared Function PackTime(ByVal pdtTime As DateTime) As UInteger
            If pdtTime.Year < 2000 Then Return 0UI
            Dim lngValue As Long = pdtTime.Year - 2000
            lngValue = lngValue * 12 + (pdtTime.Month - 1)
            lngValue = lngValue * 31 + (pdtTime.Day - 1)
            lngValue = lngValue * 24 + pdtTime.Hour
            lngValue = lngValue * 60 + pdtTime.Minute
            lngValue = lngValue * 60 + pdtTime.Second
            If lngValue > UInteger.MaxValue Then Return UInteger.MaxValue
            Return CUInt(lngValue)
        End Function

        Private Shared Function UnpackTime(ByVal puintStamp As UInteger) As DateTime
            Dim lngValue As Long = puintStamp
            Dim intSecond As Integer = CInt(lngValue Mod 60) : lngValue \= 60
            Dim intMinute As Integer = CInt(lngValue Mod 60) : lngValue \= 60
            Dim intHour As Integer = CInt(lngValue Mod 24) : lngValue \= 24
            Dim intDay As Integer = CInt(lngValue Mod 31) + 1 : lngValue \= 31
            Dim intMonth As Integer = CInt(lngValue Mod 12) + 1 : lngValue \= 12
            Dim intYear As Integer = CInt(lngValue) + 2000
            intDay = Math.Min(intDay, DateTime.DaysInMonth(intYear, intMonth))
            Return New DateTime(intYear, intMonth, intDay, intHour, intMinute, intSecond)
        End Function

    End Class

End Namespace
