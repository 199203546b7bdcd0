Imports System.IO

''' <summary>
''' Start screen. Each .ORD file in the local export folder is one grid row, and renaming its first
''' character to X or H is how an order is marked ready or held.
''' </summary>
Public Class frmCALRODORStart

#Region "Grid Column Layout"

    ''' <summary>
    ''' These indexes must follow the designer's column order: ColSel, CustNo, Order, Ordered, Type,
    ''' Lines, Qty, Filename. inteColCount is the column total, 8.
    ''' </summary>
    Private Enum enumGridColumns
        inteColSelect = 0
        inteColCustNo = 1
        inteColOrderNo = 2
        inteColOrdered = 3
        inteColType = 4
        inteColLines = 5
        inteColQty = 6
        inteColFilename = 7
        inteColCount = 8
    End Enum

#End Region

#Region " Private constants and variables "

    Private mstrError As String = ""
    Private mblnDebug As Boolean = False
    Public mStatusBar As StatusStrip


    '***********
    ' Ticker News
    Private mintTick As Integer = 0
    Private mobjTickerData As clsDACdeals
    Private mstrNews As String = "Information can be displayed across the bottom of this screen, Distributor deals are highlighted here, It's an easy way to push items"
    '***********

    ' Save the settings about what file was last modified.
    Private mblnAutoLoadFiles As Boolean = False
    Private mstrSelOrderFilename As String = ""
    Private mstrSelOrderNo As String = ""
    ''' <summary>
    ''' -1 means no row or column is selected. The order number and file name that go with the
    ''' selection are stored as text.
    ''' </summary>
    Private mintSelOrderRow As Integer = -1
    Private mintSelOrderCol As Integer = -1
    Private mblnProcessingFile As Boolean = False
    Private mobjOrder As clsCALRODOROrder

#End Region


#Region "Form Event"

    Private Sub frmCALRODORStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Call function to display data if the form loads.
            If Not LoadUI() Then
                ' LoadUI reports its own errors, so a failure here shows the same text in a second
                ' box.
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Start Load : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Function LoadUI() As Boolean

        Try

            strMessage("")
            lblInst.Text = ""

            ' Load the settings values from the ini file.
            If Not objSettings.LoadSettings() Then
                ' A settings load failure is only logged, and loading continues with whatever
                ' values objSettings holds.
                objEvents.WriteToLog(400, "Problem Loading Settings before")
            End If


            mblnAutoLoadFiles = objSettings.blnAutoUpdateFiles

            ' Test the connection when the form loads
            If objSettings.blnTestCnnOnStart Then
                Dim blnSuccess As Boolean = RefreshCnn()
                If Not blnSuccess Then
                    objEvents.WriteToLog(400, "Problem when testing connection. ")
                End If
            Else
                DisplayCnnStatus(False)
            End If


            ' Set the timer based on a setting from the ini file
            If objSettings.blnDisplayTicker Then
                tmrTicker.Interval = 50
                tmrTicker.Enabled = True
            Else
                tmrTicker.Enabled = False
            End If
            ' In the Telxon branch, the import timer and the auto-load box keep their designer
            ' defaults (disabled and hidden).
            If objSettings.intScanType = modDACglobals.enumScanType.inteTextFile Then
                tmrTickerLoad.Interval = 10000
                tmrTickerLoad.Enabled = True
                chkAutoLoad.Visible = True
                btnTelxon.Visible = False
            ElseIf objSettings.intScanType = modDACglobals.enumScanType.inteTelxon Then
                btnTelxon.Visible = True
            Else
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
                btnTelxon.Visible = False
            End If


            strMessage("Settings loaded.")

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - LoadUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try

    End Function


    Private Sub frmCALRODORStart_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Try

            strMessage("")
            RefreshUI()
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Start - Enter : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Sub frmCALRODORStart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub

    Private Function RefreshUI() As Boolean

        Try

            ' These values will indicate if the files have been updated today. If not,
            ' the files will automatically be updated.
            Dim dteItemLastUpdate As Date = dteNull
            ' These flags stay True, meaning a refresh is needed, unless the file was last written
            ' today. A missing file or an exception also leaves the flag True, so the label goes
            ' red and, with auto-load on, a download starts.
            Dim blnItemFileUpdateOK As Boolean = True
            Dim dteUpcLastUpdate As Date = dteNull
            Dim blnUpcFileUpdateOK As Boolean = True
            Dim dteCustLastUpdate As Date = dteNull
            Dim blnCustFileUpdateOK As Boolean = True


            strMessage("")
            LoadGrid()

            ' Check date to make sure upgrade is current. 
            Try
                ' This runs on every RefreshUI, which includes each form Enter and each automatic
                ' text import. The upgrade message box can therefore appear repeatedly. Past 60
                ' days, sending is disabled here too.
                If System.DateTime.Compare(DateAdd(DateInterval.Day, 60, dateToExpire), Today) < 0 Then
                    MsgBox("Upgrade required. Please contact your host for details on updating. " & vbNewLine & "www.WelvoVik.com", MsgBoxStyle.OkOnly, "" & gstrAppName & " - Update Required")
                    btnExport.Enabled = False
                Else
                    If System.DateTime.Compare(dateToExpire, Today) < 0 Then
                        MsgBox("It's recommended that you update your version. Please contact your host for details on updating. " & vbNewLine & "www.WelvoVik.com", MsgBoxStyle.OkOnly, "" & gstrAppName & " - Update Recommended")
                        btnExport.Enabled = True
                    Else
                        btnExport.Enabled = True
                    End If
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Check the Itm file for expiration
            ' The file is reloaded if it's not been updated today.
            Try
                Dim objFile As New FileInfo(objSettings.strItemPathFile)
                If objFile.Exists Then
                    lblItemDate.Text = objFile.LastWriteTime.ToString
                    dteItemLastUpdate = objFile.LastWriteTime.Date
                    If System.DateTime.Compare(dteItemLastUpdate, Today.Date) = 0 Then
                        blnItemFileUpdateOK = False
                    End If

                Else
                    lblItemDate.Text = "Never"
                End If

                ' If the in-memory list is Nothing, the exception lands in the catch, which
                ' replaces the date just shown with "Never".
                lblItemCnt.Text = objSettings.objItems.intCount
            Catch ex As Exception
                lblItemDate.Text = "Never"
                lblItemCnt.Text = ""
            End Try

            ' Check the Cus file for expiration
            ' The file is reloaded if it's not been updated today.
            Try
                Dim objFile As New FileInfo(objSettings.strCustomerPathFile)
                If objFile.Exists Then
                    lblCustDate.Text = objFile.LastWriteTime.ToString
                    dteCustLastUpdate = objFile.LastWriteTime.Date
                    If System.DateTime.Compare(dteCustLastUpdate, Today.Date) = 0 Then
                        blnCustFileUpdateOK = False
                    End If
                Else
                    lblCustDate.Text = "Never"
                End If
                lblCustCnt.Text = objSettings.objCusts.Count()
            Catch ex As Exception
                lblCustDate.Text = "Never"
                lblCustCnt.Text = ""
            End Try

            ' Check the Scn file for expiration
            ' The file is reloaded if it's not been updated today.
            Try
                Dim objFile As New FileInfo(objSettings.strUPCPathFile)
                If objFile.Exists Then
                    lblUpcDate.Text = objFile.LastWriteTime.ToString
                    dteUpcLastUpdate = objFile.LastWriteTime.Date
                    If System.DateTime.Compare(dteUpcLastUpdate, Today.Date) = 0 Then
                        blnUpcFileUpdateOK = False
                    End If

                Else
                    lblUpcDate.Text = "Never"
                End If

                lblScanCnt.Text = objSettings.objScans.Count()
            Catch ex As Exception
                lblUpcDate.Text = "Never"
                lblScanCnt.Text = ""
            End Try

            ' Automatically download files if the setting is turned on and files
            ' are not updated.
            If blnItemFileUpdateOK Then
                ' Item file has not been update today. 
                lblItemDate.ForeColor = Color.Red
                ' LoadItems does not recolour this label, so it stays red after a successful
                ' download until the next RefreshUI.
                If mblnAutoLoadFiles Then
                    LoadItems()
                End If

            Else
                lblItemDate.ForeColor = Color.Green
            End If
            If blnCustFileUpdateOK Then
                ' Customer file hasn't been updated.
                lblCustDate.ForeColor = Color.Red
                If mblnAutoLoadFiles Then
                    LoadCusts()
                End If
            Else
                lblCustDate.ForeColor = Color.Green
            End If
            If blnUpcFileUpdateOK Then
                ' Scan file has not been updated.
                If mblnAutoLoadFiles Then
                    LoadScans()
                End If
                lblUpcDate.ForeColor = Color.Red
            Else
                lblUpcDate.ForeColor = Color.Green
            End If

            txtTicker.Text = ""

            ' Set the timer based on a setting from the ini file
            If objSettings.blnDisplayTicker Then
                ' LoadUI starts the ticker at 50 ms, but from the first refresh on it advances
                ' every 6 seconds. Re-enabling here also restarts a ticker that TickerV3 stopped.
                tmrTicker.Interval = 6000
                tmrTicker.Enabled = True
            Else
                tmrTicker.Enabled = False
            End If
            If objSettings.intScanType = modDACglobals.enumScanType.inteTextFile Then
                tmrTickerLoad.Interval = 10000
                ' The timer runs for the Text scan type while chkAutoLoad is checked, so an
                ' unchecked box stays in force across refreshes.
                tmrTickerLoad.Enabled = chkAutoLoad.Checked
                chkAutoLoad.Visible = True
                btnTelxon.Visible = False
            ElseIf objSettings.intScanType = modDACglobals.enumScanType.inteTelxon Then
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
                btnTelxon.Visible = True
            Else
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
                btnTelxon.Visible = False
            End If

            strMessage("")
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - RefreshUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try

    End Function

