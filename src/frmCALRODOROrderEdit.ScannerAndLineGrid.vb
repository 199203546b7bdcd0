' Collects order lines from a handheld scanner or an import file and lets the user edit or delete
' them in the dgLines grid. The dump and clear buttons pick a routine by objSettings.intScanType;
' each receive routine fills mclsBarCodes, turns it into lines with ProcessScanCodes, then calls
' RefreshGrid, which rebinds the grid to mobjSelItems.dtItems, reloads totals and temp-saves. A
' mouse click on the grid stores the chosen item number, unit, row and column in form fields,
' which the Edit and Delete menu handlers then use against mobjSelItems. Helpers report failure by
' setting mstrError, showing it via strMessage with 1 and returning False, and the click handlers
' turn False into an exception carrying that same message.
Imports System.IO

Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every path that changes the line list ends here, so this is the one place where the grid is
    ''' rebound and sorted descending on its first column, the entry fields are reset, the totals
    ''' are reloaded and the temp order is saved.
    ''' </summary>
    Private Sub RefreshGrid()
        Try
            dgLines.DataSource = mobjSelItems.dtItems

            dgLines.Sort(dgLines.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            ' Any failure while setting up columns is swallowed here, so a failed column step
            ' skips only the remaining layout steps, not the field reset, totals or temp save
            ' below.
            Try
                dgLines.Columns("Line").Width = 40

                ' The warehouse column is shown only when multiple warehouses are enabled in the
                ' settings.
                If objSettings.blnMultipleWarehouse Then
                    dgLines.Columns("WhseCd").Width = 50
                    dgLines.Columns("WhseCd").Visible = True
                Else
                    dgLines.Columns("WhseCd").Visible = False
                End If

                dgLines.Columns("ItemNum").Width = 60
                dgLines.Columns("ItemDesc").Width = 250
                dgLines.Columns("Unit").Width = 40
                dgLines.Columns("Qty").Width = 40
                dgLines.Columns("Price").Visible = False
                ' CR is shown only when the settings allow it and the order type is "C"; for other
                ' order types it is hidden and its width is also set to 0.
                If objSettings.blnAllowCR Then
                    If mobjOrder.mstrOrderType = "C" Then
                        dgLines.Columns("CR").Visible = True
                        dgLines.Columns("CR").Width = 40
                    Else
                        dgLines.Columns("CR").Visible = False
                        dgLines.Columns("CR").Width = 0
                    End If
                Else
                    dgLines.Columns("CR").Visible = False
                End If
            Catch objExcept As Exception
                'do nothing
            End Try

            ' Clearing the entry fields and focusing txtItemNo leaves the form ready for the next
            ' typed or scanned item.
            txtItemNo.Text = ""
            txtQty.Text = ""
            lblItemDescription.Text = ""
            txtItemNo.Focus()

            ' Totals are reloaded before the temp save, so both use the line list as it now
            ' stands.
            LoadTotalTab()

            PerformTempSave()
        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Marks the order changed unless the form is still loading, opens the item search dialog with
    ''' the item list, the selected-lines list and the current unit index, then rebuilds the grid
    ''' from mobjSelItems.
    ''' </summary>
    Private Sub btnItemSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemSearch.Click
        Try
            strMessage("", 0)
            If mblnLoading = False Then
                mblnChanged = True
            End If

            btnItemSearch.Cursor = Cursors.WaitCursor

            Dim frmCALRODORItemSearch As New frmCALRODORItemSearch
            frmCALRODORItemSearch.Dialog_Load(mobjItems, mobjSelItems, "", cboUnit.SelectedIndex)

            RefreshGrid()

            btnItemSearch.Cursor = Cursors.Arrow
            strMessage("", 0)
        Catch objException As Exception
            btnItemSearch.Cursor = Cursors.Arrow
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Scan type 0 clears the device through modOpticon, 1 and 2 delete the text or CSV import
    ''' file, 6 only shows a message, and 7 clears through modMotorola. Any other value raises an
    ''' error.
    ''' </summary>
    Private Sub btnScannerClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerClear.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Select Case objSettings.intScanType
                Case 0
                    If Clear() = False Then
                        ' Clear has already shown mstrError; rethrowing it routes the same text
                        ' through this handler's catch.
                        Throw New Exception(mstrError)
                    Else
                        ' A cleared device holds no old data, so the next dump is not asked to
                        ' confirm a reload.
                        mblnAlreadyLoaded = False
                    End If
                Case 1
                    If ClearDataViaText() = False Then
                        Throw New Exception(mstrError)
                    End If
                Case 2
                    If ClearDataViaCSV() = False Then
                        Throw New Exception(mstrError)
                    End If
                Case 6
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                Case 7
                    If ClearCS3070() = False Then
                        Throw New Exception(mstrError)
                    Else
                        mblnAlreadyLoaded = False
                    End If

                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = Cursors.Arrow
        Catch objException As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the device returns 0. Any other return code, or an exception,
    ''' is reported as an error and returns False.
    ''' </summary>
    Private Function Clear() As Boolean

        Dim lngComPort As Long

        Dim lngRetCode As Long

        Try
            ' Val reads only the leading number of the port setting, so "3" gives 3, while "COM3"
            ' or an empty setting gives 0.
            lngComPort = Val(objSettings.strColDevPort)
            lngRetCode = -1

            strMessage("", 0)

            lngRetCode = modOpticon.clearDevice(lngComPort)

            ' Code 1 means the device could not be initialized; 2 and every other nonzero code are
            ' reported as a failed clear. Each message includes the port number.
            Select Case lngRetCode
                Case 0
                    strMessage("Data clear successfully!", 0)
                Case 1
                    Throw New Exception("Could not initialize the device at comm port " & lngComPort)
                Case 2
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
                Case Else
                    Throw New Exception("Could not clear the data on the device at comm port " & lngComPort)
            End Select

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Deletes the text import file named in the settings. File.Delete does not fail on a missing
    ''' file, so an already-absent file counts as success. Other failures, such as a locked file or
    ''' a bad path, are replaced by one generic message naming the path.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean

        Try
            Dim lngRetCode As Long
            Dim strPathFileName As String

            lngRetCode = -1
            strPathFileName = objSettings.strPathFileLoadText

            strMessage("", 0)

            Try
                File.Delete(strPathFileName)

            Catch objException As Exception
                Throw New Exception("Could not delete file " & strPathFileName)
            End Try

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same as the text case, but for the CSV import file named in the settings: an absent file
    ''' counts as success, and any delete failure becomes a generic message naming the path.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean

        Try
            Dim lngRetCode As Long
            Dim strPathFileName As String

            lngRetCode = -1
            strPathFileName = objSettings.strPathFileLoadCSV

            strMessage("", 0)

            Try
                File.Delete(strPathFileName)

            Catch objException As Exception
                Throw New Exception("Could not delete file " & strPathFileName)
            End Try

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Loads scanned items into the order. For scan types 0 and 7, mblnAlreadyLoaded guards against
    ''' adding the same device data twice. It stays True after a load unless the device is then
    ''' cleared successfully. The file types (1 and 2) have no such guard.
    ''' </summary>
    Private Sub btnScannerDump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerDump.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            If mblnLoading = False Then
                mblnChanged = True
            End If

            Select Case objSettings.intScanType
                Case 0
                    ' OrElse means the user is asked only when data was already loaded; only Yes
                    ' proceeds, and No or Cancel leaves the order as it is without a message.
                    If mblnAlreadyLoaded = False OrElse MsgBox("Items have already been loaded, would you like to load these items again?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        If ReceiveData() = False Then
                            Throw New Exception(mstrError)
                        Else
                            ' Clearing after a load is optional. If the clear fails, the flag
                            ' stays True so the next dump asks before loading the same data again.
                            If objSettings.blnClearScanner Then
                                If Clear() = False Then
                                    strMessage("Items loaded and scanner could not be cleared.", 1)
                                    mblnAlreadyLoaded = True
                                Else
                                    strMessage("Items loaded and scanner cleared.", 0)
                                    mblnAlreadyLoaded = False
                                End If
                            Else
                                mblnAlreadyLoaded = True
                            End If
                        End If
                    End If
                Case 1
                    If ReceiveDataViaText() = False Then
                        Throw New Exception(mstrError)
                    End If
                Case 2
                    If ReceiveDataViaCSV() = False Then
                        Throw New Exception(mstrError)
                    End If
                Case 6
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                Case 7
                    ' Same reload guard and optional clear as scan type 0, using the modMotorola
                    ' routines.
                    If mblnAlreadyLoaded = False OrElse MsgBox("Items have already been loaded, would you like to load these items again?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        If ReceiveDataViaCS3070() = False Then
                            Throw New Exception(mstrError)
                        Else
                            If objSettings.blnClearScanner Then
                                If ClearCS3070() = False Then
                                    strMessage("Items loaded and scanner could not be cleared.", 1)
                                    mblnAlreadyLoaded = True
                                Else
                                    strMessage("Items loaded and scanner cleared.", 0)
                                    mblnAlreadyLoaded = False
                                End If
                            Else
                                mblnAlreadyLoaded = True
                            End If
                        End If
                    End If

                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = Cursors.Arrow
        Catch objException As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Reads barcodes from the serial device on the configured port into mclsBarCodes, then builds
    ''' order lines from them.
    ''' </summary>
    Private Function ReceiveData() As Boolean

        Dim lngComPort As Long

        Dim lngRetCode As Long

        Try
            ' Starting at -1 means that if the call leaves the code unchanged, the Case Else
            ' branch reports a lost connection.
            lngRetCode = -1
            lngComPort = Val(objSettings.strColDevPort)

            strMessage("", 0)

            mclsBarCodes = modOpticon.getBarcodes(lngComPort, lngRetCode)

            Select Case lngRetCode
                Case 0
                    ' A processing failure is shown both in a message box and, through the catch,
                    ' in the status line, and the grid is not refreshed.
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")

                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)

                Case 1
                    ' Code 1 is reported as no scanner at the port, and code 2 as a scanner with
                    ' no data. Each shows a message box before raising the exception.
                    MsgBox("The scanner could not be found at port " & lngComPort & ".  Please verify that the scanner is connected correctly. ", MsgBoxStyle.Exclamation, "Scanner NOT Connected")
                    Throw New Exception("The scanner cannot be found at port " & lngComPort & ".")
                Case 2
                    MsgBox("There is no data on the scanner. ", MsgBoxStyle.Exclamation, "No Data on Scanner")
                    Throw New Exception("There is no data on the scanner. ")
                Case Else
                    MsgBox("Problem with scanner, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with scanner, restart " & gstrAppName & " and try again. (" & lngComPort & ")")
            End Select

            'if successful upload
            RefreshGrid()

            ' Reached only for return code 0 with successful processing, after RefreshGrid has
            ' already temp-saved the new lines.
            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads barcodes from the fixed file DEItems.txt in gstrCALRODORPath. It uses the same
    ''' return-code scheme as the serial device: 0 ok, 1 not found, 2 empty, anything else a general
    ''' failure.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean

        Dim lngRetCode As Long
        Dim strFileName As String
        Dim strPathName As String

        Try
            lngRetCode = -1
            strPathName = gstrCALRODORPath
            strFileName = "DEItems.txt"

            strMessage("", 0)

            ' The path and file name are passed separately; the messages below join them with a
            ' backslash, so gstrCALRODORPath is expected without a trailing one.
            mclsBarCodes = getBarcodesViaText(strPathName, strFileName, lngRetCode)

            Select Case lngRetCode
                Case 0
                    'no error
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")

                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)

                Case 1
                    MsgBox("The text file could not be found at " & strPathName & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPathName & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPathName & "\" & strFileName & ")")
            End Select

            'if successful upload
            RefreshGrid()

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads barcodes from the fixed file DEItems.csv in gstrCALRODORPath, with the same return
    ''' codes and flow as the text import.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean

        Dim lngRetCode As Long
        Dim strFileName As String
        Dim strPathName As String

        Try
            lngRetCode = -1
            strPathName = gstrCALRODORPath
            strFileName = "DEItems.csv"

            strMessage("", 0)

            mclsBarCodes = getBarcodesViaCSV(strPathName, strFileName, lngRetCode)

            Select Case lngRetCode
                Case 0
                    'no error
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")

                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)

                Case 1
                    MsgBox("The CSV file could not be found at " & strPathName & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The CSV file could not be found at " & strPathName & "\" & strFileName & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPathName & "\" & strFileName & ")")
            End Select

            'if successful upload
            RefreshGrid()

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' The modMotorola call returns no status code, so an empty barcode collection is the only sign
    ''' of a missing or empty scanner. It is treated as an error before ProcessScanCodes runs.
    ''' </summary>
    Private Function ReceiveDataViaCS3070() As Boolean

        Try

            strMessage("", 0)

            mclsBarCodes = modMotorola.getBarcodes()

            If mclsBarCodes.barCodes.Count = 0 Then
                MsgBox("The scanner is empty. ", MsgBoxStyle.Exclamation, "No Data")
                Throw New Exception("The scanner is not connected or empty. " & mstrError)
            End If

            If ProcessScanCodes() = False Then
                MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")

                Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
            End If

            'if successful upload
            strMessage("Receive complete.", 0)
            RefreshGrid()

            Return True

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Clears the scanner through modMotorola, which returns a Boolean. False shows a message box
    ''' and also returns False, so btnScannerDump_Click keeps mblnAlreadyLoaded True.
    ''' </summary>
    Private Function ClearCS3070() As Boolean

        Try
            strMessage("", 0)

            If modMotorola.clearScanner() Then
                strMessage("Scanner cleared.", 0)
            Else
                MsgBox("Could not clear scanner. ", MsgBoxStyle.Exclamation, "Scanner Error")
                Throw New Exception("Could not clear scanner. " & mstrError)
            End If

            Return True
        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Sub dgLines_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgLines.MouseHover
        strMessage("Click on item line in grid to Change or Delete.", 0)
    End Sub

    ''' <summary>
    ''' Left and right clicks both record the clicked line, so the Edit and Delete menu handlers
    ''' know which entry of mobjSelItems to act on.
    ''' </summary>
    Private Sub dgLines_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLines.MouseUp
        Dim objClickInfo As System.Windows.Forms.DataGridView.HitTestInfo


        Try
            If e.Button = Windows.Forms.MouseButtons.Right Or e.Button = Windows.Forms.MouseButtons.Left Then
                objClickInfo = dgLines.HitTest(e.X, e.Y)

                ' A click on a header or on empty space below the rows resets the selection: the
                ' item becomes strNull, the unit "0" and row and column -1.
                If objClickInfo.RowIndex < 0 Then
                    mstrSelItemNo = strNull
                    mstrSelUnit = "0"
                    mintSelItemRow = -1
                    mintSelItemCol = -1

                    Exit Sub
                End If

                ' Item number and unit are read from cells 2 and 3 by position, so they rely on
                ' the column order of dtItems and not on the column names.
                mstrSelItemNo = dgLines.Rows(objClickInfo.RowIndex).Cells(2).Value
                mstrSelUnit = dgLines.Rows(objClickInfo.RowIndex).Cells(3).Value

                mintSelItemRow = objClickInfo.RowIndex
                mintSelItemCol = objClickInfo.ColumnIndex

                ' The selection is stored for any cell, but the context menu opens only for cell
                ' hits in column 2 or later.
                If objClickInfo.Type = DataGridViewHitTestType.Cell And objClickInfo.ColumnIndex >= 2 Then

                    mnuLineGrid.Show(dgLines, New Point(e.X, e.Y))

                End If
            End If
        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the selected line in frmCALRODOROrderLine, then writes changes back to mobjSelItems,
    ''' with the line looked up by its starting unit.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        Try
            strMessage("", 0)

            If mblnLoading = False Then
                mblnChanged = True
            End If

            ' The order type passed to the dialog is the first character of the combo text; an
            ' empty combo makes Substring throw, which ends up in the status line.
            Dim ordType As String = cboOrderType.Text.Substring(0, 1)

            Dim objItem As clsDESelItem = mobjSelItems.FindItemUnit(mstrSelItemNo, mstrSelUnit)

            Dim newFrmSelItem As New frmCALRODOROrderLine

            ' These values are captured before the dialog, so that afterwards any difference in
            ' objItem's unit, quantity, price or CR can be detected.
            Dim strStartUnit As String = objItem.strUnit
            Dim strQty As String = objItem.strQty
            Dim strPrice As String = objItem.strPrice
            Dim strCR As String = objItem.strCR
            newFrmSelItem.Dialog_Load(ordType, objItem)

            ' When the quantity is strNull no replacement is made. Otherwise ReplaceQtyPriceCR
            ' runs once if any of the four fields differs. For example, with the unit unchanged
            ' and the quantity going from "2" to "5", the second branch calls it with the old and
            ' new unit both equal and the quantity "5".
            If objItem.strQty <> strNull Then
                If objItem.strUnit <> strStartUnit Then
                    mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strStartUnit, objItem.strUnit, objItem.strQty, objItem.strPrice, objItem.strCR)
                Else
                    If objItem.strQty <> strQty Then
                        mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strStartUnit, objItem.strUnit, objItem.strQty, objItem.strPrice, objItem.strCR)
                    Else
                        If objItem.strPrice <> strPrice Then
                            mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strStartUnit, objItem.strUnit, objItem.strQty, objItem.strPrice, objItem.strCR)
                        Else
                            If objItem.strCR <> strCR Then
                                mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strStartUnit, objItem.strUnit, objItem.strQty, objItem.strPrice, objItem.strCR)
                            End If
                        End If
                    End If
                End If
            End If

            'Update Temp Order
            RefreshGrid()

            strMessage("Edited item " & mstrSelItemNo, 0)

        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the line matching the selected item number and unit from mobjSelItems. On failure,
    ''' the collection's own strError text is shown, and the grid and totals are left as they were.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            strMessage("", 0)

            If mblnLoading = False Then
                mblnChanged = True
            End If

            Dim blnRet As Boolean

            blnRet = mobjSelItems.RemoveItemUnit(mstrSelItemNo, mstrSelUnit)
            If blnRet = False Then
                Throw New Exception(mobjSelItems.strError)
            End If

            'Update Temp Order
            RefreshGrid()

            strMessage("Deleted item " & mstrSelItemNo, 0)

            LoadTotalTab()
        Catch objException As Exception
            mstrError = objException.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
End Class
