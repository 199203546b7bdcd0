' Holds a page-counted collection of positioned layout items, draws a bar pattern from a text
' string as one-pixel lines on a Graphics, and wraps the modSymbol device routines behind methods
' that report each step. clsPDFData stores clsPDFDataItem objects and advances a page counter;
' each item carries its own page number, position, size, alignment, font, brush, text or image.
' clsBarcode3of9 checks the input, wraps it in asterisks, looks up a 5-digit value per character
' and draws a bar for every set bit. clsSymbol calls the modSymbol routines in whatever order its
' caller chooses and writes progress into a ByRef message string.
Option Explicit On


''' <summary>
''' Wraps a VB Collection, so positions are 1-based, and keeps one running error text instead of
''' throwing. Add, Remove, Item and getObject each catch their own exceptions and return a fallback
''' value.
''' </summary>
Public Class clsPDFData

    ' privates
    Private mcol As New Collection
    ''' <summary>
    ''' Becomes True on the first caught error and stays True, so later errors append to mstrError
    ''' instead of replacing it.
    ''' </summary>
    Private mblnError As Boolean = False
    ''' <summary>
    ''' Built up across calls: a failed Add followed by a failed Item gives
    ''' "Add-&lt;msg&gt;::Item-&lt;msg&gt;".
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Starts at 1, so a new instance already counts one page before NewPage is called.
    ''' </summary>
    Private mintPages As Integer = 1

    '-----------------------------------------------------------
    ' read only properties
    '-----------------------------------------------------------
    Public ReadOnly Property intPages() As Integer
        Get
            Return mintPages
        End Get
    End Property

    ' functions

    '------------------------------------------------------
    ' NewPage
    '------------------------------------------------------
    Public Function NewPage() As Integer

        Try

            ' The first call returns 2, the second 3; NewPage only advances this counter and never
            ' touches the stored items.
            mintPages += 1
            Return mintPages

        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Function

    '------------------------------------------------------
    ' Add
    '------------------------------------------------------
    Public Function Add(ByVal pobj As clsPDFDataItem) As clsPDFDataItem

        Try
            ' The same object is stored and handed back, so the caller can keep changing the item
            ' it added.
            mcol.Add(pobj)
            Return pobj
        Catch ex As Exception
            If mblnError Then
                mstrError &= "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Return pobj
        End Try

    End Function

    '------------------------------------------------------
    ' Count
    '------------------------------------------------------
    Public Function Count() As Long

        ' Counts stored items, not pages; intPages is tracked separately.
        Return mcol.Count

    End Function

    '------------------------------------------------------
    ' Remove
    '------------------------------------------------------
    Public Function Remove(ByVal pintIndex As Integer) As Boolean

        Try
            ' Removal is by 1-based position, and every later item moves down one slot, so
            ' positions a caller saved earlier no longer point at the same items.
            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError Then
                mstrError &= "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Return False
        End Try

    End Function

    '------------------------------------------------------
    ' Item
    '------------------------------------------------------
    Public Function Item(ByVal pintIndex As Integer) As clsPDFDataItem

        Try
            ' Looks up by 1-based position. An index of 0 or above Count throws, and the Catch
            ' below records the error.
            Return mcol(pintIndex)
        Catch ex As Exception
            If mblnError Then
                mstrError &= "::Item-" & ex.Message
            Else
                mblnError = True
                mstrError = "Item-" & ex.Message
            End If
            ' On failure the caller gets a new default item (text type, page 1, position 0,0)
            ' rather than Nothing, so a failure can only be noticed through the error text.
            Return New clsPDFDataItem
        End Try

    End Function

    '------------------------------------------------------
    ' getObject
    '------------------------------------------------------
    Public Function getObject(ByVal pintIndex As Integer) As clsPDFDataItem

        Try
            ' Searches by each item's own intIndex property, not by collection position. The first
            ' match wins when several items share the same intIndex.
            For Each obj As clsPDFDataItem In mcol
                If obj.intIndex = pintIndex Then
                    Return obj
                End If
            Next
            ' No match also yields a new default item, whose intIndex is 1, without setting the
            ' error flag.
            Return New clsPDFDataItem
        Catch ex As Exception
            If mblnError Then
                mstrError &= "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsPDFDataItem
        End Try

    End Function

End Class

''' <summary>
''' A plain value holder for one drawable element; it has no drawing logic. The type, page and
''' geometry it stores are read by whatever code renders the collection.
''' </summary>
Public Class clsPDFDataItem

    ''' <summary>
    ''' Members take the values 0 through 4 in the order declared; inteType exposes them as a plain
    ''' Integer.
    ''' </summary>
    Private Enum enumType
        inteText
        inteImage
        inteLine
        inteBox
        inteCount
    End Enum

    ' privates
    Private mintIndex As Integer = 1
    ''' <summary>
    ''' Defaults to text. The inteType setter stores any integer it is given, including values
    ''' outside the enum.
    ''' </summary>
    Private minteType As enumType = enumType.inteText
    Private mimgImage As Image
    Private mstrText As String = ""
    Private mintPage As Integer = 1
    Private msngPosX As Single = 0
    Private msngPosY As Single = 0
    Private msngWidth As Single = 0
    Private msngHeight As Single = 0
    ''' <summary>
    ''' Holds a one-letter alignment code and defaults to "L"; nothing in this class checks the
    ''' value.
    ''' </summary>
    Private mstrAlign As String = "L"
    ''' <summary>
    ''' Font, brush and image start as Nothing, so rendering code must set the ones the item's type
    ''' needs.
    ''' </summary>
    Private mobjFont As Font
    Private mobjBrush As Brush

    '-----------------------------------------------------------
    ' intIndex
    '-----------------------------------------------------------
    Public Property intIndex() As Integer
        Get
            Return mintIndex
        End Get
        Set(ByVal Value As Integer)
            mintIndex = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' inteType as integer
    '-----------------------------------------------------------
    Public Property inteType() As Integer
        Get
            Return minteType
        End Get
        Set(ByVal Value As Integer)
            minteType = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' imgImage as image
    '-----------------------------------------------------------
    Public Property imgImage() As Image
        Get
            Return mimgImage
        End Get
        Set(ByVal Value As Image)
            mimgImage = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' strText as string
    '-----------------------------------------------------------
    Public Property strText() As String
        Get
            Return mstrText
        End Get
        Set(ByVal Value As String)
            mstrText = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' intPage as integer
    '-----------------------------------------------------------
    Public Property intPage() As Integer
        Get
            Return mintPage
        End Get
        Set(ByVal Value As Integer)
            mintPage = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' sngPosX as single
    '-----------------------------------------------------------
    Public Property sngPosX() As Single
        Get
            Return msngPosX
        End Get
        Set(ByVal Value As Single)
            msngPosX = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' sngPosY as single
    '-----------------------------------------------------------
    Public Property sngPosY() As Single
        Get
            Return msngPosY
        End Get
        Set(ByVal Value As Single)
            msngPosY = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' sngWidth as single
    '-----------------------------------------------------------
    Public Property sngWidth() As Single
        Get
            Return msngWidth
        End Get
        Set(ByVal Value As Single)
            msngWidth = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' sngHeight as single
    '-----------------------------------------------------------
    Public Property sngHeight() As Single
        Get
            Return msngHeight
        End Get
        Set(ByVal Value As Single)
            msngHeight = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' strAlign as string
    '-----------------------------------------------------------
    Public Property strAlign() As String
        Get
            Return mstrAlign
        End Get
        Set(ByVal Value As String)
            mstrAlign = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' objFont as font
    '-----------------------------------------------------------
    Public Property objFont() As Font
        Get
            Return mobjFont
        End Get
        Set(ByVal Value As Font)
            mobjFont = Value
        End Set
    End Property

    '-----------------------------------------------------------
    ' objBrush as brush
    '-----------------------------------------------------------
    Public Property objBrush() As Brush
        Get
            Return mobjBrush
        End Get
        Set(ByVal Value As Brush)
            mobjBrush = Value
        End Set
    End Property

End Class

''' <summary>
''' Draws a bar pattern for a string onto a Graphics, starting at the origin. It returns True when
''' drawing completes and False when the string has an unsupported character or an outer exception
''' occurs.
''' </summary>
Public Class clsBarcode3of9

    ' privates
    Private mstrError As String = ""
    ''' <summary>
    ''' Label width in inches; with 72 dots per inch it sets the pixel width used in the height
    ''' calculation.
    ''' </summary>
    Private msngLabWidth As Single = 2
    Private msngLabHeight As Single = 1
    Private mintDotsPerInchBC As Integer = 72
    ''' <summary>
    ''' Divisor for the height: 144 pixel width / 2 = 72 pixel height.
    ''' </summary>
    Private mintWidthHeightRatio As Integer = 2
    '------------------------------------------------------
    ' Create3of9barcode
    '------------------------------------------------------
    Public Function Create3of9barcode(ByVal pstrData As String, ByRef g As System.Drawing.Graphics) As Boolean

        Dim intChar As Integer, intI As Integer

        Dim intBarWidthPixels As Integer
        Dim intBarHeightPixels As Integer
        Dim intXPosInt As Integer, intYPosInt As Integer
        Dim sngBarXPOS As Single

        Dim sngTmpBarXPos As Single
        Dim shtVal As Short
        Dim penBarcodePen As Pen
        ' what can you have in 3of9
        Const cstrBarcodeValues As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        '  binary conversions of the characters above
        Const cstrBarcodeDecimal As String = "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"

        Dim intBarcodeChars As Integer

        Dim strData As String

        Dim strTmpValue2 As String
        Try

            ' check to see if the string is valid to write to the barcode
            ' create a working copy of the received string

            strTmpValue2 = pstrData
            For intI = 1 To strTmpValue2.Length
                ' Any character not in cstrBarcodeValues ends the function early with its default
                ' result, False, before anything is drawn. The check runs before the upper-case
                ' conversion below.
                If InStr(1, cstrBarcodeValues, Mid(strTmpValue2, intI, 1)) = 0 Then
                    ' the character doesn't exist in the pattern, exit the function
                    Exit Function
                End If
            Next

            ' Adds a leading and trailing asterisk only where they are missing: "123" becomes
            ' "*123*", and "*123" also becomes "*123*". The result is then converted to upper
            ' case.
            strTmpValue2 = UCase(IIf(Left(strTmpValue2, 1) = "*", "", "*") & strTmpValue2 & IIf(Right(strTmpValue2, 1) = "*", "", "*"))
            ' start by creating the pen
            penBarcodePen = New Pen(Color.Black, 1)

            ' now check the properties of the label we are printing on
            mintDotsPerInchBC = 72

            ' get the starting position of the paper we are trying to print on
            ' the label print location are set relative to the paper's starting area
            intXPosInt = 0     ' the x position of the start of the first bar code
            intYPosInt = 0     ' the y position represents the top of the label

            ' get the size in pixels of width and height
            intBarWidthPixels = CInt(msngLabWidth * mintDotsPerInchBC)
            ' 2 inches × 72 dpi gives 144 pixels for the width, and this height becomes 144 / 2 =
            ' 72.
            intBarHeightPixels = CInt(intBarWidthPixels / mintWidthHeightRatio)

            ' the code 39 barcode always starts for the corner of the starting
            ' point, never starts at the end of a character
            ' however we do need to account for the size of the bar code 
            ' in making sure we're on the label
            Dim intEndX As Integer, intEndY As Integer
            intEndX = intXPosInt + intBarWidthPixels
            intEndY = intYPosInt + intBarHeightPixels

            ' calculate the right size of the start of the top of the bar
            ' The start of a 3 of 9 barcode is always a real code, not blank

            intBarcodeChars = 10
            sngBarXPOS = 1.00000
            sngTmpBarXPos = 2.00000

            sngBarXPOS = intXPosInt
            ' From here on this value is used as the bar length in pixels. Each bit takes one
            ' pixel of horizontal space, so every character is 16 pixels wide: "*AB*" spans 64
            ' pixels.
            intBarWidthPixels = 10 ' big and fat bars... until we convert to variable widths

            strData = ""
            For intI = 1 To strTmpValue2.Length
                ' An exception for one character is swallowed and the loop moves on to the next
                ' character.
                Try
                    ' look up the character's 5 digit value in the decimal table
                    intChar = CInt(Val(Mid(cstrBarcodeDecimal, (InStr(1, cstrBarcodeValues, Mid(strTmpValue2, intI, 1)) - 1) * 5 + 1, 5)))
                    ' A lookup that yields 0 is replaced with the fixed value 36538 before the
                    ' bits are drawn.
                    intChar = IIf(intChar = 0, 36538, intChar)
                    ' convert the value into its bits, from bit 15 down to bit 0
                    For shtVal = 15 To 0 Step -1
                        ' Tests bits from 15 down to 0 by subtraction. For example, 40960 is 32768
                        ' + 8192, so bits 15 and 13 are set and bars land at offsets 0 and 2
                        ' within the character's 16 pixels.
                        If intChar >= (2 ^ shtVal) Then
                            ' Each bar is a 1-pixel vertical line from the top of the label down
                            ' 10 pixels.
                            g.DrawLine(penBarcodePen, sngBarXPOS, intYPosInt, sngBarXPOS, intYPosInt + intBarWidthPixels)
                            intChar = CInt(intChar - (2 ^ shtVal))
                        End If
                        ' move the x position of one bar width
                        sngBarXPOS += 1
                    Next
                Catch

                End Try

            Next
            ' Reached even if some characters failed inside the inner Try, because those errors do
            ' not leave the loop.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class

''' <summary>
''' Wraps the modSymbol routines. Most public methods report through a ByRef message string rather
''' than returning a status, and callers must run OpenCom before the read and clear calls.
''' </summary>
Public Class clsSymbol

    ''' <summary>
    ''' Status codes: 0 means success and negative values mean failures. In the methods below, only
    ''' a return of 0 is treated as success.
    ''' </summary>
    Private Const STATUS_OK = 0
    Private Const COMMUNICATIONS_ERROR = (-1)
    Private Const BAD_PARAM = (-2)
    Private Const SETUP_ERROR = (-3)
    Private Const INVALID_COMMAND_NUMBER = (-4)
    Private Const COMMAND_LRC_ERROR = (-7)
    Private Const RECEIVED_CHARACTER_ERROR = (-8)
    Private Const GENERAL_ERROR = (-9)
    Private Const FILE_NOT_FOUND = 2
    Private Const ACCESS_DENIED = 5
    Private Const PARAM_OFF = 0
    Private Const PARAM_ON = 1
    Private Const DATA_AVAILABLE = 1
    Private Const DATA_NOT_AVAILABLE = 0
    Private Const DETERMINE_SIZE As Integer = 0

    Private mstrMessage As String = ""
    Private mblnValidPort As Boolean = False

    ' blnValidPort
    Public Property blnValidPort() As Boolean
        Get
            Return mblnValidPort
        End Get
        Set(ByVal Value As Boolean)
            mblnValidPort = Value
        End Set
    End Property

    '-------------------------------------------
    ' Load
    '-------------------------------------------
    Public Sub Load(ByRef pstrMessage As String)

        Try
            ' Put in some debug logging during development
            pstrMessage &= "Debug logging to DEBUG.TXT file" & vbNewLine
            ' Switches the device library's debug mode on every time Load runs.
            modSymbol.csp2SetDebugMode(PARAM_ON)

            Dim intReturnVal As Integer = 0
            ' Thirty spaces give the library a fixed-size buffer, and its length is passed with
            ' it. Whatever is written into the buffer goes straight into the message, padding
            ' included.
            Dim strVersion As String = "                              "
            intReturnVal = modSymbol.csp2GetDllVersion(strVersion, Len(strVersion))

            pstrMessage &= "DLL Version: " & strVersion & vbNewLine
            ' Only a positive return value is reported; zero and negative values add nothing to
            ' the message.
            If intReturnVal > 0 Then
                pstrMessage &= "***Returned Value: " & intReturnVal & vbNewLine
            End If
        Catch ex As Exception
            pstrMessage = ex.Message
        End Try
    End Sub

    '-------------------------------------------
    ' OpenCom
    '-------------------------------------------
    Public Sub OpenCom(ByVal plngPort As Integer, _
                        ByRef pstrMessage As String)

        Dim intPortNumber As Integer
        Dim intReturnVal As Integer

        Try
            ' Turns the 1-based port number the caller gives into the 0-based number csp2Init
            ' takes: port 1 becomes 0.
            intPortNumber = plngPort - 1
            pstrMessage = "Opening the com port." & vbNewLine
            intReturnVal = modSymbol.csp2Init(intPortNumber)

            ' Any nonzero result is treated as failure, and the method leaves without adding the
            ' "Opened" line.
            If intReturnVal <> 0 Then
                pstrMessage &= "Could Not Open COM" & plngPort & vbNewLine
                Exit Sub
            End If
            pstrMessage &= "COM" & plngPort & " Opened on " & Now & ". " & vbNewLine

        Catch ex As Exception
            pstrMessage &= ex.Message & vbNewLine
        End Try
    End Sub '   end of OpenCom

    '-------------------------------------------
    ' CloseCom
    '-------------------------------------------
    Public Sub CloseCom(ByRef pstrMessage As String)

        Dim intReturnVal As Integer

        Try
            ' Each later assignment overwrites this text, so after a normal run the caller sees
            ' only the closed message. The return value of csp2Restore is not checked.
            pstrMessage = "Closing down the com ports..." & vbNewLine

            intReturnVal = modSymbol.csp2Restore()
            pstrMessage = "COM Port Closed. " & vbNewLine

        Catch ex As Exception
            pstrMessage = ex.Message & vbNewLine
        End Try
    End Sub ' End of CloseCom

    '-------------------------------------------
    ' ClearBarcodes
    '-------------------------------------------
    Public Sub ClearBarcodes(ByRef pstrMessage As String)

        Dim intReturnVal As Integer
        Try
            pstrMessage = "Clearing Barcodes on cs1504. " & vbNewLine
            ' A nonzero result stops the method before the success line is appended.
            intReturnVal = modSymbol.csp2ClearData()
            If intReturnVal <> 0 Then
                pstrMessage &= "Clear Failed! " & vbNewLine
                Exit Sub
            End If
            pstrMessage &= "Barcodes on cs1504 cleared. " & vbNewLine
        Catch ex As Exception
            pstrMessage &= ex.Message & vbNewLine
        End Try
    End Sub ' End of ClearBarcodes

    '-------------------------------------------
    ' ReadBarCode
    '-------------------------------------------
    Public Sub ReadBarCode(ByRef pstrMessage As String)

        Dim lngNumBarCodes As Integer = -1
        Dim intLoop As Integer
        Dim intNumRead As Integer = -1
        Dim intBarcodeLen As Integer
        Dim strBarcodeBuffer() As Byte
        Dim intByteNumber As Integer
        ' ReDim with 100 gives indexes 0 to 100, which is one byte more than the 100-byte limit
        ' passed to csp2GetPacket.
        ReDim strBarcodeBuffer(100)

        Dim strBarCode As String
        Dim strTimeStamp As String

        strBarCode = "                                              "
        strTimeStamp = "                                                  "

        ' Will need to check this at start-up and on each loop...

        lngNumBarCodes = modSymbol.csp2DataAvailable()
        ' Only the exact value DATA_AVAILABLE (1) counts as data present. The message is reset
        ' here, and the calls before the Try are not protected.
        If lngNumBarCodes = DATA_AVAILABLE Then
            pstrMessage = "Data Available. " & vbNewLine
        Else
            pstrMessage = "No Data On Unit. " & vbNewLine
        End If

        ' prepare CS1504 to transfer the barcodes to the WinNT box
        intNumRead = modSymbol.csp2ReadData()
        ' Zero or a negative count makes the loop below run no times, and the count is still shown
        ' in the message.
        If intNumRead > 0 Then
            pstrMessage &= "Reading " & intNumRead & " Barcodes. " & vbNewLine
        Else
            pstrMessage &= "No Barcodes to read (" & intNumRead & ") " & vbNewLine
        End If

        ' Only reported; the mode does not change how the packet bytes are read below.
        If modSymbol.csp2GetASCIIMode() = PARAM_ON Then
            pstrMessage &= "ASCII Mode ON. " & vbNewLine
        Else
            pstrMessage &= "Binary Mode ON. " & vbNewLine
        End If

        Try
            ' Packets are fetched by 0-based index, one per barcode reported by csp2ReadData.
            For intLoop = 0 To intNumRead - 1
                intBarcodeLen = modSymbol.csp2GetPacket( _
                                strBarcodeBuffer(0), intLoop, 100)
                If intBarcodeLen > 0 Then
                    ' Byte 1 of the packet is passed to csp2GetCodeType, which fills strTimeStamp
                    ' as a text buffer; that text is appended before the barcode itself.
                    lngNumBarCodes = modSymbol.csp2GetCodeType( _
                                strBarcodeBuffer(1), strTimeStamp, Len(strTimeStamp))

                    pstrMessage &= vbNewLine & strTimeStamp
                    strBarCode = " "
                    ' Bytes 2 through length−5 are the barcode characters. For a 12-byte packet
                    ' that is bytes 2 to 7, six characters added after a leading space.
                    For intByteNumber = 2 To (intBarcodeLen - 5)
                        strBarCode = strBarCode & Chr(strBarcodeBuffer(intByteNumber))
                    Next
                    ' The four bytes starting at length−4 are passed to csp2TimeStamp2Str. For a
                    ' 12-byte packet those are bytes 8 to 11, and the result reuses the
                    ' strTimeStamp buffer.
                    lngNumBarCodes = modSymbol.csp2TimeStamp2Str( _
                                strBarcodeBuffer(intBarcodeLen - 4), _
                                strTimeStamp, Len(strTimeStamp))
                    ' Only the first 20 characters of the converted time stamp are kept.
                    pstrMessage &= vbNewLine & strBarCode & " " & Left(strTimeStamp, 20)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub ' End of ReadBarCode

    '-------------------------------------------
    ' cs1504InfoRefresh
    '-------------------------------------------
    Private Sub CS1504InfoRefresh()

        Dim intProtocol As Integer
        Dim intSystemStatus As Integer
        Dim intSoftwareVersion As Integer
        Dim intASCIIMode As Integer
        Dim intRTCMode As Integer
        Dim intReturnValue As Integer

        Dim strDeviceId() As Byte
        Dim strSwVersion As String
        Dim strRtcTime As String

        ' A 21-byte buffer; the call below is told it may use 10 bytes.
        ReDim strDeviceId(20)
        strSwVersion = "          "
        strRtcTime = "          "

        ' The device id, protocol and status are read into locals that are not used afterwards.
        intReturnValue = modSymbol.csp2GetDeviceId(strDeviceId(0), _
                                10)
        intProtocol = modSymbol.csp2GetProtocol()
        intSystemStatus = modSymbol.csp2GetSystemStatus()
        intSoftwareVersion = modSymbol.csp2GetSwVersion(strSwVersion, _
                                Len(strSwVersion))
        If Len(strSwVersion) > 0 Then
            mstrMessage = strSwVersion
        Else
            mstrMessage = "????????"
        End If

        ' Each branch replaces mstrMessage instead of appending, so after the call it holds only
        ' the RTC mode text.
        intASCIIMode = modSymbol.csp2GetASCIIMode()
        If intASCIIMode >= 0 Then
            ' Hex adds no padding: a mode of 1 gives "0x1" and 26 gives "0x1A".
            mstrMessage = "0x" & Hex(intASCIIMode)
        Else
            mstrMessage = "0x????"
        End If

        intRTCMode = modSymbol.csp2GetRTCMode()
        If intRTCMode >= 0 Then
            mstrMessage = "0x" & Hex(intRTCMode)
        Else
            mstrMessage = "0x????"
        End If

    End Sub

    '-------------------------------------------
    ' GetTime
    '-------------------------------------------
    Public Sub GetTime(ByRef pstrMessage As String)

        Dim intReturnValue As Integer
        ' Seven bytes, indexes 0 to 6. The formatting below reads bytes 0 to 5.
        Dim structTime(6) As Byte

        intReturnValue = modSymbol.csp2GetTime(structTime(0))

        ' Formats month/day/year then hours:minutes:seconds from bytes 4, 3, 5, 2, 1 and 0,
        ' without zero padding. The + binds before &, so byte 5 is added to 2000 as a number
        ' before it is joined to the text.
        pstrMessage = "CS1504 Get Time: " & vbNewLine & structTime(4) & "/" & structTime(3) & "/" & structTime(5) + 2000 & " " & structTime(2) & ":" & structTime(1) & ":" & structTime(0)

    End Sub

    '-------------------------------------------
    ' PowerDown_Click
    '-------------------------------------------
    Private Sub PowerDown_Click()
        ' The return value is ignored, so a failed power-down is not reported.
        modSymbol.csp2PowerDown()
    End Sub

    '-------------------------------------------
    ' SetDefaults_Click
    '-------------------------------------------
    Private Sub SetDefaults_Click()
    End Sub

    '-------------------------------------------
    ' SetParam
    '-------------------------------------------
    Private Sub SetParam()

    End Sub

    '-------------------------------------------
    ' WakeUp
    '-------------------------------------------
    Private Sub WakeUp()

        ' As with PowerDown_Click, the library's result is not checked or reported.
        modSymbol.csp2WakeUp()

    End Sub
End Class
