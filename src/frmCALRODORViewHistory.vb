' Lists the saved order files (*.ORD) from the local save folder in a grid, reading customer,
' order number, type, line count and quantity from fixed positions in each file name. From the
' grid the user can view an order, delete one or all of them, or copy one to the export folder
' under the next order number. The selection is kept in shared fields (row, column, order number,
' file name): SelectOrder fills them from the grid, mouse clicks and arrow keys move them, and
' every action reads them. LoadGrid rebuilds the grid on load, on every activation, and after
' view, copy and delete-all, while a single delete removes its grid row in place. Messages go to
' the status bar through strMessage or to a message box through strMessageBox, and both write
' non-blank text to the log.
Imports System.IO

Public Class frmCALRODORViewHistory
    'Events on this form will handle errors
    'Errors at Sub/Function level will pass back to the calling sub/function or event
    'which will display a message on screen

#Region "Declarations"

    ''' <summary>
    ''' Column indexes into dgOrders, which must match the grid's column layout. inteColCount comes
    ''' after the last column, so its value (7) equals the number of columns listed before it.
    ''' </summary>
    Private Enum enumGridColumns
        inteColCustNo = 0
        inteColOrderNo
        inteColOrdered
        inteColType
        inteColLines
        inteColQty
        inteColFilename
        inteColCount
    End Enum

    ''' <summary>
    ''' Must be assigned before any message is shown, because strMessage writes to its third item
    ''' (index 2).
    ''' </summary>
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Set to True by both copy paths; nothing in this form resets it.
    ''' </summary>
    Private mblnCopy As Boolean = False
    ''' <summary>
    ''' Holds the last error text; SelectOrder also uses it to pass its failure reason back to
    ''' callers that rethrow it.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' File name and order number of the selected row, set by SelectOrder or by the mouse handler
    ''' and read by view, copy and delete.
    ''' </summary>
    Private mstrSelOrderFilename As String = ""
    Private mstrSelOrderNo As String = ""

    ''' <summary>
    ''' -1 means no row is selected; SelectOrder turns any out-of-range value into the last grid
    ''' row.
    ''' </summary>
    Private mintSelOrderRow As Integer = -1
    Private mintSelOrderCol As Integer = -1