#End Region

#Region "Load Grid"


    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ' Create a new order.
        Try

            strMessage("")

            ' Launch the order edit screen with data
            ' The first time it's loaded, call the dialog for customer selection
            ' before displaying the data.
            Dim frmOrdEdit As New frmCALRODOROrderEdit

            ' Load the dialog with no data.
            mstrSelOrderNo = ""
            mstrSelOrderFilename = ""
            ' Empty order number and file name mean a new order. Clearing the fields first stops
            ' later actions from using the old selection. The grid is reloaded as soon as
            ' Dialog_Load returns.
            frmOrdEdit.Dialog_Load(mstrSelOrderNo, mstrSelOrderFilename)

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function LoadGrid() As Boolean

        ' This function will get the order files and put them
        ' in the DataGridView with additional details for copy, view, edit and export.

        Try

            Dim di As New IO.DirectoryInfo(objSettings.strLocalExportPath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.ORD")
            Dim fi As IO.FileInfo
            Dim row As Integer = 0
            Dim dgvRow As DataGridViewRow

            dgOrders.Rows.Clear()

            If aryFi.Length > 0 Then


                ' Order list is populated in the files.
                dgOrders.Rows.Add(aryFi.Count)

                Try
                    For Each fi In di.GetFiles("*.ORD")

                        ' Create a row with layout for editing, copy and delete functions.
                        dgvRow = New DataGridViewRow
                        dgvRow = dgOrders.Rows(row)

                        If fi.Name.Substring(0, 1) = "X" Then
                            ' The select cell holds Booleans, which every check box column draws.
                            ' The key, mouse and send handlers compare it with the string "true",
                            ' which Visual Basic turns into the Boolean True for the comparison.
                            dgvRow.Cells(enumGridColumns.inteColSelect).Value = True
                        Else
                            dgvRow.Cells(enumGridColumns.inteColSelect).Value = False
                        End If
                        ' Cust
                        dgvRow.Cells(enumGridColumns.inteColCustNo).Value = fi.Name.Substring(1, 6)
                        ' Seq
                        dgvRow.Cells(enumGridColumns.inteColOrderNo).Value = fi.Name.Substring(7, 6)
                        ' Ordered
                        dgvRow.Cells(enumGridColumns.inteColOrdered).Value = fi.CreationTime
                        ' Type
                        dgvRow.Cells(enumGridColumns.inteColType).Value = fi.Name.Substring(13, 1)
                        ' Lines
                        dgvRow.Cells(enumGridColumns.inteColLines).Value = fi.Name.Substring(14, 3)
                        ' Qty
                        dgvRow.Cells(enumGridColumns.inteColQty).Value = fi.Name.Substring(17, 5)
                        ' Filename
                        dgvRow.Cells(enumGridColumns.inteColFilename).Value = fi.Name


                        row += 1

                    Next
                Catch ex As Exception
                    mstrError = ex.Message
                End Try

                ' Sequence numbers are six zero-padded digits, so sorting them as text matches
                ' numeric order. After the sort, row indexes no longer follow the file listing
                ' order. Every handler reads the row's own cells (column 2 for the number, 7 for
                ' the file name) rather than a position.
                dgOrders.Sort(dgOrders.Columns(2), ComponentModel.ListSortDirection.Descending)
                dgOrders.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                SelectOrder()
            End If

            Return True

        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try

    End Function

    Private Sub dgOrders_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgOrders.Enter

        ' The current cell has changed, make sure it's a row that
        ' has the select value attached so we can edit or copy even
        ' if it's at the end.

        Try

            strMessage("")

            ' Save the last cell.
            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Sub dgOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgOrders.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Space, Keys.Enter
                    Try
                        If Not SelectOrder() Then
                            Throw New Exception(mstrError)
                        End If

                        ' An empty grid leaves mintSelOrderRow at -1, so this lookup throws. The
                        ' outer catch then shows the message as plain information rather than as
                        ' an error.
                        If dgOrders.Rows(mintSelOrderRow).Cells(0).Value = "true" Then
                            ' Set to Hold status if it was ready to go.
                            HoldOrder()
                        Else
                            ' Complete the order if it was on hold.
                            CompleteOrder()
                        End If

                    Catch ex As Exception
                        Throw New Exception(ex.Message)
                    End Try
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub


    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrders.MouseUp

        ' There is a select value for editing, copying and option to check the
        ' cell to HOLD the order transmission.


        Try

            If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left Then
                ' Get the current datagrid mouse cursor location.
                Dim dghti As DataGridView.HitTestInfo = Me.dgOrders.HitTest(e.X, e.Y)

                ' Clicks outside any row, such as on headers or empty space, clear the selection
                ' so later menu actions have no file to act on.
                If dghti.RowIndex < 0 Then
                    mstrSelOrderNo = strNull
                    mstrSelOrderFilename = strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                    Exit Sub
                Else
                    mstrSelOrderNo = dgOrders.Rows(dghti.RowIndex).Cells(2).Value
                    mstrSelOrderFilename = dgOrders.Rows(dghti.RowIndex).Cells(7).Value
                    mintSelOrderRow = dghti.RowIndex
                    mintSelOrderCol = dghti.ColumnIndex
                End If

                ' A click on the select cell, with either button, toggles the order. Checked
                ' ("true") means it goes on hold; otherwise it is marked for sending.
                If dghti.Type = DataGridViewHitTestType.Cell And dghti.ColumnIndex = 0 Then
                    If dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value = "true" Then
                        ' Set to Hold status if it was ready to go.
                        HoldOrder()
                    Else
                        ' Complete the order if it was on hold.
                        CompleteOrder()
                    End If
                End If

                If e.Button = MouseButtons.Right Then

                    dgOrders.Rows(mintSelOrderRow).Selected = True
                    ' The context menu opens only over data cells to the right of the select
                    ' column. A right click on the checkbox only toggles.
                    If dghti.Type = DataGridViewHitTestType.Cell And dghti.ColumnIndex >= 1 Then
                        ' If the mouse was right clicked on a cell other than the checkbox, 
                        ' Select the row and pop up the right click menu to edit, copy or delete
                        ' the file from the New Order screen.
                        mnuOrders.Show(dgOrders, New Point(e.X, e.Y))
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "Order Menu State"

    Private Sub HoldOrder()
        ' Rename the ord file to start with an H so it will not get transmitted.
        Try
            strMessage("")

            ' Change the filename to start with H
            Dim strNewFilename, strOldFilename As String
            strOldFilename = mstrSelOrderFilename
            ' Only the first character is swapped, for example "X000000000046O00000000.ord"
            ' becomes "H000000000046O00000000.ord". File.Move throws if that name already exists
            ' or the file name is empty. The error shows in red and the grid is not reloaded.
            strNewFilename = "H" & strOldFilename.Substring(1, strOldFilename.Length - 1)

            ' File path for the filenames.
            Dim strOldPathFilename As String = objSettings.strLocalExportPath() & "\" & strOldFilename
            Dim strNewPathFilename As String = objSettings.strLocalExportPath() & "\" & strNewFilename

            ' Rename the file.
            IO.File.Move(strOldPathFilename, strNewPathFilename)

            strMessage("Order placed on hold and will not be exported. ")
            LoadGrid()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub


    Private Sub CompleteOrder()
        ' Rename the ord file to start with an X so it will get transmitted.
        Try
            strMessage("")

            ' Change the filename to start with X
            Dim strNewFilename, strOldFilename As String
            strOldFilename = mstrSelOrderFilename
            ' The mirror of HoldOrder: the leading character becomes X, which LoadGrid shows as
            ' checked and the send button treats as ready.
            strNewFilename = "X" & strOldFilename.Substring(1, strOldFilename.Length - 1)

            ' File path for the filenames.
            Dim strOldPathFilename As String = objSettings.strLocalExportPath() & "\" & strOldFilename
            Dim strNewPathFilename As String = objSettings.strLocalExportPath() & "\" & strNewFilename

            ' Rename the file so it gets transmitted.
            IO.File.Move(strOldPathFilename, strNewPathFilename)

            strMessage("Order will be exported during the next transmission. ")
            LoadGrid()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub


    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            strMessage("")

            ' Get the next order number.
            Dim intNextOrder As Integer = objSettings.intLastOrderNumber + 1
            Dim strNewOrdno As String = intNextOrder.ToString.PadLeft(6)
            strNewOrdno = strNewOrdno.Replace(" ", "0")


            ' File path for the filenames.
            Dim strOldPathFilename As String = objSettings.strLocalExportPath() & "\" & mstrSelOrderFilename
            ' The new name is the selected name with its order number (after the status and
            ' customer) replaced. The leading X or H is kept, so a copy of a ready order is also
            ' ready to send. Example: last order 45 gives 46, which becomes "    46" and then
            ' "000046".
            Dim strNewPathFilename As String = objSettings.strLocalExportPath() & "\" & mstrSelOrderFilename.Remove(7, 6).Insert(7, strNewOrdno)

            ' Copy and rename the file to the Export Folder to transmit.
            IO.File.Copy(strOldPathFilename, strNewPathFilename)

            strMessage("Copied order " & mstrSelOrderNo & " to " & strNewOrdno)
            LoadGrid()

            ' Update the settings.
            objSettings.intLastOrderNumber = intNextOrder
            ' The last order number is stored only after File.Copy succeeds. If the target name
            ' already exists, the copy throws and the counter is not advanced.
            objSettings.SaveDACordSettings()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click

        ' Launch the order edit screen with data
        ' Customer selection is bypassed for editing.
        Try

            strMessage("")

            ' Launch the order edit screen with data
            Dim frmOrdEdit As New frmCALRODOROrderEdit

            ' Load the dialog with the selected order.
            frmOrdEdit.Dialog_Load(mstrSelOrderNo, mstrSelOrderFilename)

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        Try

            strMessage("")

            ' Full path of the selected order file.
            Dim strFullPathFilename As String = objSettings.strLocalExportPath & "\" & mstrSelOrderFilename


            ' Prompt the user before killing the file.
            If MsgBox("Are you sure you want to DELETE this order?", MsgBoxStyle.YesNoCancel, "DELETE UNSENT ORDER?") = MsgBoxResult.Yes Then
                ' Delete the file.
                File.Delete(strFullPathFilename)
                ' Remove the row from the grid.
                dgOrders.Rows.RemoveAt(mintSelOrderRow)
                ' Feedback.
                strMessage("Deleted order " & mstrSelOrderNo)
            Else
                strMessage("Order not deleted: " & mstrSelOrderNo)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

#End Region

#End Region

#Region " MAIN BUTTONS"

#Region "Edit"

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try

            strMessage("")

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If

            ' Launch the order edit screen with data
            Dim frmOrdEdit As New frmCALRODOROrderEdit

            ' Load the dialog with the selected order.
            frmOrdEdit.Dialog_Load(mstrSelOrderNo, mstrSelOrderFilename)

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Function SelectOrder() As Boolean

        Try

            ' With no row recorded, the last row is the default, but the grid's current cell
            ' overrides it. If the grid is empty, nothing is selected and the previous order
            ' number and file name are left unchanged, yet True is still returned.
            If mintSelOrderRow < 0 Then
                mintSelOrderRow = (dgOrders.Rows.Count - 1)
            End If
            Dim pntCurrentSel As Point = dgOrders.CurrentCellAddress
            Dim intYPos As Integer = pntCurrentSel.Y
            If intYPos >= 0 Then
                mintSelOrderRow = intYPos
                mintSelOrderCol = 2 ' Order number is at col 2
                mstrSelOrderNo = dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value
                mstrSelOrderFilename = dgOrders.Rows(mintSelOrderRow).Cells(7).Value
            End If
            If (mintSelOrderRow >= 0) And (mintSelOrderRow < dgOrders.Rows.Count) Then
                dgOrders.Rows(mintSelOrderRow).Selected = True
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

#End Region

#Region " Export - Send Orders "

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' Verify the connection is valid, then export the order if one or more
        ' orders are marked to be sent. If none of the selected orders are 
        ' marked for transmission, don't send any data to the CALRODOR unit. We don't
        ' want to supress current orders or mess with the current CALRODOR unit until
        ' data is sent.


        Try

            strMessage("")
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Make sure there are orders in the list.
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders are ready for exporting.")
            End If

            ' If no orders are ready for export, just return.
            Dim blnOrdersExist As Boolean = False

            ' The loop checks to see if there are orders that have been set
            ' to be sent, if so, the ready flag is set and data is exported.

            Dim aRow As DataGridViewRow
            ' Only one row marked "true" is needed to continue; which orders are sent is decided
            ' by ExportOrders.
            For Each aRow In dgOrders.Rows
                If aRow.Cells(enumGridColumns.inteColSelect).Value = "true" Then ' Checked Status
                    blnOrdersExist = True
                    Exit For
                End If
            Next

            If Not blnOrdersExist Then
                Throw New Exception("No orders are ready for exporting.")
            End If

            ' Check date to make sure upgrade is current. 
            Try
                ' The send is blocked only when the expiry date is more than 60 days past. For
                ' example, 61 days past blocks sending, while 1 to 60 days past only warns.
                ' TestDeviceCnnForSend being true skips both the block and the warning. An
                ' exception in this check is only recorded, so it never stops the send.
                If System.DateTime.Compare(DateAdd(DateInterval.Day, 60, dateToExpire), Today) < 0 Then
                    If objSettings.TestDeviceCnnForSend Then
                    Else
                        strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnExport.Enabled = False
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    If System.DateTime.Compare(dateToExpire, Today) < 0 Then
                        If objSettings.TestDeviceCnnForSend Then
                        Else
                            strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                            btnExport.Enabled = True
                        End If
                    Else
                        btnExport.Enabled = True
                    End If
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Verify connection. 
            If Not objSettings.ActivateAccount(False) Then
                ' After a first activation failure, Retry allows exactly one more attempt. Cancel,
                ' or a second failure, leaves every order file untouched.
                Dim result As MsgBoxResult = MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection")
                If result = MsgBoxResult.Retry Then
                    If Not objSettings.ActivateAccount(False) Then
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    Cursor = System.Windows.Forms.Cursors.Arrow
                    Exit Sub
                End If

            End If


            ' Call the export from the code module and send the Orders to the CALRODOR.
            If objSettings.ExportOrders Then

                ' Reload the list.
                dgOrders.Rows.Clear()
                ' Whether ExportOrders succeeds or fails, the grid is reloaded, any
                ' objSettings.strMessage is shown, and strRCVCode is incremented and saved. The
                ' code therefore advances on every attempt that reaches the export. Only success
                ' shows the online icon.
                LoadGrid()

                If objSettings.strMessage.Length > 0 Then
                    strMessageBox(objSettings.strMessage)
                End If
                DisplayCnnStatus(True)

                ' Increment the Send/Receive Code.
                objSettings.strRCVCode += 1
                ' Save the transmission.
                objSettings.SaveModeSettings()

                ' Give a successful prompt.
                strMessage("Orders exported to CALRODOR.")

            Else
                ' Export data was not successful.

                ' Reload the list.
                dgOrders.Rows.Clear()
                LoadGrid()

                If objSettings.strMessage.Length > 0 Then
                    strMessageBox(objSettings.strMessage)
                End If

                ' Increment the Send/Receive Code.
                objSettings.strRCVCode += 1
                ' Save the transmission.
                objSettings.SaveModeSettings()

            End If

            Cursor = System.Windows.Forms.Cursors.Arrow

        Catch ex As Exception
            Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            ' Every exception in this handler shows the offline icon, including the two "No orders
            ' are ready" checks, even though no connection was tried.
            DisplayCnnStatus(False)
        End Try

    End Sub


#End Region

#End Region

#Region "Host Con BUTTONS"

    Private Sub btnTestCnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click

        ' Check to make sure we can connect to the host site.
        Dim blnShown As Boolean = False
        Try

            strMessage("")

            'Turn on the waiting mouse pointer
            btnTestCnn.Cursor = System.Windows.Forms.Cursors.WaitCursor


            ' Call the function to test and update the connection.

            If Not RefreshCnn() Then
                ' RefreshCnn has already shown the failure in a message box.
                blnShown = True
                Throw New Exception(objSettings.strError)
            End If

            strMessage("Connection established.")

        Catch ex As Exception
            ' This is the only assignment to mblnDebug. After one failed test, every later FTP
            ' test and file import for the session is called with debug on.
            mblnDebug = True
            mstrError = ex.Message
            strMessage("Connection could not be established. " & mstrError)

            objEvents.WriteToLog(500, "Start - TestCnn : " & mstrError)
            If Not blnShown Then strMessageBox(mstrError, 1)
        Finally
            btnTestCnn.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub

    Private Function RefreshCnn() As Boolean

        ' Test the connection and display the proper status on the screen

        Try

            ' This calls an ftp dir listing from the host server.
            Dim blnTestCnn As Boolean = objSettings.TestFTPConnection(mblnDebug)
            If blnTestCnn Then
                DisplayCnnStatus(True)
                strMessage(objSettings.strMessage)
                Return True
            Else
                DisplayCnnStatus(False)
                ' Display the test connection failure in a message box.
                strMessageBox(objSettings.strError, 1)
                Return False
            End If

        Catch ex As Exception

            mstrError = ex.Message
            objEvents.WriteToLog(500, "Start - RefreshCNN E : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Exactly one of the two icons is visible at a time.
    ''' </summary>
    Private Sub DisplayCnnStatus(ByVal pbln As Boolean)

        ' Display the connection status on the screen

        Try
            picCnnOnline.Visible = pbln
            picCnnOffline.Visible = Not pbln
        Catch ex As Exception

            mstrError = ex.Message
            objEvents.WriteToLog(500, "Start - RefreshCNN E : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try

    End Sub
#End Region

#Region " DEXE Updates "


    Private Sub btnItemUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemUpdate.Click
        ' Download the files.
        LoadItems()
    End Sub

    Private Sub btnCustUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustUpdate.Click
        ' Download the files.
        LoadCusts()
    End Sub


    Private Sub btnUPCUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUPCUpdate.Click
        ' Download the files.
        LoadScans()
    End Sub


    Private Sub LoadItems()
        Try
            strMessage("Downloading file... please wait.")

            'Turn on the waiting mouse pointer
            btnItemUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Reset the object so it's ready for reload.
            If objSettings.objItems Is Nothing Then
            Else
                ' The item list is recreated only when one already exists. A Nothing list stays
                ' Nothing when ImportItemFile is called.
                objSettings.objItems = Nothing
                objSettings.objItems = New clsDEItems
            End If

            If Not (objSettings.ImportItemFile(mblnDebug)) Then
                Throw New Exception(objSettings.strError)
            End If

            ' Sucessful download.
            Try
                Dim objFile As New FileInfo(objSettings.strItemPathFile)
                lblItemDate.Text = objFile.LastWriteTime.ToString
                lblItemCnt.Text = objSettings.objItems.intCount
                DisplayCnnStatus(True)
            Catch ex As Exception
                lblItemDate.Text = "Never"
            End Try


            strMessage("Item file updated.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessage("Item file update failed. " & mstrError)

            objEvents.WriteToLog(500, "Summary - Item Update : " & mstrError)
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)
            ' A failed download turns automatic downloads off for every file type. Only LoadUI
            ' reads the setting again, so they stay off until the form loads again.
            mblnAutoLoadFiles = False
        Finally
            btnItemUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub
    Private Sub LoadScans()
        Try
            strMessage("Downloading file... please wait.")

            'Turn on the waiting mouse pointer
            btnUPCUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor


            If Not (objSettings.ImportUPCFile(mblnDebug)) Then
                Throw New Exception(objSettings.strError)
            End If

            ' Sucessful download.
            Try
                Dim objFile As New FileInfo(objSettings.strUPCPathFile)
                lblUpcDate.Text = objFile.LastWriteTime.ToString
                lblScanCnt.Text = objSettings.objScans.Count()
                DisplayCnnStatus(True)
            Catch ex As Exception
                lblUpcDate.Text = "Never"
            End Try


            strMessage("UPC file updated.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessage("UPC file update failed.")

            objEvents.WriteToLog(500, "Summary - UPCUpdate : " & mstrError)
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)
            mblnAutoLoadFiles = False
        Finally
            btnUPCUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub
    Private Sub LoadCusts()
        Try


            Dim objCust As New clsCALRODORCustomers

            strMessage("Downloading file... please wait.")

            'Turn on the waiting mouse pointer
            btnCustUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor


            If Not (objSettings.ImportCustomerFile(mblnDebug)) Then
                Throw New Exception(objSettings.strError)
            End If

            ' Sucessful download.
            Try
                Dim objFile As New FileInfo(objSettings.strCustomerPathFile)
                lblCustDate.Text = objFile.LastWriteTime.ToString
                lblCustCnt.Text = objSettings.objCusts.Count
                DisplayCnnStatus(True)
            Catch ex As Exception
                lblCustDate.Text = "Never"
            End Try

            strMessage("Customer file updated.")


        Catch ex As Exception
            mstrError = ex.Message
            strMessage("Customer file update failed.")

            objEvents.WriteToLog(500, "Summary - Customer Update : " & mstrError)
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)
            mblnAutoLoadFiles = False
        Finally
            btnCustUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Sub

#End Region

#Region "Help and Error Handling"

    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        ' Set the color to black, if the color is red, this indicates an
        ' error message that will also need to be written to the log. When color
        ' is red, make sure the text doesn't bleed off the screen and write it
        ' to the log file.
        Dim typForeColor As Color = Color.Black
        ' Check to see if an optional color has been sent to display
        ' Red will display in red.
        If pintColor > 0 Then
            typForeColor = Color.Red

            If pstrMessage.Trim.Length > 0 Then
                Try
                    objEvents.WriteToLog(500, "Message : " & pstrMessage)
                Catch ex As Exception

                End Try
            End If

        Else
            If pstrMessage.Trim.Length > 0 Then
                Try
                    objEvents.WriteToLog(600, "Message : " & pstrMessage)
                Catch ex As Exception

                End Try
            End If

        End If


        ' Try to write to the status bar. If it fails at anytime.
        ' Error out.
        Try
            ' mStatusBar must be set and have at least three items before any message is shown.
            ' The catch repeats the same two writes, so a failure here reaches the caller.
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = typForeColor
        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = typForeColor
        End Try

    End Sub

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        ' Set the color to black, if the color is red, this indicates an
        ' error message that will also need to be written to the log. When color
        ' is red, make sure the text doesn't bleed off the screen and write it
        ' to the log file.
        Dim typForeColor As Color = Color.Black
        ' Check to see if an optional color has been sent to display
        ' Red will display in red.

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        ' Whitespace-only text shows and logs nothing. Both box styles use the Information icon;
        ' only the title and log level differ (500 for errors, 600 otherwise).
        If pintColor > 0 Then

            ' Display error messages in an a more professional
            ' format with a warning message box.
            MsgBox(pstrMessage, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "" & gstrAppName & " - Error")
            Try
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            Catch ex As Exception

            End Try
        Else
            ' Format the log message and set the color to black
            ' or change the text and use an information message box
            ' for the feedback. 
            MsgBox(pstrMessage, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "" & gstrAppName & " - Message")
            Try
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnHelp.Click

        ' strInstallPath is joined with no separator, so it must end with a backslash for the help
        ' file to be found.
        Try

            ' The user has clicked the Help button.
            ' Now load the Help documentation.

            ' Build a path to the Help file.
            Dim strHelpFile As String = objSettings.strInstallPath & "DEHelp\DEStart.pdf"

            ' Open the help file with its default viewer.
            If File.Exists(strHelpFile) Then
                OpenDocument(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If


        Catch ex As Exception

            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)


        End Try
    End Sub
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover

        ' Display help text in the status bar.
        Try

            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")


        Catch ex As Exception
            ' Set status bar message.
            strMessage("")
        End Try


    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave

        ' Clear the status bar text.
        Try


            strMessage("")


        Catch ex As Exception
            ' Set status bar message.
            strMessage("")
        End Try


    End Sub

#End Region

#Region " Deals Ticker "


    Private Sub tmrTicker_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTicker.Tick
        Try
            TickerV3()
        Catch ex As Exception
            txtTicker.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls mstrNews one character per tick. A comma becomes a tab and sets a colour from the
    ''' clock. After 80 characters, a window of the latest 80 characters is kept.
    ''' </summary>
    Private Sub TickerV1()
        Try

            Dim strDisplayChar As Char
            ' Check the index to see if we've reached the end of the
            ' ticker string.
            If mintTick >= mstrNews.Length Then
                ' Start the index over and clear the txtbox
                mintTick = 0
                txtTicker.Text = ""
            End If
            ' Capture the character to be displayed
            strDisplayChar = mstrNews.Substring(mintTick, 1)

            Select Case strDisplayChar
                Case ","

                    Dim intSec As Integer = Now.Second
                    If intSec > 0 And intSec < 10 Then
                        txtTicker.ForeColor = Color.Blue
                    ElseIf intSec > 10 And intSec < 20 Then
                        txtTicker.ForeColor = Color.Red
                    ElseIf intSec > 20 And intSec < 30 Then
                        txtTicker.ForeColor = Color.Green
                    ElseIf intSec > 30 And intSec < 40 Then
                        txtTicker.ForeColor = Color.Indigo
                    ElseIf intSec > 40 And intSec < 50 Then
                        txtTicker.ForeColor = Color.YellowGreen
                    ElseIf intSec > 50 And intSec < 60 Then
                        txtTicker.ForeColor = Color.Blue
                    End If

                    txtTicker.Text += vbTab
                Case Else
                    If mintTick > 80 Then
                        txtTicker.Text = txtTicker.Text.Substring(1, 79) & strDisplayChar
                    Else
                        txtTicker.Text += strDisplayChar
                    End If
            End Select


            mintTick += 1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Joins every deal from DEALS.DAT with " * " and scrolls the result. Each "*" becomes a tab
    ''' and a colour change.
    ''' </summary>
    Private Sub TickerV2()

        Try
            Dim strDisplayChar As Char
            ' Load the deals the first time through.
            If mobjTickerData Is Nothing Then
                Dim intCount As Integer
                mobjTickerData = New clsDACdeals
                If Not mobjTickerData.getObjects(objSettings.strLocalImportPath & "\DEALS.DAT") Then
                    Throw New Exception("Deals aren't available.")
                Else
                    ' Load up a simple delimited string.
                    mstrNews = ""
                    For intCount = 1 To mobjTickerData.Count()
                        mstrNews = mstrNews & mobjTickerData.Item(intCount).mstrDeal & " * "
                    Next


                End If
            End If

            ' Check the index to see if we've reached the end of the
            ' ticker string.
            If mintTick >= mstrNews.Length Then
                ' Start the index over and clear the txtbox
                mintTick = 0
                txtTicker.Text = ""
            End If
            ' Capture the character to be displayed
            strDisplayChar = mstrNews.Substring(mintTick, 1)


            ' This is the window width in characters, for example width 717 / 5 = 143.4, which
            ' CInt rounds to 143. Each later character drops the first one and keeps 143 plus the
            ' new one.
            Dim intMaxDisplay As Integer = CInt(txtTicker.Width / 5)
            Select Case strDisplayChar
                Case "*"

                    Dim intSec As Integer = Now.Second
                    If intSec > 0 And intSec < 10 Then
                        txtTicker.ForeColor = Color.Blue
                    ElseIf intSec > 10 And intSec < 20 Then
                        txtTicker.ForeColor = Color.Red
                    ElseIf intSec > 20 And intSec < 30 Then
                        txtTicker.ForeColor = Color.Green
                    ElseIf intSec > 30 And intSec < 40 Then
                        txtTicker.ForeColor = Color.Indigo
                    ElseIf intSec > 40 And intSec < 50 Then
                        txtTicker.ForeColor = Color.YellowGreen
                    ElseIf intSec > 50 And intSec < 60 Then
                        txtTicker.ForeColor = Color.Blue
                    End If

                    txtTicker.Text += vbTab
                Case Else
                    If mintTick > (intMaxDisplay) Then
                        txtTicker.Text = txtTicker.Text.Substring(1, intMaxDisplay) & strDisplayChar
                    Else
                        txtTicker.Text += strDisplayChar
                    End If
            End Select


            mintTick += 1
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TickerV3()
        Try
            Dim intSec As Integer

            ' Load the deals the first time through.
            If mobjTickerData Is Nothing Then
                ' mobjTickerData is assigned before getObjects, so a failed load is not retried.
                ' Later ticks use the object as it was left.
                mobjTickerData = New clsDACdeals
                If Not mobjTickerData.getObjects(objSettings.strLocalImportPath & "\S10L.TCK") Then
                    Throw New Exception("Deals aren't available.")
                End If
            End If

            ' The first tick moves from 0 to 1, so reading starts at item 1. The index wraps back
            ' to 1 once it passes Count().
            mintTick += 1
            ' Reset the pointer if the next row is not available.
            If mintTick > mobjTickerData.Count() Then
                mintTick = 1
            End If

            intSec = Now.Second
            ' At exactly 0, 10, 20, 30, 40 or 50 seconds no branch matches, and the previous
            ' colour stays.
            If intSec > 0 And intSec < 10 Then
                txtTicker.ForeColor = Color.Blue
            ElseIf intSec > 10 And intSec < 20 Then
                txtTicker.ForeColor = Color.Red
            ElseIf intSec > 20 And intSec < 30 Then
                txtTicker.ForeColor = Color.Green
            ElseIf intSec > 30 And intSec < 40 Then
                txtTicker.ForeColor = Color.Indigo
            ElseIf intSec > 40 And intSec < 50 Then
                txtTicker.ForeColor = Color.YellowGreen
            ElseIf intSec > 50 And intSec < 60 Then
                txtTicker.ForeColor = Color.Blue
            End If

            ' A hidden item leaves the previous deal's text on screen for another tick.
            If Not mobjTickerData.Item(mintTick).mblnHide Then
                If mobjTickerData.Item(mintTick).mstrDeal.Trim = strNull Then
                    txtTicker.Text = ""
                    ' A blank deal stops the ticker. Only RefreshUI enables it again.
                    tmrTicker.Enabled = False
                Else
                    txtTicker.Text = mobjTickerData.Item(mintTick).mstrDeal.Trim & " (" & mobjTickerData.Item(mintTick).mstrStart & "-" & mobjTickerData.Item(mintTick).mstrEnd & ")     Items: " & mobjTickerData.Item(mintTick).mstrItems
                End If

            End If

        Catch ex As Exception
            mstrError = ex.Message
            txtTicker.Text = ""
            tmrTicker.Enabled = False
        End Try
    End Sub

    Private Sub tmrTickerLoad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTickerLoad.Tick
        ' Load order data from the text load file.

        Try
            ' Windows Forms timers tick on the UI thread, so re-entry only happens while the
            ' import pumps messages, such as a message box raised inside RefreshUI. The flag keeps
            ' a second import from starting then. TickerAutoLoadTXT catches its own errors and
            ' clears the flag itself.
            If mblnProcessingFile Then Exit Sub

            ' Set the flag to prevent two functions running at the same time. 

            mblnProcessingFile = True
            TickerAutoLoadTXT()
            mblnProcessingFile = False

        Catch ex As Exception
            txtTicker.Text = ex.Message
        End Try
    End Sub

    Private Sub TickerAutoLoadTXT()
        ' Check the text load file to see if data is getting transmitted.

        Try

            Dim intSlashPos As Integer
            Dim strExportDirectory, strFilename, strPathFilename As String

            ' Get the path, directory and filename of the text load file.
            strPathFilename = objSettings.strPathFileLoadText

            ' Check for valid filenames.
            If strPathFilename.Trim.Length = 0 Then
                txtTicker.Text = "Invalid Upload File: " & strPathFilename
                Exit Sub
            End If

            ' A path with no backslash gives -1 here, so the Substring below throws and the ticker
            ' shows the error.
            intSlashPos = strPathFilename.LastIndexOf("\")

            strExportDirectory = strPathFilename.Substring(0, intSlashPos)
            strFilename = strPathFilename.Substring(intSlashPos + 1, strPathFilename.Length - intSlashPos - 1)

            If File.Exists(strPathFilename) Then

                txtTicker.Text = "Loading order "
                ' A relay order was found, extract it and import it into the system.
                If mobjOrder IsNot Nothing Then
                    mobjOrder = Nothing
                End If
                mobjOrder = New clsCALRODOROrder
                ' The load file is deleted only after extraction succeeds. A failing file stays in
                ' place and is retried on every tick, 10 seconds apart. After a successful import,
                ' RefreshUI reloads the grid and reruns the expiry and file-age checks.
                If Not mobjOrder.ExtractOrderFromRCVFile(strPathFilename) Then
                    Throw New Exception(mobjOrder.mstrError)
                End If

                ' Remove the load file once it's imported.
                File.Delete(strPathFilename)

                ' Load the next file if it exists.
                RefreshUI()
                Exit Sub
            End If


            ' Update the timestamp
            txtTicker.Text = "Checking for files... " & Now.ToString

        Catch ex As Exception
            mstrError = ex.Message
            mblnProcessingFile = False
            txtTicker.Text = "Error: " & mstrError
        End Try
    End Sub


    ''' <summary>
    ''' Moves the load file into the export folder under a held order name instead of extracting it.
    ''' </summary>
    Private Sub TickerAutoLoadTXTsaved()
        ' Check the text load file to see if data is getting transmitted.

        Try

            Dim intSlashPos, intNextOrdno As Integer
            Dim strExportDirectory, strFilename, strNewFilename, strNewFullPathFilename, strPathFilename As String

            ' Get the path, directory and filename to load from file to 
            ' the export directory and create a new filename based on the next available count.
            strPathFilename = objSettings.strPathFileLoadText
            intSlashPos = strPathFilename.LastIndexOf("\")
            strExportDirectory = strPathFilename.Substring(0, intSlashPos)
            strFilename = strPathFilename.Substring(intSlashPos + 1, strPathFilename.Length - intSlashPos - 1)
            strNewFullPathFilename = objSettings.strPathFileLoadText.Replace(strExportDirectory, objSettings.strLocalExportPath)
            intNextOrdno = objSettings.intLastOrderNumber + 1
            ' The name is a held order, customer 000000, with the next sequence number, for
            ' example last order 45 gives "H000000000046O00000000.ord". It moves into the export
            ' folder, and the new last order number is saved.
            strNewFilename = "H000000" & intNextOrdno.ToString.PadLeft(6, "0") & "O00000000.ord"
            strNewFullPathFilename = strNewFullPathFilename.Replace(strFilename, strNewFilename)

            If strPathFilename.Trim.Length = 0 Then
                txtTicker.Text = "Invalid Upload File: " & strPathFilename
                Exit Sub
            End If

            If File.Exists(strPathFilename) Then

                txtTicker.Text = "Loading order "
                ' A relay order was found, save it and import it into the system. The order
                ' will be prefixed with a H so it doesn't get resent when the export button 
                ' is clicked unless the we want to. Renaming the file to something diferent
                ' will allow us to track the last order number every time a 03/rcv is 
                ' transmitted this way.
                IO.File.Move(strPathFilename, strNewFullPathFilename)

                ' Save the last order number in the settings file.
                objSettings.intLastOrderNumber = intNextOrdno
                objSettings.SaveSettings()


                ' Load the next file if it exists.
                RefreshUI()
                Exit Sub
            End If


            ' Update the timestamp
            txtTicker.Text = "Checking for files... " & Now.ToString

        Catch ex As Exception
            mstrError = ex.Message
            mblnProcessingFile = False
            txtTicker.Text = "Error: " & mstrError
        End Try
    End Sub

#End Region

#Region "AutoLoad"

    Private Sub chkAutoLoad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoLoad.CheckedChanged
        ' This checkbox is only used to check the text load file
        ' to see if the auto import button is checked. The function will
        ' loop through a folder and import the files as they are updated.
        Try

            Dim blnActive As Boolean = chkAutoLoad.Checked
            ' Set the timer based on a setting from the ini file
            If objSettings.intScanType = modDACglobals.enumScanType.inteTextFile Then
                If blnActive Then
                    tmrTickerLoad.Interval = 10000
                    tmrTickerLoad.Enabled = True
                Else
                    tmrTickerLoad.Interval = 10000
                    ' Unchecking stops automatic imports. For scan types other than Text, the box
                    ' is hidden as well.
                    tmrTickerLoad.Enabled = False
                End If

            Else
                tmrTickerLoad.Enabled = False
                chkAutoLoad.Visible = False
            End If
        Catch ex As Exception
            txtTicker.Text = ex.Message
        End Try
    End Sub

#End Region

    Private Sub btnTelxon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelxon.Click
        Try

            strMessage("")

            Dim objForm As New diaCALRODORTelxonImport


            ' The dialog is modal, so the grid reload sees any files it wrote.
            objForm.ShowDialog()

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

End Class
