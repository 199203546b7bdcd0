' Drives an Opticon scanner through the Opticon.csp2 library: diagnostic tests that return
' readable status strings, reading stored barcodes into a clsCALRODORBarCodes collection, and
' clearing the device. TestInitialize sets the shared mblnValidPort flag, exposed as blnValidPort,
' only when the port both initialises and answers Interrogate. getBarcodes and clearDevice each
' call Init on the port they are given before any other device call, while TestDebugMode,
' TestDLLVersion, TestGetTime and TestSetTime call no Init themselves. getTestBarcodes builds a
' fixed sample set without touching the device.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Text
Module modOpticon

    Private mstrMessage As String = ""
    Private mblnValidPort As Boolean = False

    ''' <summary>
    ''' Holds the outcome of the last TestInitialize; callers can also overwrite it.
    ''' </summary>
    Public Property blnValidPort() As Boolean
        Get
            Return mblnValidPort
        End Get
        Set(ByVal value As Boolean)
            mblnValidPort = value
        End Set
    End Property

    ''' <summary>
    ''' Returns four fixed barcodes padded with trailing spaces to 15 characters, each with
    ''' symbology 1 and the current time, for exercising callers without a scanner.
    ''' </summary>
    Public Function getTestBarcodes() As clsCALRODORBarCodes
        Dim barCodes As New clsCALRODORBarCodes

        Try
            barCodes = New clsCALRODORBarCodes
            Dim barCode As New clsCALRODORBarCode
            barCode.barCodeSymbology = 1
            barCode.readableSymbology = 1
            barCode.barCode = "UPCFORUNIT2X   "
            barCode.dateTime = Now

            barCodes.barCodes.Add(barCode)

            barCode = New clsCALRODORBarCode
            barCode.barCodeSymbology = 1
            barCode.readableSymbology = 1
            barCode.barCode = "0000283235     "
            barCode.dateTime = Now

            barCodes.barCodes.Add(barCode)

            barCode = New clsCALRODORBarCode
            barCode.barCodeSymbology = 1
            barCode.readableSymbology = 1
            barCode.barCode = "000125         "
            barCode.dateTime = Now

            barCodes.barCodes.Add(barCode)

            barCode = New clsCALRODORBarCode
            barCode.barCodeSymbology = 1
            barCode.readableSymbology = 1
            barCode.barCode = "000201         "
            barCode.dateTime = Now

            barCodes.barCodes.Add(barCode)

            Return barCodes
        Catch err As Exception
            mstrMessage = err.Message
            Return barCodes
        End Try

    End Function

    ''' <summary>
    ''' Probes commPort with up to three Init attempts, moving to the next only when the previous
    ''' one threw; iInitStep records which attempt returned. That attempt's result must be 0, and
    ''' then Interrogate must return 0, before mblnValidPort becomes True. Messages are appended to
    ''' the leading "Test Init" with no separator, e.g. "Test InitPort Initialization: Connected. ".
    ''' </summary>
    Public Function TestInitialize(ByVal commPort As Integer) As String
        Dim sResult As String = ""
        Dim lResult As Integer = -1
        Dim lResult2 As Integer = -1
        Dim lResult3 As Long = -1
        Dim iInitStep As Integer = 0
        Try
            ' Reset first so a failed probe clears any earlier success.
            mblnValidPort = False
            sResult = "Test Init"
            Try
                lResult = Opticon.csp2.Init(Integer.Parse(commPort.ToString))
                iInitStep = 1
            Catch err As Exception
                sResult = sResult & err.Message & vbNewLine
            End Try

            If iInitStep = 0 Then
                Try
                    lResult2 = Opticon.csp2.Init(Integer.Parse(commPort.ToString))
                    iInitStep = 2
                Catch err As Exception
                    sResult = sResult & err.Message & vbNewLine
                End Try
            End If

            If iInitStep = 0 Then
                Try
                    lResult3 = Opticon.csp2.Init(Int64.Parse(commPort.ToString))
                    iInitStep = 3
                Catch err As Exception
                    sResult = sResult & err.Message & vbNewLine
                End Try
            End If

            ' When all three attempts threw, the collected exception texts are shown in a message
            ' box. iInitStep stays 0, so Case Else then reports lResult, still -1, as "Not a valid
            ' port. Error: (-1).".
            If iInitStep = 0 AndAlso sResult.Trim.Length > 0 Then
                MsgBox(sResult)
            End If

            ' Only the result of the attempt that actually returned is checked; a non-zero value
            ' ends the test before Interrogate is called.
            Select Case iInitStep
                Case 2
                    Select Case lResult2
                        Case 0
                        Case Else
                            sResult = sResult & "Port Initialization: Not a valid port. Error: (" & lResult2.ToString & ")."
                            Return sResult
                    End Select
                Case 3
                    Select Case lResult3
                        Case 0
                        Case Else
                            sResult = sResult & "Port Initialization: Not a valid port. Error: (" & lResult3.ToString & ")."
                            Return sResult
                    End Select
                Case Else
                    Select Case lResult
                        Case 0
                        Case Else
                            sResult = sResult & "Port Initialization: Not a valid port. Error: (" & lResult.ToString & ")."
                            Return sResult
                    End Select
            End Select

            ' A non-zero result here means the port opened but no scanner answered on it.
            lResult = Opticon.csp2.Interrogate()
            If lResult <> 0 Then
                sResult = sResult & "Port Initialization: Not the port of the barcode scanner (" & lResult.ToString & ")."
            Else
                sResult = sResult & "Port Initialization: Connected. "
                mblnValidPort = True
            End If
            Return sResult
        Catch err As Exception
            sResult = sResult & "Port Initialization: ERROR " & err.Message
            Return sResult
        End Try

    End Function

    Public Function TestDebugMode() As String
        Dim sResult As String = ""
        Dim lResult As Integer = -1
        Try
            lResult = Opticon.csp2.SetDebugMode(1)
            If lResult <> 0 Then
                sResult = sResult & "Debug Mode: Could not set (" & lResult.ToString & ")."
            Else
                sResult = sResult & "Debug Mode: set"
            End If
            Return sResult
        Catch err As Exception
            sResult = sResult & "Debug Mode: ERROR " & err.Message & vbNewLine
            Return sResult
        End Try

    End Function

    Public Function TestDLLVersion() As String
        Dim sResult As String = ""
        Dim lResult As Integer = -1
        Try

            ' The buffer receives the version text. Here only a negative return counts as failure,
            ' so 0 or a positive value both print the buffer.
            Dim szString As New StringBuilder(256)
            lResult = Opticon.csp2.GetDllVersion(szString, 100)

            If lResult < 0 Then
                sResult = sResult & "DLL Version: Could not get (" & lResult.ToString & ")."
            Else
                sResult = sResult & "DLL Version: " & szString.ToString
            End If
            Return sResult
        Catch err As Exception
            sResult = sResult & "DLL Version: ERROR " & err.Message
            Return sResult
        End Try

    End Function

    Public Function TestGetTime() As String
        Dim sResult As String = ""
        Dim lResult As Integer = -1
        Try

            ' cTime starts as the local time truncated to whole seconds. The text shows cTime
            ' after the call, so it reflects the reader's clock only if GetTime writes into it.
            Dim cTime As New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
            lResult = Opticon.csp2.GetTime(cTime)
            If lResult <> 0 Then
                sResult = sResult & "Reader Time: Could not get (" & lResult.ToString & ")."
            Else
                sResult = sResult & "Reader Time: " & cTime.ToString
            End If
            Return sResult
        Catch err As Exception
            sResult = sResult & "Reader Time: ERROR " & err.Message
            Return sResult
        End Try

    End Function

    Public Function TestSetTime() As String
        Dim sResult As String = ""
        Dim lResult As Integer = -1
        Try
            ' Sends the PC's local time, truncated to whole seconds, to the reader and echoes that
            ' time back on success.
            Dim nNow As New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
            lResult = Opticon.csp2.SetTime(nNow)
            If lResult <> 0 Then
                sResult = sResult & "Time Set: Could not set (" & lResult.ToString & ")."
            Else
                sResult = sResult & "Time Set: " & nNow.ToString
            End If
            Return sResult
        Catch err As Exception
            sResult = sResult & "Time Set: ERROR " & err.Message
            Return sResult
        End Try

    End Function

    ''' <summary>
    ''' theResult is 0 on success, 1 when Init failed, 2 when the device has no data, and 3 when
    ''' reading failed. On any failure an empty collection is returned.
    ''' </summary>
    Public Function getBarcodes(ByVal commPort As Integer, ByRef theResult As Long) As clsCALRODORBarCodes
        Dim barCodes As New clsCALRODORBarCodes
        Dim sResult As String = ""
        Try
            Dim nNumberOfPackets As Long
            ' One packet object is reused for every GetPacket call, and its fields are copied into
            ' a new clsCALRODORBarCode each time.
            Dim cBarcode As New Opticon.csp2.BarCodeDataPacket
            barCodes = New clsCALRODORBarCodes
            theResult = 0
            Dim lStatus As Long = Opticon.csp2.Init(commPort)
            ' Status is read before the Init result is checked, so mstrMessage is updated even
            ' when Init failed: 0 gives "System OK", 22 gives "Low Battery", and anything else
            ' gives "Error: " and the number.
            Dim nSystemStatus As Integer = Opticon.csp2.GetSystemStatus()

            Select Case nSystemStatus
                Case 0
                    mstrMessage = "System OK"
                Case 22
                    mstrMessage = "Low Battery"
                Case Else
                    mstrMessage = "Error: " & nSystemStatus.ToString
            End Select

            If lStatus <> 0 Then
                theResult = 1
                Throw New Exception("Could not initialize device at given comm port")
            End If

            lStatus = Opticon.csp2.DataAvailable()

            If lStatus = 0 Then
                theResult = 2
                Throw New Exception("Found device, but it has no data on it")
            End If

            ' ReadData returns the packet count; a count of 0 or less is treated like no data and
            ' sets theResult to 2.
            nNumberOfPackets = Opticon.csp2.ReadData()

            If nNumberOfPackets > 0 Then
                For idx As Long = 0 To nNumberOfPackets - 1
                    lStatus = Opticon.csp2.GetPacket(cBarcode, idx)
                    ' A packet that fails to read is skipped, so the collection can hold fewer
                    ' items than the count; for example, 5 packets with one failure give 4
                    ' barcodes.
                    If lStatus <> 0 Then Continue For

                    Dim barCode As New clsCALRODORBarCode
                    barCode.barCodeSymbology = cBarcode.iId
                    barCode.readableSymbology = cBarcode.strId
                    barCode.barCode = cBarcode.strBarData
                    barCode.dateTime = cBarcode.dtTimestamp

                    barCodes.barCodes.Add(barCode)
                Next
            Else
                theResult = 2
                Throw New Exception("Found device, but it has no data on it")
            End If

            Return barCodes

        Catch err As Exception
            sResult = err.Message
            ' A code already set by the checks above is kept; any other exception, such as one
            ' thrown by a csp2 call, becomes 3.
            If theResult = 0 Then theResult = 3
            Return New clsCALRODORBarCodes
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 on success, 1 when Init reports failure and 2 when ClearData does. An exception
    ''' thrown by Init itself is caught while lReturn is still 0, so it returns 0.
    ''' </summary>
    Public Function clearDevice(ByVal commPort As Long) As Long
        Dim lReturn As Long
        Dim sResult As String
        Try
            lReturn = 0
            Dim lStatus As Long = Opticon.csp2.Init(commPort)
            If lStatus <> 0 Then
                lReturn = 1
                Throw New Exception("Could not initialize device at given comm port.  ")
            End If

            lStatus = Opticon.csp2.ClearData()
            If lStatus <> 0 Then
                lReturn = 2
                Throw New Exception("Could not clear data.  Data protected option on?  ")
            End If

            Return lReturn

        Catch err As Exception
            sResult = err.Message
            Return lReturn
        End Try

    End Function

End Module
