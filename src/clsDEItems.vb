' Holds the item master as an in-memory DataTable read from a fixed-width text file, and resolves
' item numbers and scanned barcodes to clsDEItem objects. The table is filled lazily: dtItems,
' LoadItems, Item, FindItem and FindWhseItem each create it if needed, and the load runs
' InternalLoadItems, which adds 29 columns, reads the file through InternalLoadItemsFromFile and
' then sets a primary key of warehouse and item number. FindItem and FindWhseItem look rows up
' through that key. FindViaCALRODORLogic turns a barcode into a series of candidate codes, checks
' each against objSettings.objScans and passes any matching item number to FindItem on
' objSettings.objItems. Most members catch their own exceptions and leave the message in mstrError
' instead of throwing.
Imports System.IO

Public Class clsDEItems

    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Read from objSettings when the instance is created, so a later change to strItemPathFile
    ''' does not affect an existing instance; only InternalLoadItems uses it.
    ''' </summary>
    Private mstrItemsPathFile As String = objSettings.strItemPathFile
    ''' <summary>
    ''' Nothing until first needed; column indexes follow strIDTColumn, and once loaded columns 1
    ''' and 2 form the primary key.
    ''' </summary>
    Private mdtItems As DataTable
    ''' <summary>
    ''' Rows from the last successful Filter call; stays Nothing until Filter succeeds.
    ''' </summary>
    Private mdrFilteredRows As DataRow()

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Getting creates and loads the table on first access. Setting only assigns it, so a
    ''' replacement table has no columns or primary key from InternalLoadItems, and Rows.Find in
    ''' FindItem and FindWhseItem needs that key.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
                LoadItems()
            End If
            Return mdtItems
        End Get
        Set(ByVal Value As DataTable)
            mdtItems = Value
        End Set
    End Property

    Public ReadOnly Property intCount() As Integer
        Get
            ' Reads mdtItems directly and does not trigger a load: before the table exists the
            ' Rows access throws, so the property reports 0 and leaves the message in strError.
            Dim intC As Integer
            Try
                intC = mdtItems.Rows.Count
            Catch ex As Exception
                strError = ex.Message
                intC = 0
            End Try
            Return intC
        End Get
    End Property

    ''' <summary>
    ''' Runs DataTable.Select with the given filter expression and keeps the matching rows for
    ''' objFilteredRows; an empty string selects every row. A bad expression, or a table not yet
    ''' created, makes Select throw, leaves the previous result in place and returns False.
    ''' </summary>
    Public Function Filter(ByVal pstrSelect As String) As Boolean
        Try
            Dim tstrSortExpr As String = strIDTColumn(2) & " DESC"
            Dim tblnInternal As Boolean = True

            If tblnInternal = True Then
                mdrFilteredRows = mdtItems.Select(pstrSelect, "")
            Else
                mdrFilteredRows = mdtItems.Select(pstrSelect, tstrSortExpr)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property objFilteredRows() As DataRow()
        Get
            ' The first read filters with an empty expression, meaning all rows. If that fails
            ' because the table was never created, the property still returns Nothing.
            If mdrFilteredRows Is Nothing Then
                Filter("")
            End If
            Return mdrFilteredRows
        End Get
    End Property

    ''' <summary>
    ''' Loads only when the table has no rows, so a call after a successful load does nothing and
    ''' returns True. InternalLoadItems leaves its failure text in mstrError, and the Throw carries
    ''' that text to the Catch, which stores it back. As a result, strError ends up holding the
    ''' InternalLoadItems message.
    ''' </summary>
    Public Function LoadItems() As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                If InternalLoadItems() = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the row at a zero-based position as a clsDEItem, loading first if the table is
    ''' empty. An index outside 0 to Rows.Count - 1 throws, which yields an empty clsDEItem with the
    ''' message in strError.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsDEItem
        Try
            Dim tclsItem As New clsDEItem
            Dim drSelect As DataRow
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            drSelect = mdtItems.Rows(pintIndex)
            tclsItem.Fill(drSelect)

            Return tclsItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEItem
        End Try
    End Function

    ''' <summary>
    ''' Looks up an item in the default warehouse and returns an object on every path. A found key
    ''' gives a filled item; a miss gives one built by FillNew from a detached row. An exception
    ''' gives an empty clsDEItem and does not set strError.
    ''' </summary>
    Public Function FindItem(ByVal pstrItemNum As String) As clsDEItem
        Try
            Dim dvFind() As String
            Dim tclsItem As New clsDEItem
            Dim drSelect As DataRow

            ReDim dvFind(1)
            ' Both key parts are padded so their lengths match the fixed-width fields the loader
            ' stores: the warehouse is right-padded with spaces and the item number left-padded
            ' with zeros, e.g. with a width of 6 the item "123" becomes "000123". Values already
            ' at or over the width are left unchanged. The warehouse is taken from
            ' strDefaultWarehouse before LoadItems below runs, and the loader itself sets that
            ' setting from the file.
            dvFind(0) = objSettings.strDefaultWarehouse.Trim.PadRight(CInt(Val(strIDTColumnLength(1))))
            dvFind(1) = pstrItemNum.PadLeft(CInt(Val(strIDTColumnLength(2))), Char.Parse("0"))

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            ' Rows.Find matches the two primary key columns in order, warehouse then item number.
            ' Without the key set by InternalLoadItems it throws, and the Catch returns an empty
            ' item.
            drSelect = mdtItems.Rows.Find(dvFind)
            If drSelect Is Nothing Then
                ' The new row is never added to the table, so misses do not grow mdtItems; column
                ' 3 carries the placeholder text that FillNew receives.
                drSelect = mdtItems.NewRow
                drSelect(1) = dvFind(0)
                drSelect(2) = dvFind(1)
                drSelect(3) = "New Item Not in Item File"
                tclsItem.FillNew(drSelect)
            Else
                tclsItem.Fill(drSelect)
            End If
            Return tclsItem
        Catch ex As Exception
            Return New clsDEItem
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as FindItem, but for a warehouse code supplied by the caller. That code is
    ''' padded without trimming, so surrounding spaces in pstrWhseCd become part of the key.
    ''' </summary>
    Public Function FindWhseItem(ByVal pstrWhseCd As String, ByVal pstrItemNum As String) As clsDEItem
        Try
            Dim dvFind() As String
            Dim tclsItem As New clsDEItem
            Dim drSelect As DataRow

            ReDim dvFind(1)
            dvFind(0) = pstrWhseCd.PadRight(CInt(Val(strIDTColumnLength(1))))
            dvFind(1) = pstrItemNum.PadLeft(CInt(Val(strIDTColumnLength(2))), Char.Parse("0"))

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            drSelect = mdtItems.Rows.Find(dvFind)
            If drSelect Is Nothing Then
                drSelect = mdtItems.NewRow
                drSelect(1) = dvFind(0)
                drSelect(2) = dvFind(1)
                drSelect(3) = "New Item Not in Item File"
                tclsItem.FillNew(drSelect)
            Else
                tclsItem.Fill(drSelect)
            End If
            Return tclsItem
        Catch ex As Exception
            Return New clsDEItem
        End Try
    End Function

    ''' <summary>
    ''' Resolves a scanned barcode by trying several derived codes in turn, returning at the first
    ''' one whose scan record points to an item present in the item file. Every lookup goes through
    ''' objSettings.objItems and objSettings.objScans, which are created here if missing, rather
    ''' than through this instance's own table. When nothing matches, the method returns its last
    ''' item object with blnNewItem set to True. An exception returns an empty clsDEItem and records
    ''' the message.
    ''' </summary>
    Public Function FindViaCALRODORLogic(ByVal tstrBarcode As String, Optional ByVal pstrBCType As String = "None") As clsDEItem
        Try
            If objSettings.objItems Is Nothing Then
                objSettings.objItems = New clsDEItems
            End If
            If objSettings.objScans Is Nothing Then
                objSettings.objScans = New clsCALRODORUpcs
            End If

            Dim tstrInputBarcode, tstrTestBarCD As String
            tstrInputBarcode = tstrBarcode
            tstrBarcode = tstrBarcode.Trim
            tstrInputBarcode = tstrBarcode

            ' Short codes are zero-padded to six, e.g. "1234" becomes "001234", and
            ' tstrInputBarcode keeps this trimmed, padded form for the fallback steps below.
            If tstrBarcode.Length < 6 Then
                tstrBarcode = tstrBarcode.PadLeft(6, "0"c)
                tstrInputBarcode = tstrBarcode
            End If
            Dim tclsItem As New clsDEItem
            Dim tclsDACUPC As New clsDACUPC

            'test barcode
            If tstrBarcode.Length = 6 Then
                ' A six-character code is first treated as an item number itself, then as a scan
                ' code through FindScan. Only if both miss does it go on to the expansion attempts
                ' under Case 6.
                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                If tclsItem.blnNewItem = False Then
                    Return tclsItem
                Else
                    tclsItem = FindScan(tstrBarcode)
                    If tclsItem.blnNewItem = False Then
                        Return tclsItem
                    End If
                End If
            Else
                'search for 11-digit UPC first
                tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                ' The full code has just been looked up as a scan code. A match whose item is not
                ' in the file, or no match at all, falls through to the attempts for its length.
                If tclsDACUPC.mstrItemNo <> strNull Then
                    tstrBarcode = tclsDACUPC.mstrItemNo
                    tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                    If tclsItem.blnNewItem = False Then
                        Return tclsItem
                    End If
                Else
                    'moving on
                End If
            End If

            ' Each branch tries variants of the code for its length. Lengths 7, 9, 10 and over 14
            ' get no attempts beyond the full-code lookup above.
            Select Case tstrBarcode.Length
                Case 6
                    ' The six-character code is expanded with ExpandUPC and tried three ways: as
                    ' expanded, with CalculateCheckDigit applied, and as the ten characters that
                    ' follow the first character of the check-digit form. An empty expansion skips
                    ' all three.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    tstrTestBarCD = tstrBarcode
                    If tstrBarcode.Length > 0 Then
                        tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If tclsDACUPC.mstrItemNo <> strNull Then
                            tstrBarcode = tclsDACUPC.mstrItemNo
                            tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                            If tclsItem.blnNewItem = False Then
                                Return tclsItem
                            End If
                        End If

                        tstrBarcode = CalculateCheckDigit(tstrTestBarCD)
                        tstrTestBarCD = tstrBarcode
                        If tstrBarcode.Length > 0 Then
                            tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If tclsDACUPC.mstrItemNo <> strNull Then
                                tstrBarcode = tclsDACUPC.mstrItemNo
                                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                If tclsItem.blnNewItem = False Then
                                    Return tclsItem
                                End If
                            End If
                            tstrBarcode = tstrTestBarCD.Substring(1, 10)
                            If tstrBarcode.Length > 0 Then
                                tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                                If tclsDACUPC.mstrItemNo <> strNull Then
                                    tstrBarcode = tclsDACUPC.mstrItemNo
                                    tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                    If tclsItem.blnNewItem = False Then
                                        Return tclsItem
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Restores the input before leaving the branch; the object is then flagged as
                    ' new at the end.
                    tstrBarcode = tstrInputBarcode

                ' An eight-character code is handled according to pstrBCType, compared in upper
                ' case.
                Case 8  '(may be UPCE)
                    'handle EAN8
                    'handle UPCE
                    Select Case pstrBCType.ToUpper
                        Case "EAN8", "EAN-8"
                            ' For an EAN-8 type the first six characters are tried as an item
                            ' number only when the seventh is "0". This branch returns in every
                            ' case, so EAN-8 codes never reach the expansion steps, and the object
                            ' returned here is not flagged as new by the final step.
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                If tclsItem.blnNewItem = False Then
                                    Return tclsItem
                                Else
                                    tstrBarcode = tstrInputBarcode
                                    Return tclsItem
                                End If
                            Else
                                tstrBarcode = tstrInputBarcode
                                Return tclsItem
                            End If
                        ' A UPCE type skips the item-number test and goes straight to the
                        ' expansion steps. Any type other than EAN8, EAN-8, UPCE or NONE does the
                        ' same.
                        Case "UPCE"  'don't fool with this
                        Case "NONE"
                            ' The default type tries the first six characters as an item number
                            ' when the seventh is "0", e.g. "12345606" is tried as "123456", and
                            ' carries on if that misses.
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                If tclsItem.blnNewItem = False Then
                                    Return tclsItem
                                End If
                            End If
                    End Select

                    ' The middle six characters are treated as a compressed code, e.g. "01234565"
                    ' gives "123456", and go through the same three expansion attempts as Case 6.
                    tstrBarcode = tstrInputBarcode.Substring(1, 6)
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    tstrTestBarCD = tstrBarcode
                    If tstrBarcode.Length > 0 Then
                        tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If tclsDACUPC.mstrItemNo <> strNull Then
                            tstrBarcode = tclsDACUPC.mstrItemNo
                            tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                            If tclsItem.blnNewItem = False Then
                                Return tclsItem
                            End If
                        End If

                        tstrBarcode = CalculateCheckDigit(tstrTestBarCD)
                        tstrTestBarCD = ""
                        If tstrBarcode.Length > 0 Then
                            tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If tclsDACUPC.mstrItemNo <> strNull Then
                                tstrTestBarCD = tstrBarcode
                                tstrBarcode = tclsDACUPC.mstrItemNo
                                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                If tclsItem.blnNewItem = False Then
                                    Return tclsItem
                                Else
                                    ' When the check-digit code matches a scan record but its item
                                    ' is missing, the item object is reset and tstrBarcode is set
                                    ' back to the check-digit code, which the ten-character
                                    ' attempt below then slices.
                                    tclsItem = New clsDEItem
                                    tstrBarcode = tstrTestBarCD
                                End If
                            End If
                        End If

                        tstrBarcode = tstrBarcode.Substring(1, 10)
                        If tstrBarcode.Length > 0 Then
                            tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If tclsDACUPC.mstrItemNo <> strNull Then
                                tstrBarcode = tclsDACUPC.mstrItemNo
                                tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                                If tclsItem.blnNewItem = False Then
                                    Return tclsItem
                                End If
                            End If
                        End If
                    End If

                    tstrBarcode = tstrInputBarcode
                    'look for six digit embedded
                    tstrBarcode = tstrInputBarcode.Substring(1, 6)
                    ' The middle six and then the leading six characters are also tried directly
                    ' as scan codes, without expansion.
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                    tstrBarcode = tstrInputBarcode
                    'look for six digit embedded
                    tstrBarcode = tstrBarcode.Substring(0, 6)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                Case 11
                    ' An eleven-character code is tried without its last character, then with
                    ' CalculateCheckDigit applied to the whole code.
                    tstrBarcode = tstrBarcode.Substring(0, 10)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                    tstrBarcode = tstrInputBarcode
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If tclsDACUPC.mstrItemNo <> strNull Then
                            tstrBarcode = tclsDACUPC.mstrItemNo
                            tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                            If tclsItem.blnNewItem = False Then
                                Return tclsItem
                            End If
                        End If
                    End If

                    tstrBarcode = tstrInputBarcode

                Case 12
                    ' A twelve-character code is tried three ways; for "012345678905" these are
                    ' "1234567890" (first and last dropped), "01234567890" (last dropped) and
                    ' "00012345678905" (two leading zeros added).
                    tstrBarcode = tstrBarcode.Substring(1, 10)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                    tstrBarcode = tstrInputBarcode.Substring(0, 11)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                    tstrBarcode = "00" & tstrInputBarcode
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                Case 13
                    ' The first two characters are dropped and the remaining eleven looked up,
                    ' e.g. "0012345678905" gives "12345678905".
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If

                Case 14
                    ' The first three characters are dropped, leaving eleven to look up.
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    tclsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If tclsDACUPC.mstrItemNo <> strNull Then
                        tstrBarcode = tclsDACUPC.mstrItemNo
                        tclsItem = objSettings.objItems.FindItem(tstrBarcode)
                        If tclsItem.blnNewItem = False Then
                            Return tclsItem
                        End If
                    End If
            End Select

            ' Reached when no variant succeeded. The object may still hold data from the last
            ' FindItem or FindScan call, but it is flagged as new.
            tclsItem.blnNewItem = True
            Return tclsItem

        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEItem
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds an eight-character code from the input's middle six characters. Those six are
    ''' expanded, given a check digit, compressed again with ZeroSuppressUPC, prefixed with the
    ''' input's first character and given a check digit. The input passes only when the result
    ''' equals its first eight characters, ignoring surrounding spaces. Inputs shorter than eight
    ''' characters throw inside the Try and return False.
    ''' </summary>
    Private Function checkForValidUPCE(ByVal pstr8DigitBC As String) As Boolean
        ' this routine will check to see if a supplied 8-digit barcode is a valid UPC-E 
        Try
            Dim tstrBarcodeSupplied As String = pstr8DigitBC
            Dim tstr11DigitUPCA As String
            Dim tstr6DigitUPCE As String
            Dim tstr8DigitUPCE As String

            tstr11DigitUPCA = ExpandUPC(pstr8DigitBC.Substring(1, 6))
            tstr11DigitUPCA = CalculateCheckDigit(tstr11DigitUPCA)
            tstr6DigitUPCE = ZeroSuppressUPC(tstr11DigitUPCA)
            tstr6DigitUPCE = pstr8DigitBC.Substring(0, 1) & tstr6DigitUPCE

            'next get check digit
            tstr8DigitUPCE = CalculateCheckDigit(tstr6DigitUPCE)

            If pstr8DigitBC.Substring(0, 8).Trim = tstr8DigitUPCE.Trim Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps a scan code to an item through objSettings.objScans and objSettings.objItems. With no
    ''' matching scan record it returns a fresh object flagged as new. With a match, the result is
    ''' whatever FindItem returns, including its own new-item flag.
    ''' </summary>
    Private Function FindScan(ByVal pstrBarcode As String) As clsDEItem
        Try
            Dim tclsDACUPC As New clsDACUPC
            Dim tstrItemNo As String = ""
            Dim tclsItem As New clsDEItem

            tclsDACUPC = objSettings.objScans.FindUPC(pstrBarcode)
            If tclsDACUPC.mstrItemNo <> strNull Then
                tstrItemNo = tclsDACUPC.mstrItemNo
                tclsItem = objSettings.objItems.FindItem(tstrItemNo)
            Else
                tclsItem.blnNewItem = True
            End If
            Return tclsItem

        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEItem
        End Try
    End Function

    ''' <summary>
    ''' Builds and fills the table in three stages, each with its own error text: columns, file
    ''' contents, then the primary key. Columns are added untyped, so every field is stored as a
    ''' string.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean
        Try
            Dim tintC As Integer
            ' Exactly 29 columns, 0 through 28, matching the field loop in
            ' InternalLoadItemsFromFile.
            For tintC = 0 To 28
                mdtItems.Columns.Add(strIDTColumn(tintC))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with columns. " & ex.Message
            Return False
        End Try

        Try
            ' Errors while reading are caught inside InternalLoadItemsFromFile and left in
            ' mstrError; this stage then goes on to set the key.
            InternalLoadItemsFromFile(mstrItemsPathFile)
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & ex.Message
            Return False
        End Try

        'SetPrimaryKey
        Try
            ' The key is warehouse (column 1) plus item number (column 2), the same order FindItem
            ' builds its search values in. The key is set after the rows are loaded, so duplicate
            ' warehouse and item pairs in the file make this assignment throw and the load report
            ' failure.
            Dim primaryKeyColumns(2) As DataColumn
            primaryKeyColumns(0) = mdtItems.Columns(1)
            primaryKeyColumns(1) = mdtItems.Columns(2)
            mdtItems.PrimaryKey = primaryKeyColumns
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & ex.Message
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Reads the item file line by line and cuts each line into 29 fields whose widths come from
    ''' strIDTColumnLength. Only lines whose record type is "IB" are added as rows. Rows are created
    ''' and added through dtItems, which here returns the already-created mdtItems instead of
    ''' starting a new load.
    ''' </summary>
    Private Function InternalLoadItemsFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim tstrInputRow As String = ""
            Dim tintPosition As Integer = 0
            Dim tstrFld As String = ""
            Dim tintFldLen As Integer = 0
            Dim tintRowCount As Integer = 0
            Dim tdrTemp As DataRow

            Dim objStreamReader As StreamReader
            objStreamReader = File.OpenText(pstrPathFile)

            Dim tstrWhse As String = ""
            ' Peek returns -1 at end of stream, which ends the loop.
            While objStreamReader.Peek <> -1
                tdrTemp = dtItems.NewRow

                tintPosition = 0
                tstrInputRow = objStreamReader.ReadLine
                Dim tintC2 As Integer
                For tintC2 = 0 To 28
                    Try
                        Select Case tintC2
                            Case 0
                                Try
                                    ' The first field is the record type. A line whose field is
                                    ' not exactly "IB" is skipped without adding a row. A line too
                                    ' short for this field, such as a blank one, stops reading the
                                    ' rest of the file.
                                    tintFldLen = CInt(Val(strIDTColumnLength(tintC2)))
                                    tstrFld = tstrInputRow.Substring(tintPosition, tintFldLen)
                                    tdrTemp(tintC2) = tstrFld.PadLeft(tintFldLen, " "c)
                                    If tdrTemp(tintC2) <> "IB" Then
                                        Continue While
                                    End If
                                Catch ex As Exception
                                    Exit While
                                End Try
                            Case 1
                                Try
                                    ' Each field starts where the previous one ended, e.g. widths
                                    ' 2 and 3 put field 1 at position 2 and field 2 at position 5.
                                    tintPosition += tintFldLen
                                    tintFldLen = CInt(Val(strIDTColumnLength(tintC2)))
                                    tstrFld = tstrInputRow.Substring(tintPosition, tintFldLen)
                                    tdrTemp(tintC2) = tstrFld.PadLeft(tintFldLen, " "c)
                                    ' Field 1 is the warehouse. The first kept row of a load sets
                                    ' both strWarehouses and strDefaultWarehouse; after that, a
                                    ' code is appended to the comma list whenever it differs from
                                    ' the previous row's, so rows A, A, B, A give "A,B,A".
                                    If tstrWhse = "" Then
                                        tstrWhse = CStr(tdrTemp(tintC2))
                                        objSettings.strWarehouses = tstrWhse
                                        objSettings.strDefaultWarehouse = tstrWhse
                                    ElseIf tstrWhse <> tdrTemp(tintC2) Then
                                        tstrWhse = CStr(tdrTemp(tintC2))
                                        objSettings.strWarehouses &= "," & tstrWhse
                                    End If
                                Catch ex As Exception
                                    ' A field that runs past the end of the line is stored as "?"
                                    ' padded on the left to the field width, e.g. "    ?" for
                                    ' width 5. The position has already advanced, so the following
                                    ' fields are still read at their usual offsets.
                                    tstrFld = "?"
                                    tdrTemp(tintC2) = tstrFld.PadLeft(tintFldLen, " "c)
                                End Try
                            Case Else
                                Try
                                    tintPosition += tintFldLen
                                    tintFldLen = CInt(Val(strIDTColumnLength(tintC2)))
                                    tstrFld = tstrInputRow.Substring(tintPosition, tintFldLen)
                                    tdrTemp(tintC2) = tstrFld.PadLeft(tintFldLen, " "c)
                                Catch ex As Exception
                                    tstrFld = "?"
                                    tdrTemp(tintC2) = tstrFld.PadLeft(tintFldLen, " "c)
                                End Try
                        End Select
                    Catch ex As Exception
                        ' Errors the inner blocks do not handle are recorded, and the loop moves
                        ' on to the next field.
                        mstrError = ex.Message
                    End Try

                Next
                ' Only lines that passed the "IB" check reach this point.
                dtItems.Rows.Add(tdrTemp)

                tintRowCount += 1
            End While
            objStreamReader.Close()
            Return True

        Catch ex As Exception
            ' Failures outside the field handling, such as the file failing to open, end here and
            ' return False with the message in mstrError.
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
