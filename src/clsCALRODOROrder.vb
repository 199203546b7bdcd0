Imports System.IO

Public Class clsCALRODOROrder
    ''' <summary>
    ''' Holds the latest error text. The outer handlers of InternalLoadHeader, InternalLoadItemLine
    ''' and InternalLoadWarehouse append to it instead of replacing it, so messages from several
    ''' lines of one file can pile up until a public method sets it again.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' SaveOrder deletes the file of this name from the export folder once a save produces a
    ''' different name, which turns a save after loading into a rename.
    ''' </summary>
    Public mstrOldFileName As String = strNull 'Normally filename already exported
    ''' <summary>
    ''' Written as the first character of each generated file name, and read back from that position
    ''' by LoadOrder and LoadSavedOrder.
    ''' </summary>
    Public mstrExportStatus As String = "H" ' H - Held, R - Ready to export
    ''' <summary>
    ''' Placed in the eighth to thirteenth characters of the file name, left-padded with zeros to
    ''' six digits; ExtractOrderFromRCVFile assigns it from the settings counter.
    ''' </summary>
    Public mstrOrderNumber As String = strNull
    ''' <summary>
    ''' CreateHeaderRecord and ValidateSign also accept long names such as "Credit"; only the first
    ''' character goes into the file name, and a loaded header whose route starts with CR switches
    ''' it to C.
    ''' </summary>
    Public mstrOrderType As String = "O" ' O Ordering, C Credit returning
    ''' <summary>
    ''' Left at strNull until CreateNewOrderFilename fills it from the number of entries in
    ''' objLines; it goes into the file name as three digits.
    ''' </summary>
    Public mstrOrderItemCnt As String = strNull
    ''' <summary>
    ''' Filled by CreateNewOrderFilename with the sum of the line quantities and written as five
    ''' digits in the file name.
    ''' </summary>
    Public mstrOrderPieceCnt As String = strNull
    Public mstrNewFileName As String = strNull
    Public mstrWarehouse As String = strNull

    ''' <summary>
    ''' Each header field is paired with its width, in the order the fields sit in an H record: 1
    ''' record type, 6 salesman, 2 zeroes, 6 customer, 2 ship-to, 23 message, 6 create date, 6
    ''' route, 22 PO number and 1 source, 75 characters in all. The loader finds each field by
    ''' adding up the widths before it, so changing one width moves every later field.
    ''' </summary>
    Public mstrRcdType As String = strNull
    Public mintRcdTypeLength As Integer = 1

    Public mstrSlsmnNo As String = strNull
    Public mintSlsmnNoLength As Integer = 6

    Public mstrZeroes As String = strNull
    Public mintZeroesLength As Integer = 2

    Public mstrCustNumber As String = strNull
    Public mintCustNumberLength As Integer = 6

    Public mstrShipTo As String = strNull
    Public mintShipToLength As Integer = 2

    Public mstrMessage As String = strNull
    Public mintMessageLength As Integer = 23

    Public mstrCreateDate As String = strNull
    Public mintCreateDateLength As Integer = 6

    Public mstrRoute As String = strNull
    Public mintRouteLength As Integer = 6

    Public mstrPONumber As String = strNull
    Public mintPONumberLength As Integer = 22

    ''' <summary>
    ''' Appended as the last character of each written header; InternalLoadHeader stops before it
    ''' and never reads it back.
    ''' </summary>
    Public mstrSource As String = "D"
    Public mintSourceLength As Integer = 1

    ''' <summary>
    ''' Backing store for objLines, created on first read.
    ''' </summary>
    Private mobjLines As clsCALRODOROrderLines

    ''' <summary>
    ''' The getter creates an empty collection whenever the backing field is Nothing, so assigning
    ''' Nothing and then reading the property yields a fresh empty collection instead of a null
    ''' reference.
    ''' </summary>
    Public Property objLines() As clsCALRODOROrderLines
        Get
            If mobjLines Is Nothing Then
                mobjLines = New clsCALRODOROrderLines
            End If
            Return mobjLines
        End Get
        Set(ByVal value As clsCALRODOROrderLines)
            mobjLines = value
        End Set
    End Property

    ''' <summary>
    ''' Loads an order kept in the local save folder. Status, customer, order number and type are
    ''' cut from fixed positions of the file name, so the name needs at least 14 characters: for
    ''' R000123000045O002000007.ORD they are R, 000123, 000045 and O. A shorter name makes Substring
    ''' throw, which ends in mstrError and False.
    ''' </summary>
    Public Function LoadSavedOrder(ByVal pstrFilename As String) As Boolean
        Try
            Dim strLocalPath As String
            Dim strExportPathAndFile As String
            Dim strContent As String = ""

            ' Remembering the name as the old one lets a later SaveOrder under a different name
            ' delete this file.
            mstrMessage = ""
            mstrOldFileName = pstrFilename

            strLocalPath = objSettings.strLocalSavePath
            strExportPathAndFile = strLocalPath & "\" & pstrFilename

            ' Only makes sure the folder exists; in a newly created folder the file check below
            ' still fails.
            If Not IO.Directory.Exists(strLocalPath) Then
                IO.Directory.CreateDirectory(strLocalPath)
            End If

            If Not IO.File.Exists(strExportPathAndFile) Then
                Throw New Exception("Order doesn't exist, can't load it.")
            End If

            ' These values are set before the contents are parsed, so a header record in the file
            ' overwrites the customer number, and a route starting with CR overrides the type
            ' taken from the name.
            mstrExportStatus = pstrFilename.Substring(0, 1)
            mstrCustNumber = pstrFilename.Substring(1, 6)
            mstrOrderNumber = pstrFilename.Substring(7, 6)
            mstrOrderType = pstrFilename.Substring(13, 1)

            ' Parsed item lines are added to objLines without clearing it first, so loading into
            ' an object that already holds lines adds to them.
            If Not InternalLoadFromFile(strExportPathAndFile) Then
                Throw New Exception("Order failed to load. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps as LoadSavedOrder but reads from the export folder; SaveToRCVFile calls it to
    ''' reload an order before rewriting it.
    ''' </summary>
    Public Function LoadOrder(ByVal pstrFilename As String) As Boolean
        Try
            Dim strLocalPath As String
            Dim strExportPathAndFile As String
            Dim strContent As String = ""

            mstrMessage = ""
            mstrOldFileName = pstrFilename

            strLocalPath = objSettings.strLocalExportPath
            strExportPathAndFile = strLocalPath & "\" & pstrFilename

            If Not IO.Directory.Exists(strLocalPath) Then
                IO.Directory.CreateDirectory(strLocalPath)
            End If

            If Not IO.File.Exists(strExportPathAndFile) Then
                Throw New Exception("Order doesn't exist, can't load it.")
            End If

            mstrExportStatus = pstrFilename.Substring(0, 1)
            mstrCustNumber = pstrFilename.Substring(1, 6)
            mstrOrderNumber = pstrFilename.Substring(7, 6)
            mstrOrderType = pstrFilename.Substring(13, 1)

            If Not InternalLoadFromFile(strExportPathAndFile) Then
                Throw New Exception("Order failed to load. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim objFile As StreamReader
            Dim intIndex As Integer
            Dim strBuffer As String = ""
            Dim strLineType As String
            Dim intPos As Integer = 0
            Dim strContent As String
            Dim strData As String
            Dim intRecord As Integer = 0

            strContent = ""
            intPos = 0
            strData = ""

            objFile = File.OpenText(pstrPathFile)

            ' Peek returns -1 once the stream is exhausted.
            Do While objFile.Peek <> -1 'Until EOF
                intPos = 0

                strBuffer = objFile.ReadLine 'Read single line

                'Reading Record type
                Try
                    ' An empty line makes Substring throw, and the line is skipped.
                    strLineType = strBuffer.Substring(intPos, Me.mintRcdTypeLength)
                    ' With a width of one the Substring already gives one character, so PadLeft
                    ' leaves it unchanged and the match below is on the first character alone.
                    mstrRcdType = strLineType.PadLeft(Me.mintRcdTypeLength)
                    Select Case mstrRcdType
                        Case "H" 'Header
                            InternalLoadHeader(strBuffer)
                        Case "I" 'Item
                            InternalLoadItemLine(strBuffer)
                        Case "W" 'Warehouse
                            InternalLoadWarehouse(strBuffer)
                    End Select
                Catch ex As Exception
                    'Error probably EOF, we can ignore it
                    Continue Do
                End Try
            Loop

            'With the last file record we close the PO
            objFile.Close()

            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stores everything after the leading W as the default warehouse in the shared settings, so
    ''' loading a file changes the warehouse that CreateWarehouseRecord writes into later saves. A
    ''' line holding only W sets it to an empty string.
    ''' </summary>
    Private Function InternalLoadWarehouse(ByVal pstrLine As String) As Boolean
        Try
            Try
                ' A failure here is only recorded in mstrError; the function still returns True.
                objSettings.strDefaultWarehouse = pstrLine.Substring(1, pstrLine.Length - 1)
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadWarehouse-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the header fields at offsets built by adding the widths in order: salesman at 1,
    ''' zeroes at 7, customer at 9, ship-to at 15, message at 17, create date at 40, route at 46 and
    ''' PO number at 52, ending at 74. Each field has its own Try, so a short line keeps the fields
    ''' it does hold and gets a default for each field that runs past its end.
    ''' </summary>
    Private Function InternalLoadHeader(ByVal pstrLine As String) As Boolean
        Try
            Dim intPos As Integer = 0
            Dim strData As String = ""

            Try
                ' The offset grows before the Substring, so a field that fails still moves the
                ' position on for the next one.
                intPos = intPos + Me.mintRcdTypeLength
                strData = pstrLine.Substring(intPos, Me.mintSlsmnNoLength)
                strData = strData.PadLeft(Me.mintSlsmnNoLength)
                ' Substring already returns the full width, so PadLeft changes nothing, and
                ' Replace turns every space into 0, inner and trailing ones included: "  12 4"
                ' becomes "001204".
                strData = strData.Replace(" ", "0")
                mstrSlsmnNo = strData
            Catch
                mstrSlsmnNo = "      "
            End Try
            Try
                intPos = intPos + Me.mintSlsmnNoLength
                strData = pstrLine.Substring(intPos, Me.mintZeroesLength)
                strData = strData.PadLeft(Me.mintZeroesLength)
                strData = strData.Replace(" ", "0")
                mstrZeroes = strData
            Catch
                mstrZeroes = "00"
            End Try
            Try
                intPos = intPos + Me.mintZeroesLength
                strData = pstrLine.Substring(intPos, Me.mintCustNumberLength)
                strData = strData.PadLeft(Me.mintCustNumberLength)
                strData = strData.Replace(" ", "0")
                mstrCustNumber = strData
            Catch
                mstrCustNumber = "000000"
            End Try
            Try
                intPos = intPos + Me.mintCustNumberLength
                ' The ship-to code is kept exactly as read, without padding or zero-filling.
                strData = pstrLine.Substring(intPos, Me.mintShipToLength)
                mstrShipTo = strData
            Catch
                mstrShipTo = " "
            End Try
            Try
                intPos = intPos + Me.mintShipToLength
                strData = pstrLine.Substring(intPos, Me.mintMessageLength)
                ' Text fields are padded on the right instead of zero-filled, so their spaces
                ' survive.
                strData = strData.PadRight(Me.mintMessageLength)
                mstrMessage = strData
            Catch
                mstrMessage = "                      "
            End Try
            Try
                intPos = intPos + Me.mintMessageLength
                strData = pstrLine.Substring(intPos, Me.mintCreateDateLength)
                strData = strData.PadRight(Me.mintCreateDateLength)
                mstrCreateDate = strData
            Catch
                mstrCreateDate = "      "
            End Try
            Try
                intPos = intPos + Me.mintCreateDateLength
                strData = pstrLine.Substring(intPos, Me.mintRouteLength)
                strData = strData.PadRight(Me.mintRouteLength)
                mstrRoute = strData
                ' The route is padded to six, so taking its first two characters is safe; a route
                ' starting with CR marks a credit. A readable route without CR leaves the type as
                ' it was, from the file name in the Load functions or O in
                ' ExtractOrderFromRCVFile; only an unreadable route resets it to O.
                If mstrRoute.Substring(0, 2) = "CR" Then
                    mstrOrderType = "C"
                End If
            Catch
                ' For example, a 50-character line ends before the route's last character, so the
                ' route becomes blank, the type becomes O, and the PO number at 52 gets its
                ' default as well.
                mstrRoute = "      "
                mstrOrderType = "O"
            End Try
            Try
                intPos = intPos + Me.mintRouteLength
                strData = pstrLine.Substring(intPos, Me.mintPONumberLength)
                strData = strData.PadRight(Me.mintPONumberLength)
                mstrPONumber = strData
            Catch
                mstrPONumber = "                     "
            End Try

            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadHeader-" & ex.Message
            Return False
        End Try
    End Function
    Private Function InternalLoadItemLine(ByVal pstrLine As String) As Boolean
        Try
            Dim objLine As New clsCALRODOROrderLine
            Dim intPos As Integer
            Dim strData As String

            intPos = 0
            strData = ""

            'Trying to read item number
            Try
                intPos = intPos + objLine.mintRcdTypeLength
                strData = pstrLine.Substring(intPos, 13) 'Way longer than necessary
                ' ValidateItem keeps a 13-character value whose number is at least 1 as it is,
                ' item digits first, so the first six characters are the item number alone:
                ' "004521" followed by seven blanks gives "004521".
                objLine.mstrItemNo = Me.ValidateItem(strData, 13)
                objLine.mstrItemNo = objLine.mstrItemNo.Substring(0, 6) 'Cut extra characters beyond the width allowed
            Catch
                objLine.mstrItemNo = "000000"
            End Try
            'Trying to read filler
            Try
                intPos = intPos + objLine.mintItemNoLength
                strData = pstrLine.Substring(intPos, objLine.mintFillerLength)
                strData = strData.PadRight(objLine.mintFillerLength)
                objLine.mstrFiller = strData
            Catch
                objLine.mstrFiller = "       "
            End Try
            'Trying to read Quantity
            Try
                intPos = intPos + objLine.mintFillerLength
                strData = pstrLine.Substring(intPos, objLine.mintQtyLength)
                ' ValidateQty replaces anything outside 1 to 999 with 000.
                objLine.mstrQty = ValidateQty(strData, objLine.mintQtyLength, objLine.mstrItemNo)
            Catch
                objLine.mstrQty = "001"
            End Try
            'Trying to read Sign (+/-)
            Try
                intPos = intPos + objLine.mintQtyLength
                strData = pstrLine.Substring(intPos, objLine.mintSignLength)
                objLine.mstrSign = ValidateSign(strData, objLine.mintSignLength, objLine.mstrItemNo)
            Catch
                objLine.mstrSign = "+"
            End Try
            'Trying to read unit
            Try
                intPos = intPos + objLine.mintSignLength
                strData = pstrLine.Substring(intPos, objLine.mintUnitLength)
                objLine.mstrUnit = ValidateUnit(strData, objLine.mintUnitLength, objLine.mstrItemNo)
            Catch
                objLine.mstrUnit = " "
            End Try
            'Trying to read zeroes
            Try
                intPos = intPos + objLine.mintUnitLength
                strData = pstrLine.Substring(intPos, objLine.mintZeroesLength)
                ' The characters read are not used; the Substring only checks that the line
                ' reaches this far, and the field is rebuilt as zeros.
                objLine.mstrZeroes = ValidateZeroes(objLine.mintZeroesLength)
            Catch
                objLine.mstrZeroes = "00"
            End Try
            'Trying to read price
            Try
                intPos = intPos + objLine.mintZeroesLength
                strData = pstrLine.Substring(intPos, objLine.mintPriceLength)
                objLine.mstrPrice = ValidatePrice(strData, objLine.mintPriceLength, objLine.mstrItemNo)
            Catch
                objLine.mstrPrice = "00000"
            End Try
            'Trying to read blank
            Try
                intPos = intPos + objLine.mintPriceLength
                strData = pstrLine.Substring(intPos, objLine.mintBlankLength)
                ' As with the zeroes, only the line's length matters here; the field becomes
                ' blanks.
                objLine.mstrBlank = ValidateBlanks(objLine.mintBlankLength)
            Catch
                objLine.mstrBlank = " "
            End Try
            'Trying to read Credit Reason
            Try
                intPos = intPos + objLine.mintBlankLength
                strData = pstrLine.Substring(intPos, objLine.mintCReasonLength)
                objLine.mstrCReason = ValidateCreditReason2(strData, objLine.mintCReasonLength, objLine.mstrItemNo, mstrOrderType)
            Catch
                objLine.mstrCReason = " "
            End Try

            objLines.Add(objLine)

            Return True
        Catch ex As Exception
            mstrError = mstrError & "InternalLoadItem-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Splits a file that holds several orders into separate .ORD files, one per H record,
    ''' numbering them from the last order number in the settings plus one. shrOrderHeader counts
    ''' headers parsed and shrOrderLine counts orders saved; whenever they differ an order is
    ''' pending, and it is saved before the next header overwrites its fields and once more after
    ''' the last line. For H I I H I, the second H saves the first order with two lines, and the end
    ''' of the file saves the second with one.
    ''' </summary>
    Public Function ExtractOrderFromRCVFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim objFile As StreamReader
            Dim strBuffer As String = ""
            Dim strLineType As String
            Dim intPos As Integer = 0
            Dim strData As String
            Dim intOrder As Integer
            Dim strOrderFilename As String = ""
            Dim shrOrderLine As Short = 0
            Dim shrOrderHeader As Short = 0

            strData = ""
            intPos = 0
            strData = ""

            objFile = File.OpenText(pstrPathFile)

            intOrder = objSettings.intLastOrderNumber + 1
            ' The integer is stored as text; it is zero-padded only when the order is named.
            mstrOrderNumber = intOrder

            Do While objFile.Peek <> -1 'Until EOF
                intPos = 0

                strBuffer = objFile.ReadLine 'Read single line

                'Reading Record type
                Try
                    ' As in InternalLoadFromFile, an empty or failing line is skipped.
                    strLineType = strBuffer.Substring(intPos, Me.mintRcdTypeLength)
                    mstrRcdType = strLineType.PadLeft(Me.mintRcdTypeLength)
                    Select Case mstrRcdType
                        Case "H" 'Header
                            'A new header record means new order
                            'Before loading it we need to see if the last order was added to the stack
                            If shrOrderHeader <> shrOrderLine Then
                                'The last order was not added, because we miss line
                                'Adding at this point where the last record was a header
                                Me.mstrOrderNumber = intOrder.ToString.PadLeft(3, "0")
                                ' Presetting both counts keeps CreateNewOrderFilename from
                                ' computing them from objLines, and leaves 00000 in both count
                                ' positions of the name.
                                Me.mstrOrderItemCnt = "00000"
                                Me.mstrOrderPieceCnt = "00000"
                                ' The order number was padded to three just above and is padded to
                                ' six in the name, so order 7 is named with 000007.
                                strOrderFilename = CreateNewOrderFilename()
                                ' Runs before InternalLoadHeader below, so the pending order is
                                ' written with its own header fields, not those of the header just
                                ' read.
                                Me.SaveOrder(strOrderFilename, Me.objLines)
                                ' SaveOrder has already written these lines, so they are dropped
                                ' and the next order starts empty.
                                Me.objLines = Nothing
                                Me.objLines = New clsCALRODOROrderLines
                                'Reseting the item line counter because a new order has been created and a new set of lines needs to be counted for the current order
                                shrOrderLine = shrOrderLine + 1
                                intOrder = intOrder + 1 'The current order was saved
                                ' The counter is saved after each written order, so the stored
                                ' number moves on even if a later part of the file fails.
                                objSettings.intLastOrderNumber = intOrder
                                objSettings.SaveSettings()
                            End If

                            ' Each order of the batch is a credit only when its own route says so.
                            mstrOrderType = "O"
                            InternalLoadHeader(strBuffer)
                            shrOrderHeader = shrOrderHeader + 1 'We loaded the new order now we count how many lines to load
                        Case "I" 'Item
                            ' Item lines pile up in objLines until the next header or the end of
                            ' the file saves them.
                            InternalLoadItemLine(strBuffer)
                        Case "W" 'Warehouse
                            ' A W record changes the shared default warehouse, which
                            ' CreateWarehouseRecord writes into each order saved after it.
                            InternalLoadWarehouse(strBuffer)
                    End Select
                Catch ex As Exception
                    'Error probably EOF, we can ignore it
                    Continue Do
                End Try
            Loop

            'With the last file record we close the PO
            'First we validate if the last order was added to the order file
            If shrOrderHeader <> shrOrderLine Then
                'The last order was not added, because we miss line
                'Adding at this point where the last record was a header
                Me.mstrOrderNumber = intOrder.ToString.PadLeft(3, "0")
                ' Same save as on a new header, for the order whose lines ran to the end of the
                ' file; if the file had no H record the counters are equal and nothing is written.
                Me.mstrOrderItemCnt = "00000"
                Me.mstrOrderPieceCnt = "00000"
                strOrderFilename = CreateNewOrderFilename()
                Me.SaveOrder(strOrderFilename, Me.objLines)
                Me.objLines = Nothing
                Me.objLines = New clsCALRODOROrderLines
                'Reseting the item line counter because a new order has been created and a new set of lines needs to be counted for the current order
                shrOrderLine = shrOrderLine + 1
                intOrder = intOrder + 1 'The current order was saved
                objSettings.intLastOrderNumber = intOrder
                objSettings.SaveSettings()
            End If

            objFile.Close()

            Return True
        Catch ex As Exception
            mstrError = "ExtractOrderFromRCVFile-" & ex.Message
            Return False
        End Try
    End Function
    Public Function SaveOrder(ByRef pobjItems As clsDESelItems) As Boolean
        Try

            ' Naming runs first, because CreateNewOrderFilename fills an empty customer number
            ' from the settings and the item and piece counts from objLines, and
            ' CreateHeaderRecord then writes that same customer number.
            mstrNewFileName = CreateNewOrderFilename() 'Using the actual data

            Dim strLocalPath As String
            Dim strExportPathAndFile As String
            Dim strContent As String
            strLocalPath = objSettings.strLocalExportPath
            strExportPathAndFile = strLocalPath & "\" & mstrNewFileName
            strContent = ""

            If Not IO.Directory.Exists(strLocalPath) Then
                IO.Directory.CreateDirectory(strLocalPath)
            End If

            ' Deleting first means the write below produces a new file rather than leaving
            ' anything of an earlier one.
            If IO.File.Exists(strExportPathAndFile) Then
                IO.File.Delete(strExportPathAndFile)
            End If

            'The order is now new or renamed, we are going to save into a .ord file 
            'First we add the warehouse line (Only once per file)
            'Then we add header 1 line by each order
            'Add the detail lines (one line by each item we are ordering)


            strContent = CreateWarehouseRecord()
            strContent = strContent & CreateHeaderRecord()
            strContent = strContent & CreateDetailRecord(pobjItems)

            ' Each builder returns an empty string on failure, so the length is zero only when all
            ' three failed; if just one fails the file is written without that part.
            If strContent.Length = 0 Then
                mstrMessage = "Order could not be created."
            Else
                File.WriteAllText(strExportPathAndFile, strContent)
                mstrMessage = "Order was saved but not sent."
            End If

            ' Removes the previous file only when the name really changed, a previous name is
            ' known and the file is still there, as when a loaded held order is saved with a new
            ' status or count.
            If mstrOldFileName <> mstrNewFileName AndAlso mstrOldFileName <> strNull AndAlso IO.File.Exists(strLocalPath & "\" & mstrOldFileName) Then
                IO.File.Delete(strLocalPath & "\" & mstrOldFileName)
                mstrOldFileName = mstrNewFileName
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps as the other SaveOrder but with a name and line collection supplied by the
    ''' caller, as ExtractOrderFromRCVFile and SaveToRCVFile need. Here mstrOldFileName keeps its
    ''' value after a rename.
    ''' </summary>
    Public Function SaveOrder(ByVal pstrFilename As String, ByRef pobjLines As clsCALRODOROrderLines) As Boolean
        Try

            mstrNewFileName = pstrFilename 'Using the actual data

            Dim strLocalPath As String
            Dim strExportPathAndFile As String
            Dim strContent As String

            strLocalPath = objSettings.strLocalExportPath
            strExportPathAndFile = strLocalPath & "\" & mstrNewFileName
            strContent = ""

            If Not IO.Directory.Exists(strLocalPath) Then
                IO.Directory.CreateDirectory(strLocalPath)
            End If

            If IO.File.Exists(strExportPathAndFile) Then
                IO.File.Delete(strExportPathAndFile)
            End If

            'The order is now new or renamed, we are going to save into a .ord file 
            'First we add the warehouse line (Only once per file)
            'Then we add header 1 line by each order
            'Add the detail lines (one line by each item we are ordering)


            strContent = CreateWarehouseRecord()
            strContent = strContent & CreateHeaderRecord()
            strContent = strContent & CreateDetailRecord(pobjLines)

            If strContent.Length = 0 Then
                mstrMessage = "Order could not be created."
            Else
                IO.File.WriteAllText(strExportPathAndFile, strContent)
                mstrMessage = "Order was saved but not sent."
            End If

            If mstrOldFileName <> mstrNewFileName AndAlso mstrOldFileName <> strNull AndAlso IO.File.Exists(strLocalPath & "\" & mstrOldFileName) Then
                IO.File.Delete(strLocalPath & "\" & mstrOldFileName)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the file name from fixed-width parts: status 1, customer 6, order number 6, type 1,
    ''' item count 3 and piece count 5, then .ORD. With status H, customer 123, order 45, type O and
    ''' two lines of quantity 010 and 5 the name is H000123000045O00200015.ORD. On an error the part
    ''' built so far is returned and mstrError is set.
    ''' </summary>
    Private Function CreateNewOrderFilename() As String
        Dim strName As String = ""
        Dim strField As String = ""
        Try
            Dim intItems As Integer
            Dim i As Integer

            strName = strName & mstrExportStatus
            If mstrCustNumber = strNull Then
                mstrCustNumber = objSettings.strCustNo()
            End If
            strField = mstrCustNumber
            ' A value that already trims to the right width is used as it is; a shorter one is
            ' left-padded and each space becomes 0. Nothing here shortens a longer value.
            If strField.Trim.Length = 6 Then
                strName = strName & strField
            Else
                strField = strField.PadLeft(6)
                strField = strField.Replace(" ", "0")
                strName = strName & strField
            End If
            strField = mstrOrderNumber
            If strField.Trim.Length = 6 Then
                strName = strName & strField
            Else
                strField = strField.PadLeft(6)
                strField = strField.Replace(" ", "0")
                strName = strName & strField
            End If
            strField = mstrOrderType
            ' Longer type names are cut to their first character, so Credit gives C.
            If strField.Trim.Length = 1 Then
                strName = strName & strField
            Else
                strField = strField.Substring(0, 1)
                strName = strName & strField
            End If
            If mstrOrderItemCnt = strNull Then
                ' Counts are computed only while still strNull, so a later save of the same object
                ' keeps the earlier counts.
                mstrOrderItemCnt = objLines.Count()
            End If
            strField = mstrOrderItemCnt
            If strField.Trim.Length = 3 Then
                strName = strName & strField
            Else
                strField = strField.PadLeft(3)
                strField = strField.Replace(" ", "0")
                strName = strName & strField
            End If
            If mstrOrderPieceCnt = strNull Then
                intItems = 0
                For i = 1 To objLines.Count
                    If objLines.Item(i).mstrQty Is DBNull.Value Then
                    Else
                        ' Val reads the number at the front, so 010 counts as 10 and text without
                        ' digits counts as 0.
                        intItems = intItems + Val(objLines.Item(i).mstrQty)
                    End If
                Next
                mstrOrderPieceCnt = intItems
            End If
            strField = mstrOrderPieceCnt
            If strField.Trim.Length = 5 Then
                strName = strName & strField
            Else
                strField = strField.PadLeft(5)
                strField = strField.Replace(" ", "0")
                strName = strName & strField
            End If
            strName = strName & ".ORD"

            Return strName
        Catch ex As Exception
            mstrError = ex.Message
            Return strName
        End Try
    End Function
    ''' <summary>
    ''' Writes one W record with the default warehouse from the settings, ended by CRLF; both
    ''' SaveOrder functions put it first.
    ''' </summary>
    Private Function CreateWarehouseRecord() As String
        Try
            Dim strBuffer As String

            strBuffer = "W" & objSettings.strDefaultWarehouse
            strBuffer = strBuffer & vbCrLf

            Return strBuffer
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Builds the H record in the same order and widths that InternalLoadHeader reads, ended by the
    ''' source character and CRLF. Empty members get defaults that are stored back, and so is the
    ''' route change made for credit orders, so calling this again does not add a second CR. Each
    ''' field has its own Try that writes blanks or zeros if it fails.
    ''' </summary>
    Private Function CreateHeaderRecord() As String
        Try
            Dim intPos As Integer = 0
            Dim strData As String = ""
            Dim strBuffer As String

            strBuffer = "H"
            Try
                ' The salesman number is written only in salesman mode; otherwise the member is
                ' cleared and six blanks go out.
                If objSettings.blnSalesmanMode Then
                    If mstrSlsmnNo = strNull Then
                        mstrSlsmnNo = objSettings.strSlsmnNo
                    End If
                Else
                    mstrSlsmnNo = ("")
                End If
                strData = mstrSlsmnNo
                strData = strData.PadRight(Me.mintSlsmnNoLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "      "
            End Try
            Try
                If mstrZeroes = strNull Then
                    mstrZeroes = "00"
                End If
                strData = mstrZeroes
                strData = strData.PadLeft(Me.mintZeroesLength)
                strData = strData.Replace(" ", "0")
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "00"
            End Try
            Try
                If mstrCustNumber = strNull Then
                    mstrCustNumber = objSettings.strCustNo
                End If
                strData = mstrCustNumber
                ' Customer numbers are zero-filled on the left, so 123 goes out as 000123.
                strData = strData.PadLeft(Me.mintCustNumberLength)
                strData = strData.Replace(" ", "0")
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "000000"
            End Try
            Try
                If mstrShipTo = strNull Then
                    mstrShipTo = "  "
                End If
                strData = mstrShipTo
                strData = strData.PadRight(Me.mintShipToLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "  "
            End Try
            Try
                If mstrMessage = strNull Then
                    mstrMessage = "  "
                End If
                ' Only Pre-book changes the message; any other type, listed or not, leaves it as
                ' it is.
                Select Case mstrOrderType
                    Case "Order", "O", "Credit", "C", "Labels", "L", "Auto Labels", "A", "Retail Inventory", "R"
                        'We can leave it without anything
                    Case "Pre-book", "P"
                        'New order type
                        'Adjusting the message to include ship date
                        If mstrMessage.IndexOf("SHIP ") <> 0 Then
                            ' Pre-book puts SHIP plus the 6-character route at the front. That
                            ' takes 11 of the 23 message characters and leaves 12 for the original
                            ' text. This must run before the route block below, which replaces
                            ' mstrRoute with PREBOK for this type. A message saved before already
                            ' starts with SHIP and is kept as it is.
                            mstrMessage = "SHIP " & mstrRoute.PadRight(6) & mstrMessage
                        End If
                End Select

                ' The message fills exactly 23 characters: longer text is cut and shorter text
                ' padded with spaces.
                If mstrMessage.Length > Me.mintMessageLength Then
                    strData = mstrMessage.Substring(0, Me.mintMessageLength)
                Else
                    strData = mstrMessage
                End If
                strData = strData.PadRight(Me.mintMessageLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "                      "
            End Try
            Try
                If mstrCreateDate = strNull Then
                    mstrCreateDate = "  "
                End If
                strData = mstrCreateDate
                strData = strData.PadRight(Me.mintCreateDateLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "  "
            End Try
            Try
                If mstrRoute = strNull Then
                    mstrRoute = ""
                End If
                'Based on the order type, we put the required instructions on the route label
                Select Case mstrOrderType
                    Case "Order", "O"
                        'Nothing needs to be added
                    Case "Credit", "C"
                        ' A route shorter than two characters can't be tested with Substring(0,
                        ' 2), hence the length check.
                        If mstrRoute.Length < 2 Then
                            'add CR to the begining of the instruction
                            mstrRoute = "CR" & mstrRoute
                        Else
                            If mstrRoute.Substring(0, 2) <> "CR" Then
                                'add CR to the begining of the instruction
                                mstrRoute = "CR" & mstrRoute
                            End If
                        End If
                    Case "Labels", "L"
                        mstrRoute = "LABEL"
                    Case "Auto Labels", "A"
                        mstrRoute = "ALABEL"
                    Case "Retail Inventory", "R"
                        mstrRoute = "RTLINV"
                    Case "Pre-book", "P"
                        'New order type
                        mstrRoute = "PREBOK"
                End Select
                If mstrRoute.Length > Me.mintRouteLength Then
                    strData = mstrRoute.Substring(0, Me.mintRouteLength)
                Else
                    strData = mstrRoute
                End If
                strData = strData.PadRight(Me.mintRouteLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "      "
            End Try
            Try
                If mstrPONumber = strNull Then
                    mstrPONumber = "  "
                End If
                ' The PO number is cut to 22 characters and padded to that width.
                If mstrPONumber.Length > Me.mintPONumberLength Then
                    strData = mstrPONumber.Substring(0, Me.mintPONumberLength)
                Else
                    strData = mstrPONumber
                End If
                strData = strData.PadRight(Me.mintPONumberLength)
                strBuffer = strBuffer & strData
            Catch ex As Exception
                strBuffer = strBuffer & "                      "
            End Try
            ' mstrSource is added as it is, without a width check.
            strBuffer = strBuffer & mstrSource
            strBuffer = strBuffer & vbCrLf

            Return strBuffer
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    Private Function CreateDetailRecord(ByVal pobjItems As clsDESelItems) As String
        Try
            Dim intLength As Integer
            Dim strErr As String
            Dim strBuffer As String
            Dim strField As String = ""
            Dim strLines As String = ""
            Dim intLine As Integer

            For intLine = 0 To pobjItems.intCount - 1
                strLines = strLines & "I" 'Line type
                'Add item number
                intLength = 13
                ' The item field is 13 characters; the fallback below, six zeros and seven blanks,
                ' has the same width.
                strField = ValidateItem(pobjItems.Item(intLine).strItemNum, intLength)
                If strField.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "000000"
                    strLines = strLines & "       "
                Else
                    strLines = strLines & strField
                End If
                'Add Qty
                strField = ValidateQty(pobjItems.Item(intLine).strQty, pobjItems.Item(intLine).intQtyLen, pobjItems.Item(intLine).strItemNum)
                ' The quantity width comes from the item itself; anything outside 1 to 999 is
                ' written as 000.
                If strField.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "000"
                Else
                    strLines = strLines & strField
                End If
                'add sign
                strField = ValidateSign(mstrOrderType, 1, pobjItems.Item(intLine).strItemNum)
                ' The sign comes from the order type, not the item: - for C or Credit, +
                ' otherwise.
                If strField.Substring(0, 1) = "E" Then
                    strLines = strLines & "+"
                Else
                    strLines = strLines & strField
                End If
                'Add unit
                strField = ValidateUnit(pobjItems.Item(intLine).strUnit(), pobjItems.Item(intLine).intUnitLen, pobjItems.Item(intLine).strItemNum)
                ' Only a unit digit from 1 to 4 survives; anything else becomes a blank.
                If strField.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strField
                End If
                'Add zeroes
                strField = ValidateZeroes(2)
                If strField.Substring(0, 2) = "ER" Then
                    strLines = strLines & "00"
                Else
                    strLines = strLines & strField
                End If
                'Add price
                strField = ValidatePrice(pobjItems.Item(intLine).strPrice, pobjItems.Item(intLine).intPriceLen, pobjItems.Item(intLine).strItemNum)
                ' The price width comes from the item; values outside 1 to 99999 are written as
                ' zeros.
                If strField.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "00000"
                Else
                    strLines = strLines & strField
                End If
                'Add Blank
                strField = ValidateBlanks(1)
                If strField.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strField
                End If
                'Add Credit
                strField = ValidateCreditReason(pobjItems.Item(intLine).strCR(), pobjItems.Item(intLine).intCRLen, pobjItems.Item(intLine).strItemNum)
                ' The credit reason keeps a one-character value and pads other lengths to the
                ' item's width.
                If strField.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strField
                End If
                'Close Line
                strLines = strLines & vbCrLf
            Next

            Return strLines
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same record layout as the other overload, but read from line objects indexed from 1 to
    ''' Count, with each width taken from the line.
    ''' </summary>
    Private Function CreateDetailRecord(ByVal pobjLines As clsCALRODOROrderLines) As String
        Try
            Dim strBuffer As String
            Dim strLines As String = ""
            Dim lngLine As Long

            For lngLine = 1 To pobjLines.Count
                strLines = strLines & "I" ' = Line type
                ' A non-blank filler is validated together with the item number at their combined
                ' width, so text stored after the item number is written back; with a blank filler
                ' the item number is validated alone.
                If pobjLines.Item(lngLine).mstrFiller.Trim.Length = 0 Then
                    strBuffer = ValidateItem(pobjLines.Item(lngLine).mstrItemNo, pobjLines.Item(lngLine).mintItemNoLength)
                Else
                    strBuffer = ValidateItem(pobjLines.Item(lngLine).mstrItemNo & pobjLines.Item(lngLine).mstrFiller, pobjLines.Item(lngLine).mintItemNoLength + pobjLines.Item(lngLine).mintFillerLength)
                End If
                If strBuffer.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "000000"
                    strLines = strLines & "       "
                Else
                    strLines = strLines & strBuffer
                End If
                'Quantity
                strBuffer = ValidateQty(pobjLines.Item(lngLine).mstrQty, pobjLines.Item(lngLine).mintQtyLength, pobjLines.Item(lngLine).mstrItemNo)
                If strBuffer.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "000"
                Else
                    strLines = strLines & strBuffer
                End If
                'Sign (+/-)
                strBuffer = ValidateSign(mstrOrderType, pobjLines.Item(lngLine).mintSignLength, pobjLines.Item(lngLine).mstrItemNo)
                ' The sign is rebuilt from the order type, - for credits and + otherwise, whatever
                ' sign the line holds.
                If strBuffer.Substring(0, 1) = "E" Then
                    strLines = strLines & "+"
                Else
                    strLines = strLines & strBuffer
                End If
                'Unit
                strBuffer = ValidateUnit(pobjLines.Item(lngLine).mstrUnit, pobjLines.Item(lngLine).mintUnitLength, pobjLines.Item(lngLine).mstrItemNo)
                If strBuffer.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strBuffer
                End If
                'Zeroes
                strBuffer = ValidateZeroes(pobjLines.Item(lngLine).mintZeroesLength)
                If strBuffer.Substring(0, 2) = "ER" Then
                    strLines = strLines & "00"
                Else
                    strLines = strLines & strBuffer
                End If
                'Price
                strBuffer = ValidatePrice(pobjLines.Item(lngLine).mstrPrice, pobjLines.Item(lngLine).mintPriceLength, pobjLines.Item(lngLine).mstrItemNo)
                If strBuffer.Substring(0, 3) = "ERR" Then
                    strLines = strLines & "00000"
                Else
                    strLines = strLines & strBuffer
                End If
                'Blank
                strBuffer = ValidateBlanks(pobjLines.Item(lngLine).mintBlankLength)
                If strBuffer.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strBuffer
                End If
                'Credit Reason
                strBuffer = ValidateCreditReason(pobjLines.Item(lngLine).mstrCReason, pobjLines.Item(lngLine).mintCReasonLength, pobjLines.Item(lngLine).mstrItemNo)
                If strBuffer.Substring(0, 1) = "E" Then
                    strLines = strLines & " "
                Else
                    strLines = strLines & strBuffer
                End If
                strLines = strLines & vbCrLf
            Next

            Return strLines
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Normalises an item number to 13 characters, the number first and blanks after. Val reads the
    ''' digits at the front, skipping spaces; a value below 1, such as empty or non-numeric text,
    ''' becomes six zeros and seven blanks, and otherwise the original text is kept, so 4521 becomes
    ''' 004521 followed by seven blanks. Because pstrValue is ByRef, a strNull argument is replaced
    ''' in the caller too. A number too large for Long makes the assignment throw, and the caller
    ''' gets the ERROR text.
    ''' </summary>
    Private Function ValidateItem(ByRef pstrValue As String, ByVal pintLen As Integer) As String
        Try
            Dim lngItem As Long
            Dim strItem As String = ""
            Dim strZeroes As String
            Dim strZeroes1 As String
            Dim strBlank As String
            Dim strBlank1 As String
            Dim strFillerNo As String
            Dim strFillerNo1 As String
            Dim strFiller1 As String
            Dim strFiller As String
            strZeroes = "0"
            strZeroes1 = strZeroes.PadLeft(6, "0")
            strBlank = " "
            strBlank1 = strBlank.PadRight(7, " ")
            strFillerNo = "9"
            strFillerNo1 = strFillerNo.PadLeft(pintLen, "9")

            If pstrValue = strNull Then
                pstrValue = strZeroes1 & strBlank1
            End If

            strItem = pstrValue

            lngItem = Val(strItem)
            If lngItem < 1 Then
                strItem = strZeroes1 & strBlank1
            ElseIf lngItem.ToString.Length > pintLen Then
                strItem = lngItem.ToString.Substring(0, pintLen)
            End If


            ' Text of up to six characters is zero-filled to six and gets seven blanks; text of
            ' seven to twelve characters is padded on the right to 13.
            If strItem.Length < 6 Then
                strItem = strItem.PadLeft(6, "0")
                strItem = strItem & strBlank1
            ElseIf strItem.Length = 6 Then
                strItem = strItem & strBlank1
            ElseIf strItem.Length < 13 Then
                strItem = strItem.PadRight(13, " ")
            ElseIf strItem.Length <> 13 Then
                strItem = strItem.Substring(1, pintLen)
            End If

            Return strItem
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Turns a quantity into a zero-filled number of pintLen digits. Anything below 1 or above 999
    ''' becomes 000, so 7 becomes 007 at width 3 and 1500 becomes 000. A strNull argument becomes
    ''' 001, in the caller's variable as well. A result longer than three characters is cut to its
    ''' first three and noted in mstrError.
    ''' </summary>
    Private Function ValidateQty(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim lngQty As Integer
            Dim strQty As String = ""

            If pstrValue = strNull Then
                pstrValue = "001"
            End If

            strQty = pstrValue

            ' Val returns a Double; putting it into an Integer rounds it, so 2.6 counts as 3.
            lngQty = Val(strQty)
            If lngQty < 1 Then
                strQty = "000"
            ElseIf lngQty > 999 Then
                strQty = "000"
            Else
                strQty = lngQty.ToString()
                strQty = strQty.PadLeft(pintLen, "0")
            End If

            If strQty.Length < 3 Then
                strQty = strQty.PadLeft(pintLen, "0")
            ElseIf strQty.Length = 3 Then
                strQty = strQty.Replace(" ", "0")
            ElseIf strQty.Length > 3 Then
                mstrError = "Invalid Quantity for item " & pstrItem
                strQty = strQty.Substring(0, 3)
                strQty = strQty.Replace(" ", "0")
            End If

            Return strQty
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Accepts only a single unit digit from 1 to 4 and returns one blank for anything else,
    ''' whatever pintLen is; 3 stays 3, while 7 or text becomes a blank.
    ''' </summary>
    Private Function ValidateUnit(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim lngUnit As Integer
            Dim strUnit As String = ""

            If pstrValue = strNull Then
                pstrValue = " "
            End If

            strUnit = pstrValue

            lngUnit = Val(strUnit)
            If lngUnit < 1 Then
                strUnit = " "
            ElseIf lngUnit > 4 Then
                strUnit = " "
            Else
                strUnit = lngUnit.ToString()
            End If


            If strUnit.Length = 1 Then
                strUnit = strUnit
            Else
                strUnit = " "
            End If


            Return strUnit
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Parses with Val into an Integer, so decimals are rounded away: 12.50 becomes 12 and is
    ''' written as 00012 at width 5. A strNull argument becomes 00000 in the caller too.
    ''' </summary>
    Private Function ValidatePrice(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim lngPrice As Integer
            Dim strPrice As String = ""

            If pstrValue = strNull Then
                pstrValue = "00000"
            End If

            strPrice = pstrValue

            lngPrice = Val(strPrice)
            If lngPrice < 1 Then
                strPrice = "00000"
            ElseIf lngPrice > 99999 Then
                strPrice = "00000"
            Else
                strPrice = lngPrice.ToString()
            End If

            ' Shorter values are padded with zeros, so 01250 reads as 1250 and is written as
            ' 01250. Values outside 1 to 99999 become 00000.
            If strPrice.Length < pintLen Then
                strPrice = strPrice.PadLeft(pintLen, "0")
            ElseIf strPrice.Length = pintLen Then
                strPrice = strPrice.Replace(" ", "0")
            Else
                ' Since the number is at most 99999, only a width under five can be exceeded; the
                ' text is then cut to its first pintLen digits and the item is noted in mstrError.
                mstrError = "Invalid Price for item " & pstrItem
                strPrice = strPrice.Substring(0, pintLen)
                strPrice = strPrice.Replace(" ", "0")
            End If

            Return strPrice
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns - only for the exact values Credit or C and + for anything else; pintLen and
    ''' pstrItem play no part, and the CreateDetailRecord functions pass the order type here.
    ''' </summary>
    Private Function ValidateSign(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strSign As String = "+"

            If pstrValue = "Credit" Or pstrValue = "C" Then
                strSign = "-"
            Else
                strSign = "+"
            End If

            Return strSign
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns pintLen zeros. A width of 0 still gives one 0 because PadLeft never shortens, and a
    ''' negative width makes PadLeft throw, giving the ERROR text.
    ''' </summary>
    Private Function ValidateZeroes(ByVal pintLen As Integer) As String
        Try
            Dim strZeroes As String = "0"

            If pintLen <> 1 Then
                strZeroes = strZeroes.PadLeft(pintLen, "0")
            End If

            Return strZeroes
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Works like ValidateZeroes but with blanks, padded on the right.
    ''' </summary>
    Private Function ValidateBlanks(ByVal pintLen As Integer) As String
        Try
            Dim strBlank As String = " "

            If pintLen <> 1 Then
                strBlank = strBlank.PadRight(pintLen, " ")
            End If

            Return strBlank
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' A one-character reason is kept as it is; any other length is padded on the right to pintLen
    ''' but never cut, so a longer reason widens the line. A strNull argument becomes a blank in the
    ''' caller as well.
    ''' </summary>
    Private Function ValidateCreditReason(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strCR As String = " "

            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strCR = pstrValue
            If strCR.Length <> 1 Then
                strCR = strCR.PadRight(pintLen, " ")
            End If


            Return strCR
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' For type C a one-character reason is kept as it is and other lengths are padded to pintLen;
    ''' for any other type the value is padded to pintLen. Neither branch shortens it.
    ''' </summary>
    Private Function ValidateCreditReason2(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String, ByVal pstrOrderType As String) As String
        Try
            Dim strCR As String = " "

            If pstrValue = strNull Then
                pstrValue = " "
            End If

            strCR = pstrValue

            'The credit reason is only kept for credit returns
            If pstrOrderType = "C" Then
                If strCR.Length <> 1 Then
                    strCR = strCR.PadRight(pintLen, " ")
                End If
            Else
                strCR = strCR.PadRight(pintLen, " ")
            End If

            Return strCR
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Takes the full path of an .ORD file in the export folder and the path of a receiving file.
    ''' The order is reloaded and saved again under the same name, which rewrites it with validated
    ''' fields and defaults, and then its records other than W are appended to the receiving file.
    ''' If the order file is missing nothing happens, and if the receiving file is missing the order
    ''' is rewritten but not appended; both cases return True.
    ''' </summary>
    Public Function SaveToRCVFile(ByVal pstrORDFilename As String, ByVal pstrRCVFilename As String) As Boolean
        Try
            Dim objFile As StreamReader
            Dim strLocalPath As String
            Dim strExportPathAndFile As String
            Dim strContent As String
            Dim strLine As String
            Dim strFinalContent As String
            Dim strORDFilename As String
            Dim strRCVFilename As String
            Dim strCurrentFile As String

            mstrMessage = ""
            strLocalPath = objSettings.strLocalExportPath

            strORDFilename = pstrORDFilename
            strRCVFilename = pstrRCVFilename
            strContent = ""
            strCurrentFile = ""
            ' Removing the folder part and then the first character leaves the bare name: the
            ' export folder followed by \H000123000045O00200015.ORD becomes
            ' H000123000045O00200015.ORD, provided the path starts with strLocalPath.
            strCurrentFile = strORDFilename.Replace(strLocalPath, "")
            strCurrentFile = strCurrentFile.Substring(1, strCurrentFile.Length - 1)
            mstrMessage = ""
            strLine = ""

            If Not IO.Directory.Exists(strLocalPath) Then
                IO.Directory.CreateDirectory(strLocalPath)
            End If

            If IO.File.Exists(strORDFilename) Then
                ' LoadOrder adds to whatever objLines already holds, and SaveOrder then writes all
                ' of it.
                If Not LoadOrder(strCurrentFile) Then
                    mstrError = "Can't load file."
                    Throw New Exception(mstrError)
                End If
                ' Saving under the same name means SaveOrder's old-file check finds nothing to
                ' delete.
                If Not Me.SaveOrder(strCurrentFile, Me.objLines) Then
                    mstrError = "Can't Save file."
                    Throw New Exception(mstrError)
                End If

                If IO.File.Exists(strRCVFilename) Then
                    'We found a .RCV file where to add the current order (the whole file)
                    objFile = File.OpenText(strORDFilename)
                    strFinalContent = ""
                    Do While objFile.Peek <> -1 'Until EOF
                        strLine = objFile.ReadLine 'Read single line
                        ' SaveOrder has just written CRLF-ended records, so each line read here
                        ' holds at least its record type character.
                        If strLine.Substring(0, 1) <> "W" Then 'we ignore the warehouse line
                            strFinalContent = strFinalContent & strLine
                            strFinalContent = strFinalContent & vbCrLf
                        End If
                    Loop
                    ' The extra CRLF leaves a blank line after each appended order;
                    ' ExtractOrderFromRCVFile skips such lines when it reads the file back,
                    ' because its Substring fails on them.
                    strFinalContent = strFinalContent & vbCrLf

                    'With the last file record we close the PO
                    objFile.Close()
                    ' AppendAllText adds to the end of the existing file and leaves earlier orders
                    ' in place.
                    IO.File.AppendAllText(strRCVFilename, strFinalContent)
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Names the order sheet after the settings' RCV INI file with .INI replaced by .OS1 and writes
    ''' the grid's data there as comma-separated text. The name must be in mstrNewFileName before
    ''' WriteToFileCSV runs, because that function builds its path from the field. The Replace is
    ''' case-sensitive, so a name ending in .ini keeps its extension.
    ''' </summary>
    Public Function SaveOrderAsOS(ByVal pdg As DataGridView) As Boolean
        Try
            mstrNewFileName = objSettings.strRCVINIFilename.Replace(".INI", ".OS1")
            WriteToFileCSV(mstrNewFileName, pdg)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes into the order sheet folder, creating it if needed and deleting an earlier file of
    ''' the same name. The grid's DataSource is passed on as a DataTable, so a grid bound to another
    ''' kind of source makes the conversion throw and the function returns False.
    ''' </summary>
    Public Function WriteToFileCSV(ByVal pstrFile As String, ByVal dg As DataGridView) As Boolean
        Try
            Dim strOrderSheetPath As String
            Dim strOSAndFile As String
            Dim strContent As String

            strOrderSheetPath = objSettings.strOrderSheetPath
            strOSAndFile = strOrderSheetPath & "\" & mstrNewFileName
            strContent = ""

            If Not IO.Directory.Exists(strOrderSheetPath) Then
                IO.Directory.CreateDirectory(strOrderSheetPath)
            End If

            If IO.File.Exists(strOSAndFile) Then
                IO.File.Delete(strOSAndFile)
            End If

            'We are going to fill the info from the DataGridView source

            DataTable2CSV(dg.DataSource, strOSAndFile, ",")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes a header line of column names, then one line per row with the values joined by
    ''' sepChar. Values are added through StringBuilder.Append on the object, so a DBNull value
    ''' writes as empty text.
    ''' </summary>
    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)

        ' Created before the Try, so a failure to open the file goes to the caller, while a
        ' failure during writing is kept in mstrError and the writer is still closed below.
        Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
        Try

            ' first write a line with the columns name
            Dim sep As String = ""
            Dim builder As New System.Text.StringBuilder
            For Each col As DataColumn In table.Columns
                builder.Append(sep).Append(col.ColumnName)
                sep = sepChar
            Next
            writer.WriteLine(builder.ToString())

            ' then write all the rows
            For Each row As DataRow In table.Rows
                sep = ""
                builder = New System.Text.StringBuilder

                For Each col As DataColumn In table.Columns
                    builder.Append(sep).Append(row(col.ColumnName))
                    sep = sepChar
                Next
                writer.WriteLine(builder.ToString())
            Next
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        ' Closing flushes the buffered text, so lines written before a failure stay in the file.
        writer.Close()

    End Sub
End Class
