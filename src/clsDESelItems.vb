''' <summary>
''' Keeps a list of selected item lines in an in-memory DataTable keyed by warehouse code, item
''' number and unit, and lets callers add lines, look them up, and change or remove their quantity,
''' price and CR values. The table is built when first needed. LoadItems creates its eight columns
''' and the three-column key, and LoadItemLines does the same and also fills rows from a
''' clsCALRODOROrderLines collection. Every key lookup first rebuilds the key the same way, padding
''' the default warehouse code with spaces and the item number with leading zeros to the widths in
''' mstrDTColumnLengths. Failures are mostly caught and reported through strError and a False result
''' or an empty clsDESelItem, rather than thrown.
''' </summary>
Public Class clsDESelItems
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Column names and their widths are parallel comma lists indexed by enumDTColumns. In the
    ''' shown code the widths are used only to pad key fields: WhseCd to 6 characters and ItemNum to
    ''' 6 characters.
    ''' </summary>
    Private mstrDTColumns As String = "Line,WhseCd,ItemNum,Unit,ItemDesc,Qty,Price,CR"
    Private mstrDTColumn As String() = mstrDTColumns.Split(","c)
    Private mstrDTColumnLengths As String = "3,6,6,1,35,3,5,6"
    Private mstrDTColumnLength As String() = mstrDTColumnLengths.Split(","c)

    Private mdtItems As DataTable

    ''' <summary>
    ''' The member order must match the order of the names in mstrDTColumns, because each value is
    ''' used both as a column index and as an index into the width list. inteColCount equals 8 and
    ''' is not a column, so the column-building loops stop at inteColCR.
    ''' </summary>
    Private Enum enumDTColumns
        inteColLine
        inteColWhseCd
        inteColItem
        inteColUnit
        inteColItemDesc
        inteColQty
        inteColPrice
        inteColCR
        inteColCount
    End Enum

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property creates and loads the table on first use, so callers always get a
    ''' non-null table even if no Load method was called.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
                LoadItems()
            End If

            dtItems = mdtItems
        End Get
        Set(ByVal Value As DataTable)
            mdtItems = Value
        End Set
    End Property
    ''' <summary>
    ''' If the table was never created, the null-reference exception is caught, recorded in
    ''' mstrError, and 0 is returned.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                intCount = mdtItems.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The table is built only while it has no rows. Once rows exist, later calls return True
    ''' without reloading.
    ''' </summary>
    Public Function LoadItems() As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                ' A False result from the internal loader is turned into an exception so that its
                ' message reaches mstrError through the common Catch below.
                If InternalLoadItems() = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            LoadItems = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadItems = False
        End Try
    End Function
    ''' <summary>
    ''' Builds the table from order lines instead of the item-file path, under the same empty-table
    ''' gate as LoadItems.
    ''' </summary>
    Public Function LoadItemLines(ByVal pobjLines As clsCALRODOROrderLines) As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                If InternalLoadItemLines(pobjLines) = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            LoadItemLines = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadItemLines = False
        End Try
    End Function
    ''' <summary>
    ''' pintIndex is a zero-based row position. An index out of range is caught, recorded in
    ''' mstrError, and yields an empty clsDESelItem.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsDESelItem
        Try
            Dim objItem As New clsDESelItem

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            dr = mdtItems.Rows(pintIndex)
            objItem.Fill(dr)
            Item = objItem
        Catch ex As Exception
            mstrError = ex.Message
            Item = New clsDESelItem
        End Try
    End Function
    Public Function FindItemUnit(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String) As clsDESelItem
        Try
            Dim objItem As New clsDESelItem

            Dim strKey(2) As String
            ' Key example: with a default warehouse "W1" and item "123", the key becomes "W1    ",
            ' "000123" and the unit as given, because Val turns the width text "6" into 6.
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            ' The array order (warehouse, item, unit) must match the PrimaryKey column order set
            ' in the internal loaders for Find to match.
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                ' NewRow only builds a detached row with the table's columns. It is never added,
                ' so a missing item is described to the caller without changing the list.
                dr = mdtItems.NewRow
                dr(enumDTColumns.inteColWhseCd) = strKey(0)
                dr(enumDTColumns.inteColItem) = strKey(1)
                dr(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"
                Call objItem.FillNew(dr)
            Else
                Call objItem.Fill(dr)
            End If
            FindItemUnit = objItem
        Catch ex As Exception
            ' Unlike Item, this path leaves mstrError unchanged on failure.
            FindItemUnit = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Looks for the padded item number first, then the item number exactly as passed. Any failure
    ''' inside the inner Try is swallowed.
    ''' </summary>
    Public Function RemoveItemUnit(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String) As Boolean
        Try
            Dim strKey(2) As String
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Try
                Dim dr As DataRow
                dr = mdtItems.Rows.Find(strKey)
                If dr Is Nothing Then
                    ' Only the item part of the key is retried unpadded. The warehouse stays
                    ' padded.
                    strKey(1) = pstrItemNum
                    dr = mdtItems.Rows.Find(strKey)
                    dr.Delete()
                End If
                dr.Delete()
            Catch ex As Exception
                'record wasn't found over in Item.DAT
            End Try
            Try
                ' AcceptChanges turns Deleted rows into real removals, so the row disappears from
                ' Rows and no longer counts toward intCount.
                mdtItems.AcceptChanges()
            Catch ex As Exception
                'record wasn't found over in write out file
            End Try
            ' True is returned whether or not a matching row was found. False comes only from an
            ' error outside the inner Try blocks.
            RemoveItemUnit = True
        Catch ex As Exception
            RemoveItemUnit = False
        End Try
    End Function

    ''' <summary>
    ''' Requires the table to be built already. If mdtItems is Nothing, the exception is caught and
    ''' its message appended to mstrError after "::Add-".
    ''' </summary>
    Public Function Add(ByVal pobj As clsDESelItem) As clsDESelItem
        Try
            Dim dr As DataRow
            Dim objItem As New clsDESelItem

            dr = mdtItems.NewRow
                ' Line numbers come from the current row count, so rows added to an empty table
                ' are numbered 1, 2, 3 in order of addition.
                dr(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                dr(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
                ' Warehouse and item values are stored exactly as given, without the padding the
                ' key lookups apply.
                dr(enumDTColumns.inteColItem) = pobj.strItemNum
                dr(enumDTColumns.inteColUnit) = pobj.strUnit
                ' A quantity equal to strNull is replaced by "1". The change is also written back
                ' to the caller's object.
                If pobj.strQty = strNull Then pobj.strQty = CStr(1)
                dr(enumDTColumns.inteColQty) = pobj.strQty
                dr(enumDTColumns.inteColItemDesc) = pobj.strItemDesc
                dr(enumDTColumns.inteColPrice) = pobj.strPrice
                dr(enumDTColumns.inteColCR) = pobj.strCR
            mdtItems.Rows.Add(dr)
            objItem.Fill(dr)
            Add = objItem
        Catch ex As Exception
            mstrError = mstrError & "::Add-" & ex.Message
            Add = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Same as the other overload, but the unit and quantity come from parameters, and Price and CR
    ''' are left unset.
    ''' </summary>
    Public Function Add(ByVal pobj As clsDEItem, _
    ByVal pstrUnit As String, ByVal pstrQty As String) As clsDESelItem
        Try
            Dim dr As DataRow
            Dim objItem As New clsDESelItem

            dr = mdtItems.NewRow
                dr(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                dr(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
                dr(enumDTColumns.inteColItem) = pobj.strItemNum
                dr(enumDTColumns.inteColUnit) = pstrUnit
                dr(enumDTColumns.inteColQty) = pstrQty
                dr(enumDTColumns.inteColItemDesc) = pobj.strItemDesc
            mdtItems.Rows.Add(dr)
            objItem.Fill(dr)
            Add = objItem
        Catch ex As Exception
            mstrError = mstrError & "::Add-" & ex.Message
            Add = New clsDESelItem
        End Try
    End Function

    Public Function AddNew(ByVal pstrItemNo As String, _
    ByVal pstrUnit As String, ByVal pstrQty As String) As clsDESelItem
        Try
            Dim dr As DataRow
            Dim objItem As New clsDESelItem

            dr = mdtItems.NewRow
                dr(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                ' The default warehouse code is stored unpadded here, unlike the padded keys built
                ' by the lookup methods.
                dr(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse
                dr(enumDTColumns.inteColItem) = pstrItemNo
                dr(enumDTColumns.inteColUnit) = pstrUnit
                dr(enumDTColumns.inteColQty) = pstrQty
                dr(enumDTColumns.inteColPrice) = ""
                dr(enumDTColumns.inteColCR) = ""
                dr(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"
            mdtItems.Rows.Add(dr)
            objItem.Fill(dr)
            AddNew = objItem
        Catch ex As Exception
            mstrError = mstrError & "::Add-" & ex.Message
            AddNew = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Adds pstrQty to the quantity of the matching line. Both branches perform the same addition,
    ''' so only the key matching differs.
    ''' </summary>
    Public Function UpdateQty(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            Dim strKey(2) As String
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                ' The second lookup keeps the item number padded but uses the warehouse code
                ' unpadded, matching rows stored that way, such as those from AddNew or
                ' LoadItemLines.
                strKey(0) = objSettings.strDefaultWarehouse
                strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
                strKey(2) = pstrUnit
                dr = mdtItems.Rows.Find(strKey)
                If dr Is Nothing Then
                    Throw New Exception("not found")
                End If
                ' Example: a stored quantity "5" plus pstrQty "3" gives Val 5 + 3 = 8. Non-numeric
                ' text counts as 0 under Val.
                dr(enumDTColumns.inteColQty) = Val(dr(enumDTColumns.inteColQty)) + Val(pstrQty)
            Else
                'adding existing unit to qty
                dr(enumDTColumns.inteColQty) = Val(dr(enumDTColumns.inteColQty)) + Val(pstrQty)
            End If
            ' Commits the edit so that later Find and Rows calls see a settled row state.
            mdtItems.AcceptChanges()
            UpdateQty = True
        Catch ex As Exception
            mstrError = ex.Message
            UpdateQty = False
        End Try
    End Function
    ''' <summary>
    ''' Subtracts pstrQty from the matching line and removes the line when nothing is left. A
    ''' missing key returns False with "Not found." in mstrError.
    ''' </summary>
    Public Function RemoveQty(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            Dim strKey(2) As String
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                Throw New Exception("Not found.")
            Else
                ' Example: a stored "5" minus pstrQty "5" gives 0, so the test below deletes the
                ' row. A result of -2 is deleted as well.
                dr(enumDTColumns.inteColQty) = Val(dr(enumDTColumns.inteColQty)) - Val(pstrQty)
                If dr(enumDTColumns.inteColQty) <= 0 Then
                    'remove row
                    dr.Delete()
                End If
            End If
            ' Makes the deletion final so the row leaves Rows rather than staying in Deleted
            ' state.
            mdtItems.AcceptChanges()
            RemoveQty = True
        Catch ex As Exception
            mstrError = ex.Message
            RemoveQty = False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the quantity instead of adding to it. A zero result is kept as a line, unlike in
    ''' RemoveQty.
    ''' </summary>
    Public Function ReplaceQty(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            Dim strKey(2) As String
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                Throw New Exception("Not found.")
            Else
                ' Val drops non-numeric text: "12" stores 12, and "abc" stores 0.
                dr(enumDTColumns.inteColQty) = Val(pstrQty)
            End If
            mdtItems.AcceptChanges()
            ReplaceQty = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQty = False
        End Try
    End Function
    ''' <summary>
    ''' Same as ReplaceQty but also overwrites Price. Example: pstrPrice "1.50" is stored through
    ''' Val as 1.5.
    ''' </summary>
    Public Function ReplaceQtyPrice(ByVal pstrItemNum As String, _
    ByVal pstrUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String) As Boolean
        Try
            Dim strKey(2) As String
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrUnit
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim dr As DataRow
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                Throw New Exception("Not found.")
            Else
                dr(enumDTColumns.inteColQty) = Val(pstrQty)
                dr(enumDTColumns.inteColPrice) = Val(pstrPrice)
            End If
            mdtItems.AcceptChanges()
            ReplaceQtyPrice = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQtyPrice = False
        End Try
    End Function
    ''' <summary>
    ''' Sets quantity, price and CR for an item and can move it to a different unit. Moving deletes
    ''' the old-unit row and reuses its line number and description.
    ''' </summary>
    Public Function ReplaceQtyPriceCR(ByVal pstrItemNum As String, ByVal pstrOldUnit As String, ByVal pstrNewUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String, ByVal pstrCR As String) As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                Call LoadItems()
            End If
            Dim strKey(2) As String
            Dim drOld As DataRow
            Dim dr As DataRow
            Dim inteExistingLine As Integer = 0
            Dim strDescription As String = ""
            ' Only a unit change touches the old row. If no row has the old unit, drOld is
            ' Nothing, the next line throws, and the method returns False before anything has
            ' changed.
            If pstrOldUnit <> pstrNewUnit Then
                strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
                strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
                strKey(2) = pstrOldUnit
                drOld = mdtItems.Rows.Find(strKey)
                strDescription = drOld(enumDTColumns.inteColItemDesc)
                inteExistingLine = drOld(enumDTColumns.inteColLine)
                drOld.Delete()
            End If
            strKey(0) = objSettings.strDefaultWarehouse.PadRight(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd)))
            strKey(1) = pstrItemNum.PadLeft(Val(mstrDTColumnLength(enumDTColumns.inteColItem)), "0"c)
            strKey(2) = pstrNewUnit
            ' After a unit change this finds the row for the new unit, which may already exist as
            ' a separate line.
            dr = mdtItems.Rows.Find(strKey)
            If dr Is Nothing Then
                dr = mdtItems.NewRow
                ' A line number of 0 means no old row was taken over, so the new row goes to the
                ' end. Its description then stays "" because no old description was read.
                If inteExistingLine = 0 Then inteExistingLine = mdtItems.Rows.Count + 1
                dr(enumDTColumns.inteColLine) = inteExistingLine
                dr(enumDTColumns.inteColWhseCd) = strKey(0)
                dr(enumDTColumns.inteColItem) = strKey(1)
                dr(enumDTColumns.inteColUnit) = strKey(2)
                dr(enumDTColumns.inteColQty) = Val(pstrQty)
                dr(enumDTColumns.inteColPrice) = Val(pstrPrice)
                dr(enumDTColumns.inteColCR) = pstrCR
                dr(enumDTColumns.inteColItemDesc) = strDescription
                mdtItems.Rows.Add(dr)
            Else
                'adding existing unit to qty
                If pstrOldUnit <> pstrNewUnit Then
                    ' Moving into an existing unit merges the lines. Example: the existing
                    ' new-unit quantity 3 plus pstrQty "4" gives 7. Without a unit change the
                    ' quantity is simply replaced.
                    dr(enumDTColumns.inteColQty) += Val(pstrQty)
                Else
                    dr(enumDTColumns.inteColQty) = Val(pstrQty)
                End If
                dr(enumDTColumns.inteColPrice) = Val(pstrPrice)
                dr(enumDTColumns.inteColCR) = pstrCR
            End If
            mdtItems.AcceptChanges()
            ReplaceQtyPriceCR = True
        Catch ex As Exception
            mstrError = ex.Message
            ReplaceQtyPriceCR = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the eight columns and sets the three-column key on an empty table. It adds no rows,
    ''' so item lines come later from Add, AddNew or UpdateQty.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean
        Dim iLoop1 As Integer
        Try 'add in columns of datatable
            ' The loop runs 0 to 7. Only Line (index 0) is typed Int32, and the other seven
            ' columns get the default String type, so quantities and prices are held as text.
            For iLoop1 = 0 To enumDTColumns.inteColCR
                If iLoop1 = 0 Then
                    mdtItems.Columns.Add(mstrDTColumn(iLoop1), System.Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(iLoop1))
                End If
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with columns. " & _
                    ex.Message
            InternalLoadItems = False
            Exit Function
        End Try
        Try 'load items
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & _
                    ex.Message
            InternalLoadItems = False
            Exit Function
        End Try
        Try 'set key for datatable
            ' Columns 1, 2 and 3 are WhseCd, ItemNum and Unit. This is the key order that every
            ' Rows.Find call builds its array in.
            Dim column(3) As DataColumn

            column(0) = mdtItems.Columns(1)
            column(1) = mdtItems.Columns(2)
            column(2) = mdtItems.Columns(3)
            mdtItems.PrimaryKey = column
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & _
                    ex.Message
            InternalLoadItems = False
            Exit Function
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Builds the same columns and key as InternalLoadItems, then adds one row per order line
    ''' before setting the key.
    ''' </summary>
    Private Function InternalLoadItemLines(ByVal pobj As clsCALRODOROrderLines) As Boolean
        Dim iLoop1 As Integer
        Try 'add in columns of datatable
            For iLoop1 = 0 To enumDTColumns.inteColCR
                If iLoop1 = 0 Then
                    mdtItems.Columns.Add(mstrDTColumn(iLoop1), System.Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(iLoop1))
                End If
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadItemLines - problem with columns. " & _
                    ex.Message
            InternalLoadItemLines = False
            Exit Function
        End Try
        Try 'load items
            Dim strItem As String = ""
            Dim objItem As clsDEItem
            Dim dr As DataRow
            ' The order-line collection is read with one-based indexes from 1 to Count. When Count
            ' is 0, the table ends with no rows.
            For iLoop1 = 1 To pobj.Count
                dr = mdtItems.NewRow
                dr(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                dr(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse
                ' The item number is the order line's item number joined to its filler, then
                ' trimmed.
                strItem = (pobj.Item(iLoop1).mstrItemNo & pobj.Item(iLoop1).mstrFiller).Trim
                dr(enumDTColumns.inteColItem) = strItem
                ' Val normalises the unit, quantity and price text. For example, a unit of "01" is
                ' stored as "1", and lookups must pass "1" to match it.
                dr(enumDTColumns.inteColUnit) = Val(pobj.Item(iLoop1).mstrUnit)
                dr(enumDTColumns.inteColQty) = Val(pobj.Item(iLoop1).mstrQty)
                dr(enumDTColumns.inteColPrice) = Val(pobj.Item(iLoop1).mstrPrice)
                dr(enumDTColumns.inteColCR) = pobj.Item(iLoop1).mstrCReason
                'find exisiting item
                objItem = objSettings.objItems.FindViaCALRODORLogic(strItem, "None")
                ' When the filler is not blank, the item is resolved through FindViaCALRODORLogic,
                ' and the row takes the catalogue's item number if one was found. Otherwise the
                ' row keeps the joined text.
                If pobj.Item(iLoop1).mstrFiller.Trim.Length > 0 Then
                    objItem = objSettings.objItems.FindViaCALRODORLogic(strItem, "None")
                    If objItem.strItemNum = strNull Then
                        dr(enumDTColumns.inteColItem) = strItem
                    Else
                        dr(enumDTColumns.inteColItem) = objItem.strItemNum
                    End If
                Else
                    ' When the filler is blank, the item is looked up by default warehouse and the
                    ' raw order-line item number, and the row keeps the joined item number.
                    objItem = objSettings.objItems.FindWhseItem(objSettings.strDefaultWarehouse, _
                    pobj.Item(iLoop1).mstrItemNo)
                End If
                ' Lines with no catalogue match still get a row, marked with a placeholder
                ' description.
                If objItem.strItemDesc = strNull Then
                    dr(enumDTColumns.inteColItemDesc) = "New Item Not In File"
                Else
                    dr(enumDTColumns.inteColItemDesc) = objItem.strItemDesc
                End If
                mdtItems.Rows.Add(dr)
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & _
                    ex.Message
            InternalLoadItemLines = False
            Exit Function
        End Try
        Try 'set key for datatable
            Dim column(3) As DataColumn

            column(0) = mdtItems.Columns(1)
            column(1) = mdtItems.Columns(2)
            column(2) = mdtItems.Columns(3)
            mdtItems.PrimaryKey = column
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & _
                    ex.Message
            InternalLoadItemLines = False
            Exit Function
        End Try

        Return True
    End Function
End Class
