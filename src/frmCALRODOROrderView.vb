''' <summary>
''' Shows a saved order read from a file in a read-only dialog. Dialog_Load stores the file name and
''' runs LoadUI, which loads the order first and then fills the customer, header, line-item and
''' total tabs in that fixed order, because the later tabs read fields from the loaded order. Each
''' loader reports failure by returning False and leaving its text in mstrError, which the caller
''' turns into an exception so that the first failure stops the chain. The line grid is bound to the
''' selected-items table, and the totals are counted from the grid's rows. Status and error text go
''' through strMessage, which also writes non-blank messages to the event log.
''' </summary>
Public Class frmCALRODOROrderView

  Enum enumLineColumns As Integer
    inteLineNo
    inteItemNo
    inteItem
    inteUM
    inteQty
  End Enum

  ''' <summary>
  ''' Shared error text: each loader sets it before it returns False, and the caller rethrows it so
  ''' the message reaches the top-level handler in Dialog_Load.
  ''' </summary>
  Private mstrError As String = ""
  ''' <summary>
  ''' Set by Dialog_Load before LoadUI runs, because LoadPreviousOrder reads the saved order from
  ''' this path.
  ''' </summary>
  Private mstrFilename As String = ""
  Private mobjOrder As clsCALRODOROrder

  ''' <summary>
  ''' Kept across loads: LoadCustomerTab reads customers only while this collection is empty.
  ''' </summary>
  Private mobjCustomers As New clsCALRODORCustomers
  Private mobjCustomer As New clsCALRODORCustomer
  ''' <summary>
  ''' Item cache. LoadLineItemTab refills it only when it is empty or when the settings report that
  ''' the item file has changed.
  ''' </summary>
  Private mobjItems As New clsDEItems
  Private mobjItem As clsDEItem
  Private mobjSelItems As New clsDESelItems
  Private mstrSelItemNo As String = ""
  Private mintSelItemRow As Integer = -1  'Row the selected item is on the display grid.
  Private mintSelItemCol As Integer = -1
  Private mblnAlreadyInGrid As Boolean = False
  Private mintItemIndex As Integer = -1
  Public Sub Dialog_Load(ByVal pstrFilename As String)
    Try
      ' A failure to set the icon is recorded in mstrError but does not stop the dialog from
      ' opening.
      Try
        Me.Icon = objSettings.ico
      Catch ex As Exception
        mstrError = ex.Message
      End Try
      lblMessage.Text = ""
      mstrFilename = pstrFilename
      ' The dialog is shown only when every tab has loaded. Otherwise the error goes to the log in
      ' red and to a message box, and the form never opens.
      If Not LoadUI() Then
        Throw New Exception(mstrError)
      End If
      Me.ShowDialog()
    Catch ex As Exception
      mstrError = ex.Message
      strMessage(mstrError, 1)
      MessageBox.Show(mstrError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  Private Function LoadUI() As Boolean
    Try
      lblMessage.Text = ""
      ' The order must load first, because the customer tab reads mobjOrder.mstrCustNumber and the
      ' header tab reads the order fields.
      If Not LoadPreviousOrder() Then
        Throw New Exception(mstrError)
      End If
      If Not LoadCustomerTab() Then
        Throw New Exception(mstrError)
      End If
      If Not LoadHeaderTab() Then
        Throw New Exception(mstrError)
      End If
      If Not LoadLineItemTab() Then
        Throw New Exception(mstrError)
      End If
      If Not LoadTotalTab() Then
        Throw New Exception(mstrError)
      End If
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Function LoadPreviousOrder() As Boolean
    Try
      ' A new order object is built on each call, so calling this again replaces anything left
      ' from an earlier load.
      If Not mobjOrder Is Nothing Then
        mobjOrder = Nothing
      End If
      mobjOrder = New clsCALRODOROrder
      ' On failure, the order object's own error text becomes this form's error.
      If Not mobjOrder.LoadSavedOrder(mstrFilename) Then
        Throw New Exception(mobjOrder.mstrError)
      End If

      If mobjSelItems Is Nothing Then
        mobjSelItems = New clsDESelItems
      End If
      ' Fills the grid's backing table from the order lines, then binds and sizes the grid and
      ' computes the first totals through RefreshGrid.
      mobjSelItems.LoadItemLines(mobjOrder.objLines)
      RefreshGrid()
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Function LoadCustomerTab() As Boolean
    Try
      '********************************************************************************************
      '* Load in all the customers.
      '********************************************************************************************
      lblMessage.Text = ""
      If mobjCustomers Is Nothing Then
        mobjCustomers = New clsCALRODORCustomers
      End If
      '****************************************************************************************
      '* 2008/07/08
      '* Only the selected customer should be loaded.
      '****************************************************************************************
      If mobjCustomers.Count = 0 Then
        lblMessage.Text = "Loading customer..."
        If Not mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, mobjOrder.mstrCustNumber) Then
          Throw New Exception("Could not load customer.")
        End If
      End If
      '*****************************************************************************************
      '* Load the customers number, name and address
      '*****************************************************************************************
      lblCustomer.Text = ""
      ' The collection is indexed from 1. Entries are joined with no separator, so
      ' LoadCustomerDetails relies only on the leading number of the label.
      For intRowsLoop As Integer = 1 To mobjCustomers.Count
        lblCustomer.Text &= mobjCustomers.Item(intRowsLoop).mstrCustNumber & ":" & mobjCustomers.Item(intRowsLoop).mstrCustomer
      Next intRowsLoop

      If Not LoadCustomerDetails() Then
        Throw New Exception(mstrError)
      End If
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Function LoadCustomerDetails() As Boolean
    Try
      If Not mobjCustomer Is Nothing Then
        mobjCustomer = Nothing
        mobjCustomer = New clsCALRODORCustomer
      End If
      ' Val reads leading digits and stops at the colon: a label "1234:ACME" gives 1234, which is
      ' then looked up in the loaded collection.
      mobjCustomer = mobjCustomers.FindCustomer(Val(Me.lblCustomer.Text))
      If mobjCustomer.mstrAddress1 <> strNull Then
        lblAddr1.Text = mobjCustomer.mstrAddress1
      Else
        lblAddr1.Text = ""
      End If
      If mobjCustomer.mstrCity <> strNull Then
        lblCitySt.Text = mobjCustomer.mstrCity
      Else
        lblCitySt.Text = ""
      End If
      ' The state is appended to the city, so with no city the label shows ", " followed by the
      ' state.
      If mobjCustomer.mstrState <> strNull Then
        lblCitySt.Text &= ", " & mobjCustomer.mstrState
      End If
      If mobjCustomer.mstrBranchCode <> strNull Then
        lblWhse.Text = "Default Warehouse: " & mobjCustomer.mstrBranchCode
      Else
        lblWhse.Text = ""
      End If
      If mobjCustomer.mstrSlsmnNo <> strNull Then
        lblSlsmn.Text = "Default Salesman: " & mobjCustomer.mstrSlsmnNo
      Else
        lblSlsmn.Text = ""
      End If
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Function LoadHeaderTab() As Boolean
    Try
      If mobjOrder.mstrOrderNumber <> strNull Then
        txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber
      Else
        txtRemoteOrderNo.Text = ""
      End If
      '*********************************************************************************
      '* Set the order type
      '*********************************************************************************
      Select Case mobjOrder.mstrOrderType
        Case "C"
          txtOrderType.Text = "Credit"
          lblRouteHeader.Text = "Reason"
          If mobjOrder.mstrRoute = strNull Then
            txtRoute.Text = ""
          Else
            ' For credits, the first two characters of the route are dropped and the remainder is
            ' shown as the reason: "01Damaged" shows "Damaged". A route of two characters or fewer
            ' shows blank.
            If mobjOrder.mstrRoute.Length > 2 Then
              txtRoute.Text = mobjOrder.mstrRoute.Substring(2, mobjOrder.mstrRoute.Length - 2)
            Else
              txtRoute.Text = ""
            End If
          End If
          txtRoute.Visible = True
          lblRouteHeader.Visible = True
          txtMessage.Text = mobjOrder.mstrMessage
        Case "R"
          lblRouteHeader.Text = "Route"
          txtOrderType.Text = "Retail Inventory"
          txtRoute.Visible = False
          lblRouteHeader.Visible = False
          txtMessage.Text = mobjOrder.mstrMessage
        Case "P"
          txtOrderType.Text = "Pre-book"
          lblRouteHeader.Text = "Ship Date"
          txtRoute.Visible = True
          lblRouteHeader.Visible = True
          If mobjOrder.mstrMessage = strNull Then
            txtRoute.Text = ""
            txtMessage.Text = ""
          Else
            ' For pre-books, the ship date is the six characters that start at offset 5 of the
            ' message, and the text after offset 11 is the message: "ABCDE123456Rush" gives
            ' "123456" and "Rush". A message of 11 characters or fewer leaves both boxes blank.
            If mobjOrder.mstrMessage.Length > 11 Then
              txtRoute.Text = mobjOrder.mstrMessage.Substring(5, 6)
              txtMessage.Text = mobjOrder.mstrMessage.Substring(11, mobjOrder.mstrMessage.Length - 11)
            Else
              txtRoute.Text = ""
              txtMessage.Text = ""
            End If
          End If
        Case "L"
          lblRouteHeader.Text = "Route"
          txtOrderType.Text = "Labels"
          txtRoute.Visible = False
          lblRouteHeader.Visible = False
          txtMessage.Text = mobjOrder.mstrMessage
        ' Any other code, including a blank one, is shown as a normal order, with the full route
        ' visible.
        Case Else
          lblRouteHeader.Text = "Route"
          txtOrderType.Text = "Order"
          If mobjOrder.mstrRoute = strNull Then
            txtRoute.Text = ""
          Else
            txtRoute.Text = mobjOrder.mstrRoute
          End If
          txtRoute.Visible = True
          lblRouteHeader.Visible = True
          txtMessage.Text = mobjOrder.mstrMessage
      End Select
      If mobjOrder.mstrPONumber <> strNull Then
        txtPO.Text = mobjOrder.mstrPONumber
      Else
        txtPO.Text = ""
      End If
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Function LoadLineItemTab() As Boolean
    Try
      '*** 1.1.6.0
      If objSettings.mblnItemFileUpdated Then
        mobjItems = Nothing
      End If

      If mobjItems Is Nothing Then
        mobjItems = New clsDEItems
      End If
      If mobjItems.intCount = 0 Then
        lblMessage.Text = "Loading Items..."
        If Not mobjItems.LoadItems Then
          Throw New Exception("Could not load items.")
        End If
        ' Shows the loaded count as confirmation, and this text stays until the next message
        ' replaces it.
        lblMessage.Text = "Items Loaded (" & mobjItems.intCount & ")"
      End If
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Sub GetItemDetails(ByVal pstrItemNo As String)
    Try
      Dim intRowsLoop As Integer = 0
      mintItemIndex = -1
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
    End Try
  End Sub
  Private Sub AddItemLine(ByVal pstrQty As String, Optional ByVal pstrUnit As String = " ", Optional ByVal pstrprice As String = "00000", Optional ByVal pstrCReason As String = " ")
    Try
      Dim intTotalItemCnt As Integer = 0
      Dim intItemNoRld As Integer = 0
      Dim intUnitRld As Integer = 0
      If mobjSelItems Is Nothing Then
        mobjSelItems = New clsDESelItems
      End If
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
    End Try
  End Sub
  Private Sub AddNewItemLine(ByVal pstrItemNo As String, ByVal pstrQty As String, Optional ByVal pstrUnit As String = " ", Optional ByVal pstrprice As String = "00000", Optional ByVal pstrCReason As String = " ")
    Try
      Dim intTotalItemCnt As Integer = 0
      Dim intItemNoRld As Integer = 0
      Dim intUnitRld As Integer = 0
      If mobjSelItems Is Nothing Then
        mobjSelItems = New clsDESelItems
      End If
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
    End Try
  End Sub
  Private Sub AddToGrid()
    ' Adds one blank row for each selected item and then fills them. Grid rows count from 0, while
    ' the collection's Item index counts from 1, hence the +1 on every lookup.
    dgLines.Rows.Add(mobjSelItems.intCount)

    For intRowsLoop As Integer = 0 To mobjSelItems.intCount - 1
      Try
        Dim drRow As DataGridViewRow
        drRow = New DataGridViewRow
        drRow = dgLines.Rows(intRowsLoop)
        ' The line number shown is the zero-based row index.
        drRow.Cells(enumLineColumns.inteLineNo).Value = intRowsLoop
        drRow.Cells(enumLineColumns.inteItemNo).Value = mobjSelItems.Item(intRowsLoop + 1).strItemNum
        drRow.Cells(enumLineColumns.inteItem).Value = mobjSelItems.Item(intRowsLoop + 1).strItemDesc
        drRow.Cells(enumLineColumns.inteQty).Value = mobjSelItems.Item(intRowsLoop + 1).strQty
        ' A unit of 1 to 4 picks the matching unit of measure from the item. Any other value falls
        ' back to the item's standard selling unit, and if that is not 1 to 4 either, a single
        ' space is shown.
        Select Case mobjSelItems.Item(intRowsLoop + 1).strUnit
          Case 1
            drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM1
          Case 2
            drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM2
          Case 3
            drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM3
          Case 4
            drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM4
          Case Else
            Select Case mobjSelItems.Item(intRowsLoop + 1).objDEItem.strStdSell
              Case 1
                drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM1
              Case 2
                drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM2
              Case 3
                drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM3
              Case 4
                drRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intRowsLoop + 1).objDEItem.strUM4
              Case Else
                drRow.Cells(enumLineColumns.inteUM).Value = " "
            End Select
        End Select
      Catch ex As Exception
        mstrError = ex.Message
        lblMessage.Text = mstrError
      End Try

    Next intRowsLoop
  End Sub
  Private Sub RefreshGrid()
    Try

      ' Binding replaces the grid's rows with the table's rows, so the grid always reflects
      ' mobjSelItems after this call.
      dgLines.DataSource = mobjSelItems.dtItems
      dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
      ' Column settings are made by column name. If any named column is missing, the remaining
      ' settings are skipped silently, but binding and totals still go ahead.
      Try
        dgLines.Columns("Line").Width = 40
        ' The warehouse column is shown only when the settings allow more than one warehouse.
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
        dgLines.Columns("CR").Visible = False
      Catch ex As Exception
      End Try
      ' Totals are recomputed from the newly bound rows.
      LoadTotalTab()
    Catch ex As Exception
      mstrError = ex.Message
      strMessage(mstrError, 1)
    End Try
  End Sub
  Private Function LoadTotalTab() As Boolean
    Try
      Dim lngPiecesOrdered As Integer = 0
      Dim intRowsLoop As Integer '*** 1.1.7.0
      strMessage("")
      ' The item count is the number of grid rows. The piece count is the sum of Val of each
      ' non-empty Qty cell: Qty values "3", "2" and "" give 5. Val also reads leading digits, so
      ' "12ea" counts as 12.
      lblItemCnt.Text = dgLines.RowCount
      lblPieceCnt.Text = "0"
      lngPiecesOrdered = 0
      For intRowsLoop = 0 To dgLines.RowCount - 1 '***1.1.7.0 Change from with MSHFlexgrid.MSH2
        If dgLines.Rows(intRowsLoop).Cells("Qty").Value <> strNull Then '***1.1.7.0 Change from with MSHFlexgrid.TextArray
          lngPiecesOrdered += Val(dgLines.Rows(intRowsLoop).Cells("Qty").Value) '***1.1.7.0 Change from with MSHFlexgrid.TextArray
        End If
      Next intRowsLoop
      lblPieceCnt.Text = lngPiecesOrdered.ToString
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      lblMessage.Text = mstrError
      Return False
    End Try
  End Function
  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    Me.Close()
  End Sub
  ''' <summary>
  ''' A positive color code shows the message in red. Any other value shows it in black. Blank
  ''' messages clear the label but are not logged.
  ''' </summary>
  Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
    Dim cColor As System.Drawing.Color = System.Drawing.Color.Black
    If pintColor > 0 Then
      cColor = System.Drawing.Color.Red
      If pstrMessage.Trim.Length > 0 Then
        ' Red messages and black messages are logged under different codes.
        objEvents.WriteToLog(500, "Message : " & pstrMessage)
      End If

    Else
      If pstrMessage.Trim.Length > 0 Then
        objEvents.WriteToLog(600, "Message : " & pstrMessage)
      End If
    End If
    ' The handler repeats the same assignments, so a failure here is simply tried a second time.
    Try
      lblMessage.Text = pstrMessage
      lblMessage.ForeColor = cColor
    Catch ex As Exception
      lblMessage.Text = pstrMessage
      lblMessage.ForeColor = cColor
    End Try
  End Sub
  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Try
      Dim strFilePath As String
      ' The install path is joined without adding a separator, so it must already end with one for
      ' the help path to resolve.
      strFilePath = objSettings.strInstallPath & "DEHelp\DEOrderView.pdf"
      If System.IO.File.Exists(strFilePath) Then
        OpenDocument(strFilePath)
      Else
        Throw New Exception("Help file has not been installed.")
      End If
    Catch ex As Exception
      ' Resets the cursor before showing the error in red, so an error never leaves the pointer in
      ' a busy state.
      Me.Cursor = Cursors.Arrow
      mstrError = ex.Message
      strMessage(mstrError, 1)
    End Try

  End Sub
  Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
    Try
      ' The hover hint is shown in black and logged. MouseLeave clears it with an empty message,
      ' which is not logged.
      strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
    Catch ex As Exception
      strMessage("")
    End Try

  End Sub
  Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
    Try
      strMessage("")
    Catch ex As Exception
      strMessage("")
    End Try
  End Sub
End Class
