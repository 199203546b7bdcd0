' Header and line-item entry for an order form: the order type, route/reason/ship date, PO,
' message and warehouse, then item/UPC numbers, quantities and units that become order lines.
' LoadHeaderTab copies mobjOrder into the header controls, and the order-type combo turns its
' choice back into the one-letter mobjOrder.mstrOrderType. The combo also sets the length limits
' (mintRouteLength, mintMsgLength) that the text boxes' KeyPress handlers enforce. An item moves
' from txtItemNo through ValidateItem and GetItemDetails, which fills mobjItem and cboItemUnit,
' then through txtQty and ValidateQty to AddItemLine, which adds it to or merges it into
' mobjSelItems, redraws the grid and clears the entry fields. Edits set mblnChanged only while
' mblnLoading is False, and caught errors go to mstrError, usually also shown through strMessage.
Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

#Region "Module Level Variables"

#End Region
#Region "Tabs & Header"
    ''' <summary>
    ''' Returns False only when an exception is thrown; if the order types cannot be loaded, only
    ''' mstrError is set and loading continues, so the result is still True.
    ''' </summary>
    Private Function LoadHeaderTab() As Boolean
        Try
            strMessage("", 0)
            If Not LoadOrderTypesCBO(cboOrderType, mobjOrder.mstrOrderType) Then
                mstrError = "Could not load order types."
            End If
            ' The route and PO boxes are enabled from settings alone, whatever the order type.
            txtRoute.Enabled = objSettings.blnAllowRoutes
            txtPO.Enabled = objSettings.blnAllowPOs
            ' The stored type letter picks the combo text and decides how the stored route and
            ' message are split between txtRoute and txtMessage; only the C, P and O branches
            ' write txtRoute, so the L, A, R and unknown-letter branches leave it as it was.
            Select Case mobjOrder.mstrOrderType
                Case "C"
                    cboOrderType.SelectedItem = "Credit"
                    lblRouteHeader.Text = "Reason"
                    ' For a credit the first two characters of the stored route are dropped and
                    ' the rest is shown as the reason, e.g. "ABCD" shows "CD"; a route of two
                    ' characters or fewer shows empty.
                    If mobjOrder.mstrRoute.Length > 2 Then
                        txtRoute.Text = mobjOrder.mstrRoute.Substring(2, mobjOrder.mstrRoute.Length - 2)
                    Else
                        txtRoute.Text = ""
                    End If
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "P"
                    cboOrderType.SelectedItem = "Pre-book"
                    lblRouteHeader.Text = "Ship Date"
                    ' A pre-book message that begins with "SHIP " holds the ship date in
                    ' characters 5 to 10 and the message text from character 11 on, e.g. "SHIP
                    ' 123456HELLO" gives route "123456" and message "HELLO"; such a message
                    ' shorter than 11 characters makes Substring throw, and the method returns
                    ' False.
                    If mobjOrder.mstrMessage.IndexOf("SHIP ") = 0 Then
                        txtRoute.Text = mobjOrder.mstrMessage.Substring(5, 6)
                        txtMessage.Text = mobjOrder.mstrMessage.Substring(11, mobjOrder.mstrMessage.Length - 11)
                    Else
                        txtRoute.Text = ""
                        txtMessage.Text = mobjOrder.mstrMessage.Trim
                    End If
                Case "L"
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "Labels"
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "A"
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "Auto Labels"
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "R"
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "Retail Inventory"
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "O"
                    cboOrderType.SelectedItem = "Order"
                    lblRouteHeader.Text = "Route"
                    txtRoute.Text = mobjOrder.mstrRoute.Trim
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                ' An unknown type letter is displayed as an Order with the Route label.
                Case Else
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = "Order"
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
            End Select
            ' The order number and PO are copied for every order type.
            txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber
            txtPO.Text = mobjOrder.mstrPONumber.Trim
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Marks the order changed (outside loading), resets the quantity box and stores the first
    ''' letter of the chosen text as the order type, so "Pre-book" gives "P", "Auto Labels" "A" and
    ''' "Retail Inventory" "R", the same letters LoadHeaderTab reads. It then sets the route label,
    ''' the route and message limits used by the KeyPress handlers, and which unit controls are
    ''' shown.
    ''' </summary>
    Private Sub cboOrderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOrderType.SelectedIndexChanged
        Try
            If mblnLoading = False Then
                mblnChanged = True
            End If
            ' Quantity is reset and re-enabled first, so only the two label types end up with it
            ' disabled.
            txtQty.Text = ""
            txtQty.Enabled = True
            If mobjOrder.mstrOrderType <> cboOrderType.Text.Substring(0, 1) Then
                mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            End If
            Select Case cboOrderType.Text
                Case "Order"
                    mstrRouteHeader = "Route"
                    mintRouteLength = 6
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    ' Types without a unit choice put cboUnit back to its first entry; LoadUnitCBO
                    ' later checks cboUnit for "Unit 1" to preselect the item's unit-1 entry.
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                Case "Credit"
                    mstrRouteHeader = "Reason"
                    mintRouteLength = 4
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = True
                    ' Credit and Retail Inventory set cboUnit to index 1, so cboUnit must hold at
                    ' least two entries; otherwise the assignment throws and is caught below.
                    If objSettings.blnDefaultCreditsToUM1 = True Then
                        cboUnit.SelectedIndex = 1
                    Else
                        cboUnit.SelectedIndex = 0
                    End If
                    lblUnit.Visible = True
                Case "Labels"
                    ' A route length of 0 makes txtRoute_KeyPress refuse every key other than
                    ' backspace and Enter.
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                    ' Label orders fix the quantity at 1 and disable the box; txtItemNo_KeyDown
                    ' then adds the line straight from the item box when Enter is pressed.
                    txtQty.Text = "1"
                    txtQty.Enabled = False
                Case "Auto Labels"
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                    txtQty.Text = "1"
                    txtQty.Enabled = False
                Case "Pre-book"
                    mstrRouteHeader = "Ship Date"
                    mintRouteLength = 6
                    ' Pre-book allows a six-character ship date in the route box and limits the
                    ' message to 12 characters instead of 22.
                    mintMsgLength = 12
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                Case "Retail Inventory"
                    mstrRouteHeader = "Reason"
                    ' Retail Inventory hides the route box with a limit of 0 and shows the unit
                    ' choice set to its second entry.
                    mintRouteLength = 0
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = True
                    cboUnit.SelectedIndex = 1
                    lblUnit.Visible = True
                Case Else
                    mstrRouteHeader = "Route"
                    mintRouteLength = 6
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    ''' <summary>
    ''' Entering any header text box clears the status line.
    ''' </summary>
    Private Sub txtRoute_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRoute.Enter
        strMessage("", 0)
    End Sub

    ''' <summary>
    ''' The limit is checked against the trimmed text before the key is applied. Once that length
    ''' reaches mintRouteLength, every key except backspace and Enter is refused, including typing
    ''' over a selection. Enter is swallowed and sent on as Tab to move focus. Any key, even a
    ''' refused one, marks the order changed when not loading.
    ''' </summary>
    Private Sub txtRoute_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoute.KeyPress
        Try
            Dim strValue As String
            strValue = txtRoute.Text.Trim
            If mblnLoading = False Then
                mblnChanged = True
            End If
            Select Case Asc(e.KeyChar)
                Case 8
                    'Allow backspace to be used
                Case 13
                    e.Handled = True
                    SendKeys.Send(vbTab)
                    Exit Sub
                Case Else
                    If strValue.Length >= mintRouteLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrRouteHeader & " cannot be greater than " & mintRouteLength.ToString & " characters.", 0)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub txtPO_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPO.Enter
        strMessage("", 0)
    End Sub

    ''' <summary>
    ''' Follows the same rules as the route box, using mintPOLength and mstrPOHeader;
    ''' cboOrderType_SelectedIndexChanged does not change either of them.
    ''' </summary>
    Private Sub txtPO_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPO.KeyPress
        Try
            Dim strValue As String
            strValue = txtPO.Text.Trim
            If mblnLoading = False Then
                mblnChanged = True
            End If
            Select Case Asc(e.KeyChar)
                Case 8
                    'Allow backspace to be used
                Case 13
                    e.Handled = True
                    SendKeys.Send(vbTab)
                    Exit Sub
                Case Else
                    If strValue.Length >= mintPOLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrPOHeader & " cannot be greater than " & mintPOLength.ToString & " characters.", 0)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub txtMessage_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessage.Enter
        strMessage("", 0)
    End Sub

    ''' <summary>
    ''' Follows the same rules as the route box, with the per-type mintMsgLength (22, or 12 for
    ''' Pre-book) and mstrMsgHeader.
    ''' </summary>
    Private Sub txtMessage_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        Try
            Dim strValue As String
            strValue = txtMessage.Text.Trim
            If mblnLoading = False Then
                mblnChanged = True
            End If
            Select Case Asc(e.KeyChar)
                Case 8
                    'Allow backspace to be used
                Case 13
                    e.Handled = True
                    SendKeys.Send(vbTab)
                    Exit Sub
                Case Else
                    If strValue.Length >= mintMsgLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrMsgHeader & " cannot be greater than " & mintMsgLength.ToString & " characters.", 0)
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Any choice other than the current default warehouse is either refused and reverted when the
    ''' grid already has lines, or saved as the new default, so objSettings.strDefaultWarehouse
    ''' follows the combo. Reverting sets the text back to the default, so if the event fires again
    ''' it finds nothing different. Errors here are recorded in mstrError without a status message.
    ''' </summary>
    Private Sub cboWarehouse_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboWarehouse.SelectedIndexChanged
        Try
            If mblnLoading = False Then
                mblnChanged = True
            End If
            If cboWarehouse.Text <> objSettings.strDefaultWarehouse Then
                If dgLines.Rows.Count > 0 Then
                    MsgBox("Warehouse cannot be changed once lines are added to the order.  Create a new order or delete the existing lines.", MsgBoxStyle.Information, "Warehouse Change Not Allowed")
                    cboWarehouse.Text = objSettings.strDefaultWarehouse
                Else
                    objSettings.strDefaultWarehouse = cboWarehouse.Text
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
#End Region
#Region "Selected Items Tab"
    ''' <summary>
    ''' Drops the cached item or UPC collection when settings report that its file was updated. The
    ''' UPC collection is rebuilt at once; the item collection is rebuilt and loaded only when it is
    ''' empty. Returns False when loading fails.
    ''' </summary>
    Private Function LoadLineItemTab() As Boolean
        Try
            lblCustomer.Text = CStr(cboCustomer.SelectedItem)
            'Create a new Items collection If the item file has been updated
            If objSettings.mblnItemFileUpdated = True Then
                mobjItems = Nothing
            End If
            'Create a new UPC collection if the UPC file has been updated
            If objSettings.mblnUPCFileUpdated = True Then
                mobjUPCs = Nothing
                mobjUPCs = New clsCALRODORUpcs
            End If
            If mobjItems Is Nothing Then
                mobjItems = New clsDEItems
            End If
            ' A count of zero covers both a newly created collection and one that has not loaded
            ' yet; a failed LoadItems throws, which ends in the status error and False.
            If mobjItems.intCount = 0 Then
                strMessage("Loading Items...", 0)
                If Not mobjItems.LoadItems Then
                    Throw New Exception("Could not load items.")
                Else
                    strMessage("Items Loaded (" & mobjItems.intCount & ")", 0)
                End If
            End If
            strMessage("Right-click on item line in grid to Change or Delete.", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' With quantity enabled, Enter moves to the quantity box with its text selected. For label
    ''' types, where quantity is disabled, Enter sets quantity to 1 and runs ValidateItem and
    ''' ValidateQty together, adding the line at once.
    ''' </summary>
    Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        Try
            Dim strItemNo, strQty As String
            strItemNo = txtItemNo.Text.Trim
            strQty = txtQty.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    If txtQty.Enabled = True Then
                        txtQty.Focus()
                        txtQty.Select(0, strQty.Length)
                        Exit Sub
                    Else
                        txtQty.Text = "1"
                        mblnChanged = True
                        Call ValidateItem()
                        Call ValidateQty()
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the item box by any route (Tab, mouse or Enter), so the item is
    ''' looked up however the user moves on.
    ''' </summary>
    Private Sub txtItemNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.Validated
        Call ValidateItem()
    End Sub
    ''' <summary>
    ''' Focus moves to the quantity box before the lookup; an empty item number does no lookup and
    ''' leaves mobjItem as it was.
    ''' </summary>
    Private Sub ValidateItem()
        Try
            Dim strValue As String
            strValue = txtItemNo.Text.Trim
            txtQty.Focus()
            txtQty.Select(0, strValue.Length)
            If strValue.Length > 0 Then
                Call GetItemDetails()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Allows only digits, backspace and Enter. Enter is swallowed here because KeyDown handles it.
    ''' The selected length is subtracted before the limit check, so with 13 digits and 3 selected,
    ''' 10 is under the limit and the digit is accepted to replace the selection.
    ''' </summary>
    Private Sub txtItemNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        Try

            Dim strValue As String
            strValue = txtItemNo.Text.Trim
            Dim strField As String
            strField = "Item/UPC Number"
            Dim intMax As Integer
            intMax = 15
            ' The later assignment is the one in force, so at most 13 digits are allowed.
            intMax = 13
            Select Case e.KeyChar
                Case ChrW(Keys.Return)
                    e.Handled = True
                Case ChrW(Keys.Back)
                Case ChrW(Keys.D0), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), _
                      ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9)
                    If strValue.Length - txtItemNo.SelectionLength >= intMax Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(strField & " cannot be greater than " & intMax.ToString & " numbers.", 0)
                        Exit Sub
                    End If
                    Exit Sub
                Case Else
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    Exit Sub
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Looks the number up first among items of the chosen warehouse, then through
    ''' FindViaCALRODORLogic. The result replaces mobjItem, which AddItemLine later reads. A number
    ''' found in neither lookup is kept in mstrSelItemNo and still gets a unit list, so it can be
    ''' added as a new item.
    ''' </summary>
    Private Sub GetItemDetails()
        Try
            If mobjItem Is Nothing Then
                mobjItem = New clsDEItem
            End If
            ' blnNewItem False means the number matched an item in the chosen warehouse. Otherwise
            ' the number is tried again through FindViaCALRODORLogic.
            mobjItem = mobjItems.FindWhseItem(cboWarehouse.Text, txtItemNo.Text.Trim)
            If mobjItem.blnNewItem = False Then
                lblItemDescription.Text = mobjItem.strItemDesc
                ' Only Order-type ("O") orders refuse items with status D or I. mobjItem is
                ' cleared so that a following AddItemLine stops at "Select item first", and the
                ' item number is reselected for retyping.
                If mobjOrder.mstrOrderType = "O" And (mobjItem.strItemStatus = "D" Or mobjItem.strItemStatus = "I") Then
                    'inactive item
                    MsgBox("This item is inactive and cannot added.")
                    PlayBeep()
                    mobjItem = Nothing
                    txtItemNo.Select(0, txtItemNo.Text.Length)
                    txtItemNo.Focus()
                    Exit Sub
                End If
                LoadUnitCBO(mobjItem)
            Else
                mobjItem = mobjItems.FindViaCALRODORLogic(txtItemNo.Text.Trim, "None")
                ' A strNull description means the second lookup found nothing; the item is flagged
                ' new so it takes the not-in-item-file branch below.
                If mobjItem.strItemDesc Is strNull Then
                    PlayBeep()
                    mobjItem.blnNewItem = True
                End If

                If mobjItem.blnNewItem = False Then
                    lblItemDescription.Text = mobjItem.strItemDesc
                    If mobjOrder.mstrOrderType = "O" And (mobjItem.strItemStatus = "D" Or mobjItem.strItemStatus = "I") Then
                        'inactive item
                        MsgBox("This item is inactive and cannot added.")
                        PlayBeep()
                        mobjItem = Nothing
                        txtItemNo.Select(0, txtItemNo.Text.Length)
                        txtItemNo.Focus()
                        Exit Sub
                    End If
                    LoadUnitCBO(mobjItem)
                Else
                    ' The typed number is kept for AddItemLine, which uses it to fill or add the
                    ' unknown item.
                    mstrSelItemNo = txtItemNo.Text.Trim
                    lblItemDescription.Text = "New Item Not in Item File"
                    LoadUnitCBO(mobjItem)
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Builds unit entries as "digit-name", which AddItemLine turns back into the digit with Val.
    ''' Entry 0 is always standard sell. Units 1 to 4 are added when their flag is "Y" and they are
    ''' not the standard sell unit, except that Credit always lists unit 1. E.g. std sell "2" with
    ''' U1ss and U2ss "Y" and U3ss and U4ss "N" gives "0-Standard Sell" and "1-" plus UM1; unit 2 is
    ''' left out as the standard.
    ''' </summary>
    Private Function LoadUnitCBO(ByVal pobjItem As clsDEItem) As Boolean
        Try
            cboItemUnit.Items.Clear()
            cboItemUnit.Items.Add("0-Standard Sell")
            If cboOrderType.SelectedItem = "Credit" Then
                cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
            Else
                If pobjItem.strU1ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "1" Then
                    cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                End If
            End If
            If pobjItem.strU2ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "2" Then
                cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
            End If
            If pobjItem.strU3ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "3" Then
                cboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            End If
            If pobjItem.strU4ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "4" Then
                cboItemUnit.Items.Add("4-" & pobjItem.strUM4)
            End If
            ' IndexOf returns -1 when no "1-" entry was added, e.g. when unit 1 is the standard
            ' sell unit, and Math.Max turns that into index 0.
            If cboUnit.SelectedItem = "Unit 1" Then
                ' Unit 1's entry, or the standard entry where unit 1 is not listed beside it.
                cboItemUnit.SelectedIndex = Math.Max(cboItemUnit.Items.IndexOf("1-" & pobjItem.strUM1), 0)
            Else
                cboItemUnit.SelectedIndex = 0
            End If


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Function
    Private Function LoadUnitCBO() As Boolean
        Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Function
    ''' <summary>
    ''' Enter validates the quantity, which adds the line when it is nonzero; any key marks the
    ''' order changed when not loading.
    ''' </summary>
    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        Try
            Dim strQty, strItemNo As String
            strItemNo = txtItemNo.Text
            strQty = txtQty.Text.Trim
            If mblnLoading = False Then
                mblnChanged = True
            End If
            Select Case e.KeyCode
                Case Keys.Enter

                    Call ValidateQty()

                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' An empty quantity does nothing. A value whose Val is nonzero adds the line and returns to
    ''' the item box with the old number selected (its length is read before AddItemLine clears it).
    ''' A zero such as "0" or "000" beeps and reselects the quantity.
    ''' </summary>
    Private Sub ValidateQty()
        Dim strItemNo, strQty As String
        strItemNo = txtItemNo.Text
        strQty = txtQty.Text.Trim
        If strQty.Length > 0 Then
            If Val(strQty) <> 0 Then
                AddItemLine()
                txtItemNo.Focus()
                txtItemNo.Select(0, strItemNo.Length)
            Else
                PlayBeep()
                strMessage("Invalid quantity", 0)
                txtQty.Focus()
                txtQty.Select(0, strQty.Length)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Accepts only digits, up to 3 of them, so quantities run from 0 to 999; as in the item box,
    ''' selected text is subtracted before the limit check.
    ''' </summary>
    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        Try
            Dim strValue As String
            strValue = txtQty.Text.Trim
            Dim strField As String
            strField = "Quantity"
            Dim intMax As Integer
            intMax = 3
            Select Case e.KeyChar
                Case ChrW(Keys.Return)
                    e.Handled = True
                Case ChrW(Keys.Back)
                Case ChrW(Keys.D0), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), _
                      ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9)
                    If strValue.Length - txtQty.SelectionLength >= intMax Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(strField & " cannot be greater than " & intMax.ToString & " numbers.", 0)
                        Exit Sub
                    End If
                    Exit Sub
                Case Else
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    Exit Sub
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in the unit combo adds the line directly with the current quantity; this path does not
    ''' go through ValidateQty.
    ''' </summary>
    Private Sub cboItemUnit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItemUnit.KeyDown
        Try
            Dim strItemNo As String
            strItemNo = txtItemNo.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    Call AddItemLine()
                    txtItemNo.Focus()
                    txtItemNo.Select(0, strItemNo.Length)
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Enter is marked handled so the combo does not process the Return character itself.
    ''' </summary>
    Private Sub cboItemUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboItemUnit.KeyPress
        Try
            Select Case e.KeyChar
                Case ChrW(Keys.Return)
                    e.Handled = True
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the current mobjItem with the chosen unit and the typed quantity to mobjSelItems, or
    ''' merges it into an existing line for the same item and unit. It then redraws the grid and
    ''' clears the entry fields and mobjItem.
    ''' </summary>
    Private Sub AddItemLine()
        Try
            'Add the new item to the temp items ready for sending
            Dim blnFound As Boolean = False
            Dim intCurrQty As Integer = 0
            Dim intNewQty As Integer = 0
            Dim intResultQty As Integer = 0
            Dim strUnit As String
            ' Val reads the leading digit of the unit entry, e.g. "2-" plus UM2 gives "2" and
            ' "0-Standard Sell" gives "0"; a blank combo also gives "0".
            strUnit = CStr(Val(cboItemUnit.Text))
            Dim ObjSelItem As New clsDESelItem
            If mobjSelItems Is Nothing Then
                mobjSelItems = New clsDESelItems
            End If
            If mobjItem Is Nothing Then
                MsgBox("Select item first")
                Exit Sub
            End If
            ' An item with no number is filled from the typed number kept by GetItemDetails;
            ' blnFound then stops the quantity sound from playing for it below.
            If mobjItem.strItemNum = strNull Then
                blnFound = True
                mobjItem.FillNew(mstrSelItemNo)
                PlayBeep()
            End If
            ' Lines are matched on item number and unit together, so the same item in two units
            ' becomes two lines.
            ObjSelItem = mobjSelItems.FindItemUnit(mobjItem.strItemNum, strUnit)
            If ObjSelItem.blnNewItem = True Then
                'Item/unit combo is not on the order
                intNewQty = CInt(Val(txtQty.Text))
                ' If the item still has no number after FillNew, the line is added by the typed
                ' number through AddNew instead.
                If mobjItem.strItemNum <> strNull Then
                    mobjSelItems.Add(mobjItem, strUnit, CStr(intNewQty))
                    If blnFound = False Then
                        PlaySound(intNewQty.ToString)
                    End If

                Else
                    mobjSelItems.AddNew(mstrSelItemNo, strUnit, CStr(intNewQty))
                End If

            Else
                ' intResultQty is used only for the sound, e.g. an existing line of 4 and a typed
                ' 3 plays "7"; UpdateQty is given only the typed 3.
                intCurrQty = CInt(Val(ObjSelItem.strQty))
                intNewQty = CInt(Val(txtQty.Text))
                intResultQty = intCurrQty + intNewQty
                ' With chkQtyEntry checked the user is asked before merging, and a "No" leaves the
                ' line unchanged; unchecked, the quantity is merged without asking.
                If chkQtyEntry.Checked = True Then
                    If MsgBox("Would you like to add " & intNewQty.ToString & " to the existing quantity of " & intCurrQty.ToString & "?", MsgBoxStyle.YesNo, "Item Already on the Order") = vbYes Then
                        If mobjSelItems.UpdateQty(mobjItem.strItemNum, strUnit, CStr(intNewQty)) = False Then
                            PlayBeep()
                            strMessage("Quantity was not added to existing line.", 0)
                        Else
                            PlaySound("QtyUpdated")
                        End If
                    Else
                        strMessage("Quantity was not added to existing line.", 0)
                    End If
                Else
                    Call mobjSelItems.UpdateQty(mobjItem.strItemNum, strUnit, CStr(intNewQty))
                    PlaySound(intResultQty.ToString)
                End If

            End If
            ' This runs on every path, including a declined or failed merge, so the typed item and
            ' quantity are always cleared, and the item is taken only once.
            Call RefreshGrid()
            txtItemNo.Text = ""
            txtQty.Text = ""
            lblItemDescription.Text = ""
            mobjItem = Nothing

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region
End Class
