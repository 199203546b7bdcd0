' Listens on one serial port for barcode data from a handheld device and reports progress by
' appending text to a string owned by the caller, each entry ending in "^". GetPorts lists port
' names for selection, and OpenCom closes any earlier connection, picks the line framing from
' mintVersion and opens the port. The caller's timer then calls ReadBarCode repeatedly to drain
' the buffer: text is kept once "#" has been seen, and the port is closed when "!" arrives.
' OpenCom, CloseCom and isClosed share _bPortOpened and mintVersion, so the flag records the last
' successful open or close rather than the port's live state.
Imports System.IO.Ports
Public Class clsTelxon
    Public Delegate Sub SetTextCallback(ByVal text As String)
    ''' <summary>
    ''' True only after Open succeeds in OpenCom, and False after CloseCom or after the close at the
    ''' start of OpenCom; isClosed reads this flag rather than the port.
    ''' </summary>
    Public _bPortOpened As Boolean = False

    'Global Variables
    Private mstrCarrot As String = "^"
    Private WithEvents mobjserialport As New SerialPort
    Private mstrdata As String = ""
    Private mstrError As String = ""
    ''' <summary>
    ''' Holds the names from the most recent GetPorts call.
    ''' </summary>
    Private myPort As Array
    ''' <summary>
    ''' Selects a parity, stop bit and data bit combination in OpenCom. CloseCom adds one to it, but
    ''' OpenCom sets it to 2 before the selection.
    ''' </summary>
    Private mintVersion As Integer = 1
    ''' <summary>
    ''' Reset on each open and set once a chunk containing "#" is read; until then ReadBarCode drops
    ''' chunks that lack "!".
    ''' </summary>
    Private mblnDataTransmitted As Boolean = False

    ''' <summary>
    ''' OpenCom overwrites the backing field with 2 before using it, so a value set here does not
    ''' decide the framing of the next open.
    ''' </summary>
    Public Property intVersion() As Integer
        Get
            Return mintVersion
        End Get
        Set(ByVal Value As Integer)
            mintVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a one-column table ("Port") with one row per name, for example COM1 and COM3 give
    ''' two rows. With no ports it is empty, and on an exception the rows added so far are returned
    ''' and the message is kept in mstrError.
    ''' </summary>
    Public Function GetPorts() As DataTable
        Dim dt As DataTable = New DataTable()
        Dim row As DataRow
        Dim i As Integer
        Try
            dt.Columns.Add("Port")
            myPort = SerialPort.GetPortNames()
            For i = 0 To myPort.Length - 1
                row = dt.NewRow()
                row("Port") = myPort.GetValue(i).ToString
                dt.Rows.Add(row)
            Next
            Return dt
        Catch ex As Exception
            mstrError = ex.Message
            Return dt
        End Try

    End Function
    ''' <summary>
    ''' The port number becomes the name, for example 3 gives "COM3". Results and errors are
    ''' appended to pstrMessage rather than thrown.
    ''' </summary>
    Public Sub OpenCom(ByVal plngPort As Integer, ByRef pstrMessage As String)
        Try
            ' Errors from closing are only stored in mstrError, so a failed close does not stop
            ' the new open.
            Try
                'Close down any existing ports
                mobjserialport.Close()
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            ' Clears the flag before the new open, because after Close IsOpen is normally False.
            _bPortOpened = mobjserialport.IsOpen
            mstrdata = ""
            pstrMessage += "Opening the com port." & mstrCarrot
            mobjserialport.PortName = "COM" & plngPort.ToString
            mobjserialport.BaudRate = 1200
            ' Forces case 2, so the port opens at 1200 baud with odd parity, 7 data bits and one
            ' stop bit.
            mintVersion = 2

            ' Cases 1–10 use one stop bit, 11–20 one and a half, and 21–30 two. Within each block
            ' the parity runs Even, Odd, Even, Odd, Mark, Mark, Space, Space, None, None, with odd
            ' cases using 7 data bits and even cases using 8, except that the first four pair
            ' 7,7,8,8. A value outside 1–30 leaves the earlier settings in place.
            Select Case mintVersion
                Case 1
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 2
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 3
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 4
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 5
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 6
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 7
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 8
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 9
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 10
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 11
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 12
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 13
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 14
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 15
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 16
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 17
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 18
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 19
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 20
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 21
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 22
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 23
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 24
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 25
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 26
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 27
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 28
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 29
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 30
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
            End Select

            ' The flags below change only if Open succeeds. If it throws, the message gets the
            ' exception text and _bPortOpened keeps the value set after the close above.
            mobjserialport.Open()
            _bPortOpened = True
            mblnDataTransmitted = False
            pstrMessage += "COM" & plngPort & " Opened on " & Now() & ". " & mstrCarrot
            pstrMessage += "Listening for telxon data on port: " & plngPort & mstrCarrot
        Catch ex As Exception
            pstrMessage += ex.Message & mstrCarrot
        End Try
    End Sub

    ''' <summary>
    ''' Buffer discards sit in their own empty Catch, so a failure there, for example on a port that
    ''' is not open, does not stop Close. A failure in Close itself skips the flag reset and adds
    ''' the exception text instead.
    ''' </summary>
    Public Sub CloseCom(ByRef pstrMessage As String)
        Try
            pstrMessage += "Closing down the com port..." & mstrCarrot
            Try
                mobjserialport.DiscardInBuffer()
                mobjserialport.DiscardOutBuffer()
            Catch ex As Exception

            End Try
            mobjserialport.Close()
            ' Advances the value, for example 2 to 3, though OpenCom sets it back to 2 before
            ' choosing the framing.
            mintVersion = mintVersion + 1
            _bPortOpened = False
            pstrMessage += "COM Port Closed. " & mstrCarrot
        Catch ex As Exception
            pstrMessage += ex.Message & mstrCarrot
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the flag, so a port closed outside CloseCom still counts as open. pstrMessage
    ''' changes only in the Catch.
    ''' </summary>
    Public Function isClosed(ByRef pstrMessage As String) As Boolean
        Try
            If _bPortOpened = False Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            pstrMessage += ex.Message & mstrCarrot
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Appends the received text to pstrMessage and, once "!" arrives, closes the port through
    ''' CloseCom. If the port is not open it returns without changing pstrMessage.
    ''' </summary>
    Public Sub ReadBarCode(ByRef pstrMessage As String)
        Dim str As String
        Try
            str = ""
            If mobjserialport.IsOpen = True Then
                ' Keeps reading until a pass finds nothing waiting. For chunks "AB#12" then "34!",
                ' the first sets the flag and appends "AB#12" whole, and the second appends "34!"
                ' and closes, so the data arrives as "AB#1234!".
                Do
                    ' Under Mono ReadExisting waits until data arrives, so the port is read only
                    ' when it holds some; otherwise the caller's timer tries again.
                    str = ""
                    If mobjserialport.BytesToRead > 0 Then str = mobjserialport.ReadExisting
                    If str <> "" Then
                        ' A chunk with no "#" that arrives before any "#", such as "XY", is
                        ' discarded unless it holds "!".
                        If str.IndexOf("#") >= 0 Then
                            mblnDataTransmitted = True
                        End If
                        ' A chunk containing "!" is appended in full, even if no "#" has been
                        ' seen, and then the port is closed and reading ends.
                        If str.IndexOf("!") >= 0 Then
                            pstrMessage += str
                            ' CloseCom appends its status lines after the data and clears
                            ' _bPortOpened, which stops the caller's isClosed check from reporting
                            ' the port as open.
                            Me.CloseCom(pstrMessage)
                            Exit Do
                        Else
                            If mblnDataTransmitted = True Then
                                pstrMessage += str
                            End If
                        End If
                    End If
                Loop Until str = ""
            End If
            'should do this per character but it is still to slow.
        Catch ex As Exception
            'If we get a bad request, it is best to catch the error and keep going
            pstrMessage += ex.Message & mstrCarrot
        End Try
    End Sub
End Class
