Imports VelveRo.modDACglobals

Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

    'Declarations

#Region "Support Procedures"
    ''' <summary>
    ''' Walks the scanned barcodes in order, turning each item barcode plus the U and Q codes after
    ''' it into a line in mobjSelItems. On any exception it returns False with mstrError set. Lines
    ''' added before the failure stay in mobjSelItems.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean

        Dim intIndex As Integer
        Dim blnIsAnItem As Boolean
        Dim objScannedItem As New clsDEItem
        Dim objSelItem As New clsDESelItem
        Dim intQty As Integer
        Dim intUnit As Integer
        Dim strSymbology As String
        Dim strItemNum As String
        Dim strItem As String
        ' Inside this function the local strMessage hides the form's strMessage routine, so these
        ' lines build a string rather than calling the message routine.
        Dim strMessage As String

        Try

            'initialize ----------------
            strMessage = ""

            If mobjSelItems Is Nothing Then
                mobjSelItems = New clsDESelItems
            End If

            strItem = ""
            strSymbology = ""
            strItemNum = ""
            blnIsAnItem = False
            objScannedItem = New clsDEItem
            objSelItem = New clsDESelItem

            'get quantity for item
            intUnit = 0
            intQty = 0

            'have the barcodes from the picklist
            'update the report daord file for each item on this WO

            strMessage = strMessage & "Barcodes to Process: " & mclsBarCodes.barCodes.Count & ControlChars.NewLine

            For intIndex = 1 To mclsBarCodes.barCodes.Count

                'populate the item from the barcode
                strItem = mclsBarCodes.barCodes.Item(intIndex).barcode
                strSymbology = mclsBarCodes.barCodes.Item(intIndex).readableSymbology
                strMessage = strMessage & "***Barcode: " & strItem & "::" & strSymbology & ControlChars.NewLine
                blnIsAnItem = DetermineScannedItem(intIndex)

                If blnIsAnItem Then
                    strItemNum = strItem
                    ' DetermineScannedUnit and DetermineScannedQty take intIndex ByRef and move it
                    ' onto the last U or Q barcode they use. The For loop then resumes after those
                    ' codes, so they are never processed again as items. The unit must be read
                    ' first, because the quantity search starts from wherever the unit step left
                    ' the index.
                    intUnit = DetermineScannedUnit(intIndex)
                    intQty = DetermineScannedQty(intIndex)

                    'lets find the item in the items master file
                    objScannedItem = New clsDEItem
                    objScannedItem = mobjItems.FindViaCALRODORLogic(strItemNum, strSymbology)

                    'is this a new item not found ? no manufacturer cross reference
                    If objScannedItem.strItemNum = strNull Then
                        objScannedItem.FillNew(strItemNum)
                    End If

                    ' Items not found in the master skip the status and unit checks. The scanned
                    ' unit, even 0, is stored as is, and price and CR are not reset.
                    If objScannedItem.blnNewItem Then
                        'not on existing order, and not in master
                        'add it to the new order
                        blnIsAnItem = True

                        'try to get the existing item for that unit
                        strItemNum = objScannedItem.strItemNum
                        ' Lines are keyed by item and unit, so one item scanned at two units gives
                        ' two lines. A repeat scan at the same unit goes to UpdateQty instead of
                        ' adding a duplicate line.
                        objSelItem = mobjSelItems.FindItemUnit(strItemNum, intUnit)

                        If objSelItem.blnNewItem Then
                            'not on order, add it
                            strMessage = strMessage & "******Item not found in ITEMS.DAT and not on order: " & strItemNum & ControlChars.NewLine
                            'add item to selected items for ord file processing
                            objSelItem.Copy(objScannedItem)    'this copies all the fields from the itemfile
                            objSelItem.strUnit = intUnit
                            objSelItem.strQty = intQty
                            mobjSelItems.Add(objSelItem)
                        Else
                            'already on order with matching unit
                            'update qty
                            strMessage = strMessage & "******Item already on order " & strItemNum & ControlChars.NewLine
                            mobjSelItems.UpdateQty(strItemNum, intUnit, intQty)
                        End If

                    Else
                        'this is not a new item it was found in file

                        'check for editing inactive  items
                        If mobjOrder.mstrOrderType = "O" And (objScannedItem.strItemStatus = "D" Or objScannedItem.strItemStatus = "I") Then
                            'cannot add a discontinued item or an inactive item to the order
                            MsgBox("This item is inactive and cannot added: " & objScannedItem.strItemNum & " " & objScannedItem.strItemDesc.Trim)
                        Else

                            'lets make sure we are ordering at the std selling unit
                            If intUnit = 0 Then
                                intUnit = Val(objScannedItem.strStdSell)
                            End If

                            'this is not sold at unit 1
                            Select Case intUnit
                                ' For order type O, a unit whose matching U1ss to U4ss flag is "N"
                                ' falls back to 0, the standard selling unit. Other order types
                                ' keep any unit. Units outside 1 to 4 pass unchecked.
                                Case 1
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU1ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 1, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 2
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU2ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 2, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 3
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU3ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 3, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 4
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU4ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 4, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                            End Select

                            'if they are selling at his standard seling unit set unit to zero
                            If intUnit = Val(objScannedItem.strStdSell) Then
                                ' Unit 0 always stands for the standard selling unit on the line.
                                ' For example, strStdSell "2" with a U2 scan stores 0, the same
                                ' line as a scan at unit 0.
                                intUnit = 0
                            End If

                            blnIsAnItem = True
                            strItemNum = objScannedItem.strItemNum
                            objSelItem = mobjSelItems.FindItemUnit(strItemNum, intUnit)

                            If objSelItem.blnNewItem Then
                                ' wasn't already on order
                                strMessage = strMessage & "******Item in ITEMS.DAT file but not already on order " & strItemNum & ControlChars.NewLine
                                'add selected item to order     this copies all the fields from the itemfile
                                'put the unit number in the order if it is NOT the standard selling unit
                                objSelItem.Copy(objScannedItem)
                                objSelItem.strUnit = intUnit
                                objSelItem.strQty = intQty
                                ' Lines for master items start at price 0 with CR cleared,
                                ' replacing those two values copied from the item file.
                                objSelItem.strPrice = 0
                                objSelItem.strCR = ""
                                mobjSelItems.Add(objSelItem)
                            Else
                                'already on order with matching unit
                                'update qty
                                strMessage = strMessage & "******Item already on order " & strItemNum & ControlChars.NewLine
                                mobjSelItems.UpdateQty(strItemNum, intUnit, intQty)
                            End If  'if item has already been ordered

                        End If

                    End If
                End If
                '==================can do other barcode decodes here==================================
            Next

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same flow as ProcessScanCodes, with two differences. The lookup always gets the symbology
    ''' "None" rather than the barcode's own. A lookup with no item number is not filled from the
    ''' scan; only blnNewItem decides whether the item is treated as new.
    ''' </summary>
    Private Function ProcessScanCodesOPL9728() As Boolean

        Dim intIndex As Integer
        Dim blnIsAnItem As Boolean
        Dim objScannedItem As New clsDEItem    'these are not saved on the order
        Dim objSelItem As New clsDESelItem     'these are to be added to the order
        Dim intQty As Integer
        Dim intUnit As Integer
        Dim strSymbology As String
        Dim strItemNum As String
        Dim strItem As String
        Dim strMessage As String

        Try

            'initialize ----------------
            strMessage = ""

            If mobjSelItems Is Nothing Then
                mobjSelItems = New clsDESelItems
            End If

            strItem = ""
            strSymbology = "None"
            strItemNum = ""
            blnIsAnItem = False
            objScannedItem = New clsDEItem
            objSelItem = New clsDESelItem

            'do not know the unit or the qty
            intUnit = 0
            intQty = 0  'this will bet a counter if multiple scans of same item

            'have the barcodes from the picklist
            'update the report daord file for each item on this WO

            strMessage = strMessage & "Barcodes to Process: " & mclsBarCodes.barCodes.Count & ControlChars.NewLine

            For intIndex = 1 To mclsBarCodes.barCodes.Count

                'populate the item from the barcode
                strItem = mclsBarCodes.barCodes.Item(intIndex).barcode
                strMessage = strMessage & "***Barcode: " & strItem & "::" & strSymbology & ControlChars.NewLine
                blnIsAnItem = DetermineScannedItem(intIndex)

                If blnIsAnItem Then
                    strItemNum = strItem
                    ' Same ByRef index advance as in ProcessScanCodes: unit first, then quantity,
                    ' so consumed U and Q codes are skipped by the loop.
                    intUnit = DetermineScannedUnit(intIndex)
                    intQty = DetermineScannedQty(intIndex)

                    'lets find the item in the items master file
                    objScannedItem = New clsDEItem
                    objScannedItem = mobjItems.FindViaCALRODORLogic(strItemNum, strSymbology)

                    If objScannedItem.blnNewItem Then
                        'not on existing order, and not in master
                        'add it to the new order
                        blnIsAnItem = True

                        'this unit 0 means that the item was not found in the items master file
                        'try to get the existing item for that unit
                        strItemNum = objScannedItem.strItemNum
                        objSelItem = mobjSelItems.FindItemUnit(strItemNum, intUnit)

                        If objSelItem.blnNewItem Then
                            'not on order, add it
                            strMessage = strMessage & "******Item not found in ITEMS.DAT and not on order: " & strItemNum & ControlChars.NewLine
                            'add item to selected items for ord file processing
                            objSelItem.Copy(objScannedItem)    'this copies all the fields from the itemfile
                            objSelItem.strUnit = intUnit
                            objSelItem.strQty = intQty
                            mobjSelItems.Add(objSelItem)
                        Else
                            'already on order with matching unit
                            'update qty
                            strMessage = strMessage & "******Item already on order " & strItemNum & ControlChars.NewLine
                            mobjSelItems.UpdateQty(strItemNum, intUnit, intQty)
                        End If

                    Else
                        'this is not a new item it was found in file

                        'check for editing inactive reserved items
                        If mobjOrder.mstrOrderType = "O" And (objScannedItem.strItemStatus = "D" Or objScannedItem.strItemStatus = "I") Then
                            'cannot add a discontinued item or an inactive item to the order
                            MsgBox("This item is inactive and cannot added: " & objScannedItem.strItemNum & " " & objScannedItem.strItemDesc.Trim)
                        Else

                            'lets make sure we are ordering at the std selling unit
                            If intUnit = 0 Then
                                intUnit = Val(objScannedItem.strStdSell)
                            End If

                            'this is not sold at unit 1
                            Select Case intUnit
                                Case 1
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU1ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 1, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 2
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU2ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 2, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 3
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU3ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 3, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                                Case 4
                                    If mobjOrder.mstrOrderType = "O" And objScannedItem.strU4ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 4, unit changed to standard selling unit." & ControlChars.NewLine & _
                                               objScannedItem.strItemNum & " " & _
                                               objScannedItem.strItemDesc.Trim)
                                        intUnit = 0
                                    End If
                            End Select

                            'if they are selling at his standard seling unit set unit to zero
                            If intUnit = Val(objScannedItem.strStdSell) Then
                                intUnit = 0
                            End If

                            blnIsAnItem = True
                            strItemNum = objScannedItem.strItemNum
                            objSelItem = mobjSelItems.FindItemUnit(strItemNum, intUnit)

                            If objSelItem.blnNewItem Then
                                ' wasn't already on order
                                strMessage = strMessage & "******Item in ITEMS.DAT file but not already on order " & strItemNum & ControlChars.NewLine
                                'add selected item to order     this copies all the fields from the itemfile
                                'put the unit number in the order if it is NOT the standard selling unit
                                objSelItem.Copy(objScannedItem)
                                objSelItem.strUnit = intUnit
                                objSelItem.strQty = intQty
                                objSelItem.strPrice = 0
                                objSelItem.strCR = ""
                                mobjSelItems.Add(objSelItem)
                            Else
                                'already on order with matching unit
                                'update qty
                                strMessage = strMessage & "******Item already on order " & strItemNum & ControlChars.NewLine
                                mobjSelItems.UpdateQty(strItemNum, intUnit, intQty)
                            End If  'if item has already been ordered

                        End If

                    End If
                End If
                '==================can do other barcode decodes here==================================
            Next

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A Code 39 barcode starting with Q or U is a quantity or unit qualifier, not an item. Every
    ''' other barcode, of any symbology, counts as an item. An empty barcode makes Substring fail,
    ''' and the catch returns False, so that barcode is skipped.
    ''' </summary>
    Private Function DetermineScannedItem(ByRef pintIndex As Integer) As Boolean

        Dim strBarcode As String
        Dim strSymbology As String
        Dim strPrefix As String

        Try

            'initialize
            strBarcode = ""
            strSymbology = ""
            strPrefix = ""

            DetermineScannedItem = False

            strBarcode = mclsBarCodes.barCodes.Item(pintIndex).barcode
            strSymbology = mclsBarCodes.barCodes.Item(pintIndex).readableSymbology

            Select Case strSymbology.ToUpper
                Case "CODE 39", "3OF9"  'should start with a Q,U  or * or end with *

                    strPrefix = strBarcode.Substring(0, 1)

                    Select Case strPrefix
                        Case "Q"    'quantity qualifier

                            DetermineScannedItem = False

                        Case "U"    'unit qualifier

                            DetermineScannedItem = False

                        Case Else

                            DetermineScannedItem = True

                    End Select


                Case Else

                    'determine the symbology type - code39,etc
                    DetermineScannedItem = True

            End Select

            Exit Function

        Catch ex As Exception
            mstrError = ex.Message
            DetermineScannedItem = False
        End Try


    End Function

    ''' <summary>
    ''' Reads only the barcode directly after the item. A Code 39 barcode starting with U sets the
    ''' unit from the rest of its text, e.g. "U3" gives 3. Anything else leaves the unit selected in
    ''' cboUnit. If the next barcode cannot be read, the exception path also returns the cboUnit
    ''' value.
    ''' </summary>
    Private Function DetermineScannedUnit(ByRef pintIndex As Integer) As Integer

        Dim intUnit As Integer

        Dim intNewIndex As Integer
        Dim strPrefix As String
        Dim strBarcode As String
        Dim strSymbology As String

        ' Taken before the Try so the exception path can still return this default.
        intUnit = cboUnit.SelectedIndex

        Try

            'initialize
            intNewIndex = pintIndex + 1
            strBarcode = ""
            strSymbology = ""
            strPrefix = ""

            strBarcode = mclsBarCodes.barCodes.Item(intNewIndex).barcode
            strSymbology = mclsBarCodes.barCodes.Item(intNewIndex).readableSymbology

            Select Case strSymbology.ToUpper

                Case "CODE 39", "3OF9"

                    strPrefix = strBarcode.Substring(0, 1)

                    If strPrefix = "U" Then
                        'this is check code   - could be used for anything,
                        intUnit = Val(strBarcode.Substring(1, strBarcode.Length - 1))
                        ' Consuming the unit code makes the quantity search in DetermineScannedQty
                        ' begin after it.
                        pintIndex = intNewIndex
                    End If

            End Select

            Return intUnit

        Catch ex As Exception
            mstrError = ex.Message
            Return intUnit
        End Try


    End Function

    ''' <summary>
    ''' Sums every consecutive Q barcode after the item, or after its unit code, e.g. item, "Q5",
    ''' "Q10" gives 15. It stops at the first barcode that is not a Q code, or at the end of the
    ''' list. It returns 1 when no quantity was found, and any exception also gives 1.
    ''' </summary>
    Private Function DetermineScannedQty(ByRef pintIndex As Integer) As Integer

        'this function looks for Q's in the code39 symbology and sums them up
        'until it can find some othere item
        Dim intNewIndex As Integer
        Dim strPrefix As String
        Dim strBarcode As String
        Dim strSymbology As String
        Dim intQty As Integer


        Try

            'initialize
            intNewIndex = pintIndex
            strBarcode = ""
            strSymbology = ""
            strPrefix = ""
            intQty = 0

            Do
                'increment the index and
                'read the next barcode
                intNewIndex = intNewIndex + 1

                If intNewIndex > mclsBarCodes.barCodes.Count Then
                    'if there is no next barcode
                    'and we did not set the qty to something
                    If intQty = 0 Then  'we didn't move from zero
                        'if there is a name but no qty
                        intQty = 1
                    End If
                    Exit Do  'exit loop and return
                End If

                strBarcode = mclsBarCodes.barCodes.Item(intNewIndex).barcode
                strSymbology = mclsBarCodes.barCodes.Item(intNewIndex).readableSymbology

                'see if this next barcode is code 39
                'if it is, check for qty value.  Sum of more than one
                'can occur and we have to put this one last

                Select Case strSymbology.ToUpper

                    ' Both symbology names are accepted, as in the item and unit checks.
                    Case "CODE 39", "3OF9"

                        strPrefix = strBarcode.Substring(0, 1)

                        If strPrefix = "Q" Then
                            ' Val of the text after Q, so "Q" alone adds 0. When every Q adds up
                            ' to zero, the quantity falls back to 1.
                            intQty = intQty + Val(strBarcode.Substring(1, strBarcode.Length - 1))
                            'value of last scanned barcode (the last Q)
                            pintIndex = intNewIndex
                        Else

                            If intQty = 0 Then  'we didn't move from zero
                                'if there is a name but no qty
                                intQty = 1
                            End If
                            Exit Do  'exit the loop and return

                        End If


                    Case Else

                        If intQty = 0 Then  'we didn't move from zero
                            'if there is a name but no qty
                            intQty = 1
                        End If
                        Exit Do  'exit the loop and return

                End Select

            Loop

            Return intQty

        Catch ex As Exception
            mstrError = ex.Message
            Return 1
        End Try



    End Function

    ''' <summary>
    ''' Item count is the grid row count, and piece count is the sum of Qty, skipping DBNull cells.
    ''' For example, rows with Qty 2, DBNull and 5 give 3 items and 7 pieces.
    ''' </summary>
    Private Function LoadTotalTab() As Boolean

        Dim intPieceCnt As Integer
        Dim intLine As Integer

        Try

            strMessage("")
            lblItemCnt.Text = dgLines.RowCount
            lblPieceCnt.Text = "0"


            intPieceCnt = 0
            For intLine = 0 To dgLines.RowCount - 1
                If dgLines.Rows(intLine).Cells("Qty").Value Is System.DBNull.Value Then
                    'nop
                Else
                    intPieceCnt = intPieceCnt + dgLines.Rows(intLine).Cells("Qty").Value
                End If
            Next
            lblPieceCnt.Text = intPieceCnt.ToString

            'set the exported flag
            If Val(lblItemCnt.Text) = 0 Then
                ' Export is allowed only when both counts are above zero; otherwise it is
                ' unchecked and locked. When both are above zero it is checked again on every
                ' call, replacing an earlier uncheck.
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            ElseIf Val(lblPieceCnt.Text) = 0 Then
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            Else
                chkExportOrder.Checked = True
                chkExportOrder.Enabled = True
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
#End Region


#Region "Form Control Procedures"
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            ' When the button reads "&Next" it only moves to the second tab. Otherwise the form
            ' closes only when PerformSave succeeds.
            If btnSave.Text = "&Next" Then
                ssTabs.SelectedIndex = 1
            Else
                If PerformSave() Then
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the screen fields into mobjOrder and writes it through SaveOrder. Item and piece
    ''' counts come from the labels, so they hold whatever LoadTotalTab last computed. mstrFilename
    ''' then follows the new file name, so Delete removes the file just written. On failure it shows
    ''' the error in red and returns False, leaving the form open.
    ''' </summary>
    Private Function PerformSave() As Boolean

        Try

            strMessage("")
            'set wait indicator
            btnSave.Cursor = Cursors.WaitCursor
            mobjOrder.mstrCustNumber = txtCustNo.Text
            mobjOrder.mstrOrderNumber = txtRemoteOrderNo.Text
            mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            mobjOrder.mstrRoute = txtRoute.Text
            mobjOrder.mstrPONumber = txtPO.Text
            mobjOrder.mstrMessage = txtMessage.Text

            ' Checked saves the order with export status X, unchecked with H.
            If chkExportOrder.Checked Then
                mobjOrder.mstrExportStatus = "X"
            Else
                mobjOrder.mstrExportStatus = "H"
            End If

            mobjOrder.mstrOrderItemCnt = lblItemCnt.Text
            mobjOrder.mstrOrderPieceCnt = lblPieceCnt.Text

            ' SaveOrder reports failure by returning False, with the text in the order's mstrError;
            ' this turns it into an exception for the catch.
            If mobjOrder.SaveOrder(mobjSelItems) = False Then
                Throw New Exception(mobjOrder.mstrError)
            End If

            'save message goes on screen
            strMessage("Saved order number " & txtRemoteOrderNo.Text & ". ")

            'reset to order.dat file
            mstrFilename = mobjOrder.mstrNewFileName

            'save the last order number
            objSettings.intLastOrderNumber = Math.Max(objSettings.intLastOrderNumber, CInt(txtRemoteOrderNo.Text))

            objSettings.SaveSettings()

            'reset wait indicator
            btnSave.Cursor = Cursors.Arrow

            Return True

        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves without the export checks: status is always X and both counts are the fixed "99". With
    ''' no customer number it returns True without saving anything. With no changes it saves only
    ''' the settings and returns False.
    ''' </summary>
    Private Function PerformTempSave() As Boolean

        Try

            strMessage("")

            If txtCustNo.Text.Trim = "" Then
                Return True
            End If

            'save screen size
            objSettings.SaveSettings()

            If mblnChanged = False Then
                strMessage("No changes to save for order " & txtRemoteOrderNo.Text & ". ")
                Return False
            End If


            'set wait indicator
            btnSave.Cursor = Cursors.WaitCursor
            mobjOrder.mstrCustNumber = txtCustNo.Text
            mobjOrder.mstrOrderNumber = txtRemoteOrderNo.Text
            mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            mobjOrder.mstrRoute = txtRoute.Text
            mobjOrder.mstrPONumber = txtPO.Text
            mobjOrder.mstrMessage = txtMessage.Text
            mobjOrder.mstrExportStatus = "X"
            mobjOrder.mstrOrderItemCnt = "99"
            mobjOrder.mstrOrderPieceCnt = "99"

            If mobjOrder.SaveOrder(mobjSelItems) = False Then
                Throw New Exception(mobjOrder.mstrError)
            End If

            'save message goes on screen
            strMessage("Saved order number " & txtRemoteOrderNo.Text & ". ")

            'reset to order.dat file
            mobjOrder.mstrOldFileName = mobjOrder.mstrNewFileName
            mstrFilename = mobjOrder.mstrNewFileName

            'save the last order number
            objSettings.intLastOrderNumber = Math.Max(objSettings.intLastOrderNumber, CInt(txtRemoteOrderNo.Text))
            objSettings.SaveSettings()

            'reset wait indicator
            btnSave.Cursor = Cursors.Arrow
            ' Cleared only after a successful save, so a failed save still brings up the discard
            ' prompt on exit.
            mblnChanged = False

            Return True

        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The discard prompt appears only when mblnChanged is set; otherwise the form closes at once.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Try

            strMessage("")

            'see if changes
            If mblnChanged Then

                If MsgBox("Are you sure you want to exit without saving?  Click OK to exit without saving the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Discard Changes?") = MsgBoxResult.Ok Then
                    Me.Close()
                End If

            Else

                Me.Close()

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError)
            Exit Sub
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Try

            If MsgBox("Are you sure you want to delete this order?  Click OK to delete the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") = MsgBoxResult.Ok Then

                'delete order
                Dim strFullPath As String

                ' The file is found under strLocalExportPath by mstrFilename, which PerformSave
                ' and PerformTempSave point at the newly written file. If no file exists, the form
                ' still closes with no message, and unsaved changes are not prompted for.
                strFullPath = objSettings.strLocalExportPath & "\" & mstrFilename

                If IO.File.Exists(strFullPath) Then

                    'delete the file
                    IO.File.Delete(strFullPath)

                End If

                Me.Close()

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Exit Sub
        End Try

    End Sub

#End Region

#Region "Messages"

    ''' <summary>
    ''' Any pintColor above zero shows the text in red and logs it with code 500; otherwise the text
    ''' is black and logged with code 600. Blank text clears the label without logging.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim clrForeColor As Color = Color.Black

        If pintColor > 0 Then
            clrForeColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = clrForeColor
        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = clrForeColor
        End Try


    End Sub

    ''' <summary>
    ''' Blank text is ignored, with no box and no log. Otherwise the same 500 and 600 split applies,
    ''' shown in a message box instead of the label.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim clrForeColor As Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If

        'put a message box up
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub
#End Region

End Class