#End Region

    ''' <summary>
    ''' Sets the instruction text and fills the grid the first time the form is shown.
    ''' </summary>
    Private Sub frmCALRODORViewHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            lblInst.Text = "Click on order to View, Delete or Copy."
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Activated despite its name, so the grid is rebuilt from the folder every time the
    ''' form regains activation.
    ''' </summary>
    Private Sub frmCALRODORViewHistory_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            LoadGrid()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Deactivate despite its name; each time the form loses activation, control passes to
    ''' frmDACmain.ViewSummary.
    ''' </summary>
    Private Sub frmCALRODORViewHistory_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
            frmDACmain.ViewSummary()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function LoadGrid() As Boolean
        'Function errors will return to the calling event

        Dim dirinfo As DirectoryInfo
        Dim files() As FileInfo
        Dim file As FileInfo
        Dim i As Integer
        Dim row As DataGridViewRow

        Try

            ' Creates the folder first so that GetFiles does not fail the first time it runs.
            If Not Directory.Exists(objSettings.strLocalSavePath) Then
                Directory.CreateDirectory(objSettings.strLocalSavePath)
            End If

            dirinfo = New DirectoryInfo(objSettings.strLocalSavePath)
            ' This array is used only for the count that sizes the grid; the loop below lists the
            ' folder again.
            files = dirinfo.GetFiles("*.ORD")

            'Now loop through the directory and load the files into the grid.
            i = 0

            ' Clearing first stops every activation from appending duplicate rows.
            dgOrders.Rows.Clear()

            If files.Length > 0 Then
                ' Adds one blank row per file up front, and the loop then fills row i in place.
                dgOrders.Rows.Add(files.Count)
                Try
                    For Each file In dirinfo.GetFiles("*.ORD")
                        row = New DataGridViewRow
                        ' Rows are filled in the order GetFiles returns; the sort below sets the
                        ' final order.
                        row = dgOrders.Rows(i)
                        ' A name shorter than 22 characters makes Substring throw. The inner catch
                        ' then keeps the rows filled so far, and the remaining pre-added rows stay
                        ' blank.
                        row.Cells(enumGridColumns.inteColCustNo).Value = file.Name.Substring(1, 6)
                        ' The Ordered column comes from the file's creation time, not from the
                        ' name.
                        row.Cells(enumGridColumns.inteColOrdered).Value = file.CreationTime
                        row.Cells(enumGridColumns.inteColOrderNo).Value = file.Name.Substring(7, 6)
                        row.Cells(enumGridColumns.inteColType).Value = file.Name.Substring(13, 1)
                        row.Cells(enumGridColumns.inteColLines).Value = file.Name.Substring(14, 3)
                        row.Cells(enumGridColumns.inteColQty).Value = file.Name.Substring(17, 5)
                        row.Cells(enumGridColumns.inteColFilename).Value = file.Name
                        i = i + 1
                    Next

                Catch ex As Exception
                    'Error on read - just leave with lines loaded so far.
                    mstrError = ex.Message
                End Try
            End If

            'Sort the list by order number descending
            dgOrders.Sort(dgOrders.Columns(enumGridColumns.inteColOrderNo), System.ComponentModel.ListSortDirection.Descending)
            ' Sizes the columns to fit every cell after the rows are filled and sorted.
            dgOrders.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            'Select order
            SelectOrder()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lets the arrow keys move the grid selection while focus is on a button. Up or NumPad8 moves
    ''' one row up, Down or NumPad2 one row down, and Escape hides the form. Escape does not exit
    ''' the handler, so the clamp and re-select still run. Any other key leaves the index as it is,
    ''' and the current row is re-selected.
    ''' </summary>
    Private Sub btnDeleteAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnDeleteAll.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ' The form is hidden, not closed, so its fields survive until the next Activated
                ' reload.
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            ' Clamps the index to the grid: Up at row 0 gives -1, which becomes 0, and Down at row
            ' 4 of 5 rows gives 5, which becomes 4.
            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            ' Reloads the order number and file name from the clamped row, so later button actions
            ' use the row the keys moved to.
            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same keyboard handling as btnDeleteAll_KeyDown, for when the View button has focus.
    ''' </summary>
    Private Sub btnView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnView.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same keyboard handling as btnDeleteAll_KeyDown, for when the Delete button has focus.
    ''' </summary>
    Private Sub btnDelete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnDelete.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same keyboard handling as btnDeleteAll_KeyDown, for when the Copy button has focus.
    ''' </summary>
    Private Sub btnCopy_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCopy.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same keyboard handling as btnDeleteAll_KeyDown, for when the Cancel button has focus.
    ''' </summary>
    Private Sub btnCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same keyboard handling as btnDeleteAll_KeyDown, for when the Help button has focus.
    ''' </summary>
    Private Sub btnHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnHelp.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.MdiParent.Text = gstrAppName & ""
                Me.Hide()
            End If

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow = mintSelOrderRow - 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow = mintSelOrderRow + 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the status text and syncs the selection fields with the current row index when the
    ''' grid gains focus. An empty grid shows a message box.
    ''' </summary>
    Private Sub dgOrders_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgOrders.Enter
        Try
            strMessage("")
            If Not SelectOrder() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests the click point. A click outside any row, such as on a header or empty space,
    ''' clears all four selection fields. A right-click sets the fields from the hit row and opens
    ''' the context menu only when the click is over a cell. A left-click hands over to SelectOrder,
    ''' which re-reads the same row.
    ''' </summary>
    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrders.MouseUp
        Try
            strMessage("")
            Dim info As DataGridView.HitTestInfo
            Dim pnt As Point
            If (e.Button = MouseButtons.Right) Or (e.Button = MouseButtons.Left) Then
                info = dgOrders.HitTest(e.X, e.Y)
                If info.RowIndex < 0 Then
                    mstrSelOrderNo = strNull
                    mstrSelOrderFilename = strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                Else
                    ' Cell values are Objects and are converted to String on assignment.
                    mstrSelOrderNo = dgOrders.Rows(info.RowIndex).Cells(enumGridColumns.inteColOrderNo).Value
                    mstrSelOrderFilename = dgOrders.Rows(info.RowIndex).Cells(enumGridColumns.inteColFilename).Value
                    mintSelOrderRow = info.RowIndex
                    mintSelOrderCol = info.ColumnIndex
                    ' The right-click path does not call SelectOrder, so the menu actions use the
                    ' fields set just above.
                    If e.Button = MouseButtons.Right Then
                        dgOrders.Rows(mintSelOrderRow).Selected = True
                        If (info.Type = DataGridViewHitTestType.Cell) And (info.ColumnIndex >= 0) Then
                            pnt = New Point(e.X, e.Y)
                            mnuOrders.Show(dgOrders, pnt)
                        End If
                    Else
                        SelectOrder()
                    End If
                End If

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the clicked order to the export folder under a new order number, then saves that
    ''' number as the last one used. It uses the file name from the right-click, without calling
    ''' SelectOrder first.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            strMessage("")
            mblnCopy = True

            ' The next number is zero-padded to six digits: a last number of 41 gives 42, which
            ' becomes "    42" and then "000042". A value above 999999 gives seven digits, which
            ' lengthens the name and shifts the fields that LoadGrid reads by position.
            Dim NewOrderNo As Integer = objSettings.intLastOrderNumber + 1
            Dim OrderNumber As String = NewOrderNo.ToString().PadLeft(6)
            OrderNumber = OrderNumber.Replace(" ", "0")

            Dim ExportFileName As String
            Dim ExportFileNamePath As String
            Dim LocalFileName As String = mstrSelOrderFilename

            ' Only the order number's place (positions 7-12, after the status and the customer)
            ' takes the new number. The first character is then forced to "H".
            ExportFileName = mstrSelOrderFilename.Remove(7, 6).Insert(7, OrderNumber)
            ' For example, "A123456000017P005000010.ORD" becomes "H123456000042P005000010.ORD".
            ExportFileName = "H" & ExportFileName.Substring(1, ExportFileName.Length - 1)
            Dim LocalFileNamePath As String = objSettings.strLocalSavePath & "\" & LocalFileName
            ExportFileNamePath = objSettings.strLocalExportPath & "\" & ExportFileName
            ' File.Copy does not overwrite, so an existing target name throws before the counter
            ' is changed. A failed copy therefore leaves the order number unused.
            File.Copy(LocalFileNamePath, ExportFileNamePath)
            strMessage("Copied order " & mstrSelOrderNo & " to " & OrderNumber)
            LoadGrid()
            ' The counter is stored and saved only after the copy succeeded and the grid was
            ' reloaded.
            objSettings.intLastOrderNumber = NewOrderNo
            objSettings.SaveDACordSettings()

            Me.MdiParent.Text = gstrAppName & ""
            Me.Hide()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the clicked order's file without asking, then removes its grid row. File.Delete does
    ''' not throw for a file that is already gone, so the row is still removed. The row index is
    ''' left as it was, and SelectOrder later clamps it if it is now past the end.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            strMessage("")
            'Delete an order.
            Dim LocalFileName As String = objSettings.strLocalSavePath & "\" & mstrSelOrderFilename

            'Delete local file
            File.Delete(LocalFileName)

            'Remove order from summary grid
            dgOrders.Rows.RemoveAt(mintSelOrderRow)

            strMessage("Deleted order " & mstrSelOrderNo)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the order viewer with the clicked file name, then rebuilds the grid from the folder.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click
        Try
            strMessage("")
            Dim frmView As New frmCALRODOROrderView
            frmView.Dialog_Load(mstrSelOrderFilename)
            If Not LoadGrid() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the file of every grid row. A failure on one file is recorded in
    ''' mstrError and the loop carries on. The grid is then rebuilt from the folder, so it shows any
    ''' files that could not be deleted. The inner catch shows the empty-grid case in a message box
    ''' rather than on the status bar.
    ''' </summary>
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        Try
            strMessage("")
            'Delete all orders.
            Dim intCount As Integer
            Dim LocalFileName As String

            Try
                If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to delete.")

                If MsgBox("Are you sure you want to delete ALL orders?  Click OK to delete all orders, cancel to return without deleting.", vbOKCancel, gstrAppName & " - Delete ALL Orders?") = vbOK Then
                    For intCount = 0 To dgOrders.Rows.Count - 1
                        ' Leaves mstrSelOrderFilename set to the last row's file name when the
                        ' loop ends.
                        mstrSelOrderFilename = dgOrders.Rows(intCount).Cells(enumGridColumns.inteColFilename).Value
                        LocalFileName = objSettings.strLocalSavePath & "\" & mstrSelOrderFilename

                        Try
                            'Delete local file
                            File.Delete(LocalFileName)
                        Catch ex1 As Exception
                            'Keep deleting..
                            mstrError = ex1.Message
                        End Try
                    Next

                    LoadGrid()

                End If

            Catch exIn As Exception
                mstrError = exIn.Message
                strMessageBox(mstrError, 1)
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Calls SelectOrder first so the selection fields match the current row, not an older mouse
    ''' click, before deleting its file and removing its row.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            strMessage("")
            'Delete an order.
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to delete.")
            If Not SelectOrder() Then Throw New Exception(mstrError)

            Dim LocalFileName As String = objSettings.strLocalSavePath & "\" & mstrSelOrderFilename

            'Delete local file
            File.Delete(LocalFileName)

            'Remove order from summary grid
            dgOrders.Rows.RemoveAt(mintSelOrderRow)

            strMessage("Deleted order " & mstrSelOrderNo)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same copy and naming rule as the context-menu copy, but it calls SelectOrder first so it
    ''' copies the current row. An empty grid is reported before any file work.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            strMessage("")
            'Copy Order To Export
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to copy.")
            If Not SelectOrder() Then Throw New Exception(mstrError)

            mblnCopy = True

            Dim NewOrderNo As Integer = objSettings.intLastOrderNumber + 1
            Dim OrderNumber As String = NewOrderNo.ToString().PadLeft(6)
            OrderNumber = OrderNumber.Replace(" ", "0")

            Dim ExportFileName As String
            Dim ExportFileNamePath As String
            Dim LocalFileName As String = mstrSelOrderFilename

            ' Same naming rule as the context-menu copy: the order number's place takes the
            ' next order number and the first character becomes "H".
            ExportFileName = mstrSelOrderFilename.Remove(7, 6).Insert(7, OrderNumber)
            ExportFileName = "H" & ExportFileName.Substring(1, ExportFileName.Length - 1)
            Dim LocalFileNamePath As String = objSettings.strLocalSavePath & "\" & LocalFileName
            ExportFileNamePath = objSettings.strLocalExportPath & "\" & ExportFileName
            File.Copy(LocalFileNamePath, ExportFileNamePath)
            strMessage("Copied order " & mstrSelOrderNo & " to " & OrderNumber)
            LoadGrid()
            objSettings.intLastOrderNumber = NewOrderNo
            objSettings.SaveDACordSettings()

            Me.MdiParent.Text = gstrAppName & ""
            Me.Hide()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses an empty grid, syncs the selection, opens the viewer on the selected file and then
    ''' rebuilds the grid.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            strMessage("")
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to view.")
            If Not SelectOrder() Then Throw New Exception(mstrError)

            Dim frmView As New frmCALRODOROrderView
            frmView.Dialog_Load(mstrSelOrderFilename)
            If Not LoadGrid() Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Turns mintSelOrderRow into a valid row and loads the order number and file name from it. On
    ''' failure it returns False and leaves the reason in mstrError. An index that is negative or
    ''' past the end becomes the last row: with 3 rows, an index of 5 or -1 becomes 2. An empty grid
    ''' clamps to -1 and fails with "There are no orders to view."
    ''' </summary>
    Private Function SelectOrder() As Boolean
        'Function errors will return to the calling event
        Try

            ' With no current row, or one past the end after a delete or a reload, the last grid
            ' row is chosen.
            If mintSelOrderRow < 0 OrElse mintSelOrderRow >= dgOrders.Rows.Count Then mintSelOrderRow = dgOrders.Rows.Count - 1

            Dim pintSelOrderRow As Integer = mintSelOrderRow

            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("There are no orders to view.")
            ElseIf pintSelOrderRow < 0 Then
                Throw New Exception("Select an order to view.")
            End If

            If pintSelOrderRow >= 0 Then
                mintSelOrderRow = pintSelOrderRow
                ' The column field is always reset to the order-number column, whichever column
                ' was clicked.
                mintSelOrderCol = enumGridColumns.inteColOrderNo
                mstrSelOrderNo = dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value
                mstrSelOrderFilename = dgOrders.Rows(mintSelOrderRow).Cells(enumGridColumns.inteColFilename).Value
            End If

            If mintSelOrderRow >= 0 And mintSelOrderRow < dgOrders.Rows.Count Then
                dgOrders.Rows(mintSelOrderRow).Selected = True
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")
            Me.MdiParent.Text = gstrAppName & ""
            Me.Hide()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows text in the status bar's third item. A pintColor above zero means an error: the text
    ''' is red and logged with code 500. Otherwise the text is black and logged with code 600. Blank
    ''' text clears the item and is not logged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim c As New Color
        c = Color.Black
        If pintColor > 0 Then
            c = Color.Red
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If

        Try
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = c
        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = c
        End Try
    End Sub

    ''' <summary>
    ''' Shows a message box and logs the text with the same codes as strMessage; blank text does
    ''' nothing. Both branches use the information icon, and only the title and log code differ.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim c As New Color
        c = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            MsgBox(pstrMessage, vbInformation, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, vbInformation, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If

    End Sub

    ''' <summary>
    ''' Opens the help PDF from the install folder. strInstallPath is joined without a separator, so
    ''' it must end with a backslash. A missing file is reported in red on the status bar.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim pstrFilePath As String
        Try
            pstrFilePath = objSettings.strInstallPath & "DEHelp\DEViewHistory.pdf"
            If File.Exists(pstrFilePath) Then
                OpenDocument(pstrFilePath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a hint on the status bar while the pointer rests on Help.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the hint when the pointer leaves Help.
    ''' </summary>
    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
End Class
