' Loads and shows the order-edit dialog, and fills and handles its customer tab. Dialog_Load loads
' the item list and the warehouse list, then either an existing order from file or a new numbered
' order, then the four tabs in order, and finally calls ShowDialog. The customer tab picks one of
' three loaders from the settings mode. Each loader fills cboCustomer with "name padded to 35 :
' number" entries, and the selection handler splits these entries on the colon to load the
' customer's details. Most helpers report failure by returning False with the text in mstrError,
' and Dialog_Load turns that into an exception so the remaining load steps are skipped.
Option Explicit On

Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entry point for the form: a blank or whitespace pstrOrdNum opens a new order, otherwise the
    ''' order in pstrOrdFilename is loaded. Because it ends with the modal ShowDialog, the call
    ''' returns only after the user closes the form. Any exception thrown inside, including one
    ''' raised from a helper's False result, ends loading early and is reported through
    ''' strMessageBox.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pstrOrdNum As String, _
                      ByVal pstrOrdFilename As String)

        Try
            ' While mblnLoading is True, cboCustomer_SelectedIndexChanged does not set
            ' mblnChanged, so filling the combos during load does not mark the order as edited.
            mblnLoading = True

            If (objSettings.blnWriteToLog = True) Then
                strMessageBox("Loading- setting icon", 1)
            End If

            Try
                ' A failure to set the icon is only recorded in mstrError and loading continues.
                Me.Icon = objSettings.ico
            Catch ex As Exception
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- setting icon", 1)
                End If
                mstrError = ex.Message
            End Try

            strMessage("", 0)
            lblItemDescription.Text = ""

            cboUnit.Items.Clear()
            cboUnit.Items.Add("Distributor Selling Unit")
            cboUnit.Items.Add("Unit 1")

            ' Index 1 is "Unit 1" and index 0 is "Distributor Selling Unit", matching the order of
            ' the two Add calls above.
            If (objSettings.blnDefaultCreditsToUM1 = True) Then
                cboUnit.SelectedIndex = 1
            Else
                cboUnit.SelectedIndex = 0
            End If

            'Force this to load the default UI
            objSettings.blnMultipleWarehouse = True

            If (objSettings.blnWriteToLog = True) Then
                strMessageBox("Loading- Items", 1)
            End If

            ' Items must load before any order, because order lines are checked against mobjItems.
            ' A failure here stops the whole load.
            If (LoadItems() = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- Items", 1)
                End If
                Throw New System.Exception(mstrError)
            End If

            If (objSettings.blnWriteToLog = True) Then
                strMessageBox("Loading- Warehouse", 1)
            End If

            ' Unlike the other load steps, a warehouse failure only sets mstrError and loading
            ' continues with whatever the combo holds.
            If (LoadWarehouseCBO(cboWarehouse) = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- Warehouse", 1)
                End If
                mstrError = "Could not warehouse."
            End If

            ' Since blnMultipleWarehouse was forced to True above, this branch shows the warehouse
            ' label and combo when the dialog is opened through this method.
            If (objSettings.blnMultipleWarehouse = True) Then
                lblWarehouse.Visible = True
                cboWarehouse.Visible = True
            Else
                lblWarehouse.Visible = False
                cboWarehouse.Visible = False
            End If

            mstrOrdNum = pstrOrdNum
            mstrFilename = pstrOrdFilename

            ' For example, pstrOrdNum "  " trims to length 0 and takes the new-order path, while
            ' "17" loads the previous order from pstrOrdFilename.
            If (mstrOrdNum.Trim.Length > 0) Then
                Me.Text = gstrAppName & " - Order Edit"
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("Loading- previous order", 1)
                End If

                If (LoadPreviousOrder() = False) Then
                    If (objSettings.blnWriteToLog = True) Then
                        strMessageBox("*** Error Loading- previous order", 1)
                    End If
                    Throw New System.Exception(mstrError)
                End If

            Else
                Me.Text = gstrAppName & " - New Order"

                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("Loading- new order", 1)
                End If

                If (LoadNewOrder() = False) Then
                    If (objSettings.blnWriteToLog = True) Then
                        strMessageBox("*** Error Loading- new order", 1)
                    End If
                    Throw New System.Exception(mstrError)
                End If
            End If


            If (objSettings.blnWriteToLog = True) Then
                strMessageBox("Loading- tabs", 1)
            End If

            ' The tabs load after the order because the salesman and corporate customer loaders
            ' read mobjOrder.mstrCustNumber, which must already exist.
            If (LoadCustomerTab() = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- customer tab", 1)
                End If
                Throw New System.Exception(mstrError)
            End If

            If (LoadHeaderTab() = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- header tab", 1)
                End If
                Throw New System.Exception(mstrError)
            End If

            If (LoadLineItemTab() = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- line tab", 1)
                End If
                Throw New System.Exception(mstrError)
            End If

            If (LoadTotalTab() = False) Then
                If (objSettings.blnWriteToLog = True) Then
                    strMessageBox("*** Error Loading- total tab", 1)
                End If
                Throw New System.Exception(mstrError)
            End If

            ' Gives the same button caption that ssTabs_SelectedIndexChanged would give, for
            ' whichever tab is selected when loading ends.
            If (ssTabs.SelectedIndex = 0) Then
                btnSave.Text = "&Next"
            Else
                btnSave.Text = "&Save"
            End If

            ' Cleared before ShowDialog so that customer changes made by the user from here on set
            ' mblnChanged.
            mblnLoading = False

            Try
                ' Reading the printing setting is wrapped so that a failure simply hides the print
                ' button.
                btnPrint.Visible = objSettings.blnEnableOrderPrinting
            Catch ex As Exception
                btnPrint.Visible = False
                mstrError = ex.Message
            End Try


            Try
                btnSaveAsOS.Visible = False
            Catch ex As Exception
                btnSaveAsOS.Visible = False
                mstrError = ex.Message
            End Try

            Try
            Catch ex As Exception
                btnPrintLabels.Visible = False
                mstrError = ex.Message
            End Try


            If (objSettings.blnWriteToLog = True) Then
                strMessageBox("Show Dialog", 1)
            End If
            ' Modal call: code after this line runs only once the form closes.
            Me.ShowDialog()


        Catch ex As Exception
            ' Catches both real exceptions and the ones raised above from helper failures, so
            ' every load error is shown to the user once.
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' The first tab's button advances to the next tab; on any other tab the same button saves.
    ''' </summary>
    Private Sub ssTabs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ssTabs.SelectedIndexChanged
        If (ssTabs.SelectedIndex = 0) Then
            btnSave.Text = "&Next"
        Else
            btnSave.Text = "&Save"
        End If
    End Sub

#Region " Load Items "

    ''' <summary>
    ''' Creates the item collection only on first use and reuses it afterwards. It returns False
    ''' with mstrError holding the collection's own error text when the load fails.
    ''' </summary>
    Private Function LoadItems() As Boolean

        Try
            If (mobjItems Is Nothing = True) Then
                mobjItems = New clsDEItems
            End If

            strMessage("Loading Items...", 0)
            If (mobjItems.LoadItems = False) Then
                Throw New System.Exception("Could not load items. " & mobjItems.strError)
            End If


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function




#End Region

#Region " Previous Order "

    ''' <summary>
    ''' Always builds a fresh order object and fills it from mstrFilename. The order's lines are
    ''' then copied into mobjSelItems for the grid.
    ''' </summary>
    Private Function LoadPreviousOrder() As Boolean

        Try
            If (mobjOrder Is Nothing = False) Then
                mobjOrder = Nothing
            End If
            mobjOrder = New clsCALRODOROrder()

            ' The order's own error text is rethrown so that it reaches mstrError and Dialog_Load.
            If (mobjOrder.LoadOrder(mstrFilename) = False) Then
                Throw New System.Exception(mobjOrder.mstrError)
            End If

            If (mobjSelItems Is Nothing = True) Then
                mobjSelItems = New clsDESelItems()
            End If
            ' The selected-items collection is created once and then loaded from the order's
            ' lines, and RefreshGrid displays them.
            mobjSelItems.LoadItemLines(mobjOrder.objLines)
            RefreshGrid()

            ' An order just read from file has no unsaved edits.
            mblnChanged = False

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the line's fields into locals and makes sure the item list is loaded when it is
    ''' empty. Errors are shown through strMessage and not rethrown, so the loop in LoadNewOrder
    ''' goes on to the next line.
    ''' </summary>
    Private Sub AddItemLine(ByVal pobjOrdLine As clsCALRODOROrderLine)
        Try
            Dim lngID As Integer
            Dim strNo As String
            Dim strQty As String
            Dim strUnit As String
            Dim strPrice As String
            Dim strCReason As String

            strNo = pobjOrdLine.mstrItemNo
            strQty = pobjOrdLine.mstrQty
            strUnit = pobjOrdLine.mstrUnit
            strPrice = pobjOrdLine.mstrPrice
            strCReason = pobjOrdLine.mstrCReason
            lngID = -1

            ' Reloads the items when the collection is empty, for example when the earlier
            ' LoadItems found no items.
            If (mobjItems.intCount = 0) Then
                If (mobjItems.LoadItems() = False) Then
                    Throw New System.Exception("Could not get items from file.")
                End If
            End If


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub


#End Region

#Region " New Order "

    ''' <summary>
    ''' Creates a new order, normalizes its text fields, numbers it one past the last order number
    ''' in settings, and resets the header inputs. Any lines the new order already has are passed
    ''' through AddItemLine before the grid refreshes.
    ''' </summary>
    Private Function LoadNewOrder() As Boolean

        Dim intOrdNum As Integer
        Dim ex As Exception
        Dim i As Integer

        Try
            If (mobjOrder Is Nothing = False) Then
                mobjOrder = Nothing
            End If
            mobjOrder = New clsCALRODOROrder

            ' Fields that equal strNull are replaced with an empty string so later string handling
            ' and display get a real string.
            If (mobjOrder.mstrRoute = strNull) Then
                mobjOrder.mstrRoute = ""
            End If
            If (mobjOrder.mstrPONumber = strNull) Then
                mobjOrder.mstrPONumber = ""
            End If
            If (mobjOrder.mstrMessage = strNull) Then
                mobjOrder.mstrMessage = ""
            End If

            If (mobjOrder.mstrOrderNumber = strNull) Then
                mobjOrder.mstrOrderNumber = ""
            End If

            intOrdNum = objSettings.intLastOrderNumber

            ' For example, intLastOrderNumber 41 gives order number "42", and 0 gives "1".
            mobjOrder.mstrOrderNumber = CStr(intOrdNum + 1)

            If (intOrdNum <= 0) Then
                txtRemoteOrderNo.Text = 1
            End If

            txtRoute.Text = ""
            txtPO.Text = ""
            txtMessage.Text = ""
            ' The order number computed above is what the remote order number box finally shows.
            txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber

            ' Selects the first warehouse first, so a selection exists even when the order has no
            ' warehouse or the assignment below fails.
            cboWarehouse.SelectedIndex = 0

            ' Any exception while applying the order's warehouse is ignored, and the first-entry
            ' selection stays.
            Try
                If (mobjOrder.mstrWarehouse.Trim.Length > 0) Then
                    cboWarehouse.SelectedText = mobjOrder.mstrWarehouse
                End If
            Catch ex
                'Do nothing
            End Try


            If (mobjSelItems Is Nothing = True) Then
                mobjSelItems = New clsDESelItems
            End If

            ' The order's line collection is indexed from 1 to Count.
            For i = 1 To mobjOrder.objLines.Count
                AddItemLine(mobjOrder.objLines.Item(i))
            Next

            RefreshGrid()

            ' A new order counts as changed from the start, unlike one loaded from file.
            mblnChanged = True

            Return True
        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try


    End Function

#End Region

#Region " Customer Tab "

    ''' <summary>
    ''' Salesman mode is checked first, so it wins when both the salesman and corporate settings are
    ''' on; with neither on, the single-customer UI loads. The customer combo then takes focus.
    ''' </summary>
    Private Function LoadCustomerTab() As Boolean

        Try
            strMessage("", 0)
            If (objSettings.blnSalesmanMode = True) Then
                LoadSalesmanUI()
            ElseIf (objSettings.blnCorporateMode = True) Then
                LoadCorporateUI()
            Else
                LoadCustomerUI()
            End If

            cboCustomer.Select()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Single-customer mode: keeps mobjCustomers only when it already holds the configured customer
    ''' number, otherwise reloads it for that customer. The customer-number box is disabled and
    ''' shows the configured number.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean

        Dim strCust As String
        Dim i As Integer
        Dim ex As Exception

        Try
            strMessage("", 0)
            Me.btnCustSearch.Visible = False

            ' The loop ends in at most two passes. If the cache is empty, the configured customer
            ' is loaded and the loop exits. If the first cached customer matches, the loop exits.
            ' Otherwise the cache is dropped, and the next pass finds Nothing, creates an empty
            ' collection and loads it.
            Do
                If (mobjCustomers Is Nothing = True) Then
                    mobjCustomers = New clsCALRODORCustomers
                End If

                If (mobjCustomers.Count = 0) Then
                    strMessage("Loading customer# " & objSettings.strCustNo, 0)
                    If (mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, _
                                                             objSettings.strCustNo) = False) Then
                        Throw New System.Exception("Could not load customers.")
                    End If
                    Exit Do
                End If

                ' Only the first entry is compared. For example, a cache whose first customer is
                ' "001234" is kept when strCustNo is "001234" and rebuilt when it is "005678".
                If (mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo) Then
                    Exit Do
                Else
                    mobjCustomers = Nothing
                End If
            Loop

            cboCustomer.Items.Clear()

            strCust = ""
            For i = 1 To mobjCustomers.Count
                strCust = mobjCustomers.Item(i).mstrCustomer
                If (strCust <> strNull) Then
                    ' The "name:number" format is what cboCustomer_SelectedIndexChanged splits on
                    ' ":" to recover the number, so both places must use the same format.
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjCustomers.Item(i).mstrCustNumber)
                Else
                    ' A customer whose name equals strNull is still listed, labeled "Not In File"
                    ' and given the configured customer number.
                    strCust = "Not In File"
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      objSettings.strCustNo)
                End If
            Next

            If (cboCustomer.Items.Count > 0) Then
                ' Setting SelectedIndex fires cboCustomer_SelectedIndexChanged, which loads the
                ' address and label details.
                cboCustomer.SelectedIndex = 0
            Else
                cboCustomer.SelectedIndex = -1
            End If

            Me.txtCustNo.Enabled = False
            Me.txtCustNo.Text = objSettings.strCustNo

            Return True
        Catch ex
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Salesman mode: keeps the full customer list in mobjAllCustomers, and fills mobjCustomers
    ''' with either the order's customer or all customers for the configured salesman. The order
    ''' inputs stay disabled until a customer is known.
    ''' </summary>
    Private Function LoadSalesmanUI() As Boolean

        Dim strCust As String
        Dim i As Integer
        Dim ex As Exception

        Try
            strMessage("", 0)
            Me.btnCustSearch.Visible = True

            If (mobjAllCustomers Is Nothing = True) Then
                mobjAllCustomers = New clsCALRODORCustomers
            Else
                ' A collection holding exactly one customer is thrown away and reloaded, so a
                ' single-customer list left over from a search or an earlier order is not taken as
                ' the full list.
                If (mobjAllCustomers.Count = 1) Then
                    mobjAllCustomers = Nothing
                    mobjAllCustomers = New clsCALRODORCustomers
                End If
            End If

            If (mobjAllCustomers.Count = 0) Then
                strMessage("Loading all customers ", 0)

                If (mobjAllCustomers.getObjects(objSettings.strCustomerPathFile) = False) Then
                    Throw New System.Exception("Could not load customers.")
                End If

            End If


            If (mobjCustomers Is Nothing = True) Then
                mobjCustomers = New clsCALRODORCustomers
            Else
                ' The same one-customer reset applies to the working list, so it is rebuilt for
                ' the current order or salesman.
                If (mobjCustomers.Count = 1) Then
                    mobjCustomers = Nothing
                    mobjCustomers = New clsCALRODORCustomers
                End If
            End If

            If (mobjCustomers.Count = 0) Then
                ' An existing order loads just its own customer; a new order, whose customer
                ' number equals strNull, loads the salesman's customers instead.
                If (mobjOrder.mstrCustNumber <> strNull) Then
                    strMessage("Loading customer " & mobjOrder.mstrCustNumber, 0)

                    If (mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, _
                                                             mobjOrder.mstrCustNumber) = False) Then
                        Throw New System.Exception("Could not load customer.")
                    End If
                Else
                    strMessage("Loading customers for salesrep# " & objSettings.strSlsmnNo, 0)

                    If (mobjCustomers.getObjectsForSlsmn(objSettings.strCustomerPathFile, _
                                                             objSettings.strSlsmnNo) = False) Then
                        Throw New System.Exception("Could not load salesmans customers.")
                    End If


                End If
            End If

            Me.txtCustNo.Enabled = True

            cboCustomer.Items.Clear()

            strCust = ""
            For i = 1 To mobjCustomers.Count
                strCust = mobjCustomers.Item(i).mstrCustomer
                ' Unlike the single-customer mode, entries whose name equals strNull are skipped
                ' here.
                If (strCust <> strNull) Then
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjCustomers.Item(i).mstrCustNumber)
                End If
            Next

            ' When the order names a customer that produced no combo entries, a "Not in File"
            ' entry with the order's number is added so the order can still be edited.
            If (mobjOrder.mstrCustNumber <> strNull) Then
                If (cboCustomer.Items.Count > 0) Then
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                Else
                    'Item may not be in CATX = not in the file
                    strCust = "Not in File"
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjOrder.mstrCustNumber)
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                End If
            Else
                ' With no customer on the order, the order inputs stay disabled until one is
                ' chosen by combo, search or number entry.
                EnableOrder(False)
            End If

            Return True
        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Corporate mode follows the salesman path. The difference is that, for an order without a
    ''' customer, it loads the customers under the configured corporate number from strCustNo.
    ''' </summary>
    Private Function LoadCorporateUI() As Boolean

        Dim strCust As String
        Dim i As Integer
        Dim ex As Exception

        Try
            strMessage("", 0)
            Me.btnCustSearch.Visible = True

            If (mobjAllCustomers Is Nothing = True) Then
                mobjAllCustomers = New clsCALRODORCustomers
            Else
                ' As in salesman mode, a one-customer collection is discarded so that the full
                ' customer list is loaded again.
                If (mobjAllCustomers.Count = 1) Then
                    mobjAllCustomers = Nothing
                    mobjAllCustomers = New clsCALRODORCustomers
                End If
            End If

            If (mobjAllCustomers.Count = 0) Then
                strMessage("Loading all customers ", 0)

                If (mobjAllCustomers.getObjects(objSettings.strCustomerPathFile) = False) Then
                    Throw New System.Exception("Could not load customers.")
                End If

            End If


            If (mobjCustomers Is Nothing = True) Then
                mobjCustomers = New clsCALRODORCustomers
            Else
                If (mobjCustomers.Count = 1) Then
                    mobjCustomers = Nothing
                    mobjCustomers = New clsCALRODORCustomers
                End If
            End If

            If (mobjCustomers.Count = 0) Then
                If (mobjOrder.mstrCustNumber <> strNull) Then
                    strMessage("Loading customer " & mobjOrder.mstrCustNumber, 0)

                    If (mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, _
                                                             mobjOrder.mstrCustNumber) = False) Then
                        Throw New System.Exception("Could not load customer.")
                    End If
                Else
                    strMessage("Loading customers for corporate# " & objSettings.strCustNo, 0)


                    ' A new corporate order lists the customers belonging to the corporate account
                    ' named by strCustNo.
                    If (mobjCustomers.getObjectsForCorporateCustomer(objSettings.strCustomerPathFile, _
                                                             objSettings.strCustNo) = False) Then
                        Throw New System.Exception("Could not load corporate customers.")
                    End If

                End If
            End If

            Me.txtCustNo.Enabled = True

            cboCustomer.Items.Clear()

            strCust = ""
            For i = 1 To mobjCustomers.Count
                strCust = mobjCustomers.Item(i).mstrCustomer
                If (strCust <> strNull) Then
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjCustomers.Item(i).mstrCustNumber)
                End If
            Next

            ' Gives the same "Not in File" fallback and order enabling as salesman mode.
            If (mobjOrder.mstrCustNumber <> strNull) Then
                If (cboCustomer.Items.Count > 0) Then
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                Else
                    'Item may not be in CATX = not in the file
                    strCust = "Not in File"
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjOrder.mstrCustNumber)
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                End If
            Else
                EnableOrder(False)
            End If

            Return True
        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs on every selection change, including ones set by code during loading. Only changes made
    ''' after loading mark the order as changed.
    ''' </summary>
    Private Sub cboCustomer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomer.SelectedIndexChanged
        Dim strVal As String
        Dim ex As Exception

        Try
            strMessage("", 0)

            If (mblnLoading = False) Then
                mblnChanged = True
            End If

            strVal = cboCustomer.Text
            ' Takes the text after the first colon. For example, "ACME" padded to 35 characters
            ' followed by ":001234" gives "001234". Text with no colon makes index 1 fail, and the
            ' exception is reported through strMessage.
            strVal = strVal.Split(":")(1)
            If (LoadCustomerDetails(strVal) = False) Then
                Throw New System.Exception(mstrError)
            End If

        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the number up in mobjCustomers and fills the customer-number box, the address and city
    ''' labels, and the customer caption. It then enables the order inputs, even when the customer
    ''' was not found.
    ''' </summary>
    Private Function LoadCustomerDetails(ByVal pstrCustNo As String) As Boolean
        Dim ex As Exception

        Try
            If (mobjCustomer Is Nothing = False) Then
                mobjCustomer = Nothing
                mobjCustomer = New clsCALRODORCustomer
            End If

            ' When the lookup result's customer number equals strNull, mobjCustomers is reloaded
            ' from the whole customer file and searched a second time, for numbers missing from a
            ' salesman or corporate subset.
            mobjCustomer = mobjCustomers.FindCustomer(pstrCustNo)
            If (mobjCustomer.mstrCustNumber = strNull) Then
                mobjCustomers.getObjects(objSettings.strCustomerPathFile)
                mobjCustomer = mobjCustomers.FindCustomer(pstrCustNo)
            End If


            Me.txtCustNo.Text = pstrCustNo

            If (mobjCustomer.mstrAddress1 = strNull) Then
                lblAddr1.Text = ""
            Else
                lblAddr1.Text = mobjCustomer.mstrAddress1
            End If

            If (mobjCustomer.mstrCity = strNull) Then
                lblCitySt.Text = ""
            Else
                ' The state is shown only when the city is present, formatted as "City, ST".
                lblCitySt.Text = mobjCustomer.mstrCity & ", " & _
                                 mobjCustomer.mstrState
            End If

            EnableOrder(True)

            ' When nothing is selected in the combo, for example after a number typed into
            ' txtCustNo, the caption shows the number from the text box instead.
            If (cboCustomer.SelectedItem Is Nothing) Then
                lblCustomer.Text = "Customer is not in File (" & txtCustNo.Text & ")"
            Else
                lblCustomer.Text = CStr(cboCustomer.SelectedItem)
            End If


            Return True
        Catch ex
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens the customer search dialog with the current lists and then reads mobjCustomer. When
    ''' that customer has a name, the combo is rebuilt with that single entry, and selecting it
    ''' loads the details through the selection handler.
    ''' </summary>
    Private Sub btnCustSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustSearch.Click
        Dim ex As Exception

        Try
            strMessage("", 0)
            Me.btnCustSearch.Cursor = Cursors.WaitCursor

            Dim frmNew As New frmCALRODORCustSearch

            frmNew.Dialog_Load(mobjCustomers, mobjCustomer)

            If (mobjCustomer.mstrCustomer <> strNull) Then
                strMessage("Customer selected " & mobjCustomer.mstrCustomer, 0)


                cboCustomer.Items.Clear()
                Dim strCust As String = ""
                strCust = mobjCustomer.mstrCustomer
                If (strCust <> strNull) Then
                    cboCustomer.Items.Add(strCust.PadRight(35, " ") & ":" & _
                                      mobjCustomer.mstrCustNumber)
                End If

                cboCustomer.SelectedIndex = 0
            End If

            ' The normal cursor is restored on both the success path and the error path.
            Me.btnCustSearch.Cursor = Cursors.Arrow

        Catch ex
            Me.btnCustSearch.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub


    ''' <summary>
    ''' Enter on an empty customer number beeps and prompts. Otherwise it moves to the second tab,
    ''' whose selection change turns the button caption to Save.
    ''' </summary>
    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Dim strNo As String

        Try

            strNo = txtCustNo.Text.Trim

            Select Case e.KeyCode
                Case Keys.Enter
                    If (strNo.Length = 0) Then
                        PlayBeep()
                        strMessage("Enter a customer to initiate the order.", 0)
                    Else
                        ssTabs.SelectedTab = TabPage1
                        ssTabs.SelectedIndex = 1
                    End If
                Case Else
                    mstrError = CStr(e.KeyCode)

            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Lets only digits and Backspace into the customer number, up to six characters. Enter is
    ''' swallowed here because KeyDown acts on it. For example, with "123456" already entered,
    ''' typing 7 beeps and is rejected.
    ''' </summary>
    Private Sub txtCustNo_KeyPress(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Dim strNo As String
        Dim strName As String
        Dim i As Integer

        Try
            strNo = txtCustNo.Text.Trim
            strName = "Customer Number"
            i = 6

            Select Case e.KeyChar
                Case ControlChars.Cr
                    e.Handled = True 'Ignore ENTER in key press

                Case ControlChars.Back
                    'Do nothing

                Case "0"c To "9"c
                    If (strNo.Length >= i) Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(strName & " cannot be greater than " & i.ToString & " numbers.", 0)
                    End If

                Case Else
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the number box. The number is left-padded to six digits, the customer
    ''' is looked up, and the combo is pointed at a matching entry or replaced with a single entry.
    ''' Errors are only kept in mstrError and not shown.
    ''' </summary>
    Private Sub txtCustNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.Validated
        Dim strCust As String
        Dim intItem As Integer
        Dim ex As Exception

        Try
            strCust = txtCustNo.Text

            ' Val returns 0 for an empty box, "0" or non-numeric text, and in each case the order
            ' stays disabled.
            If (Val(strCust) = 0) Then
                EnableOrder(False)
                Exit Sub
            End If

            If (strCust.Trim.Length < 6) Then
                ' For example, "1234" becomes "001234", matching the six-digit limit enforced in
                ' KeyPress.
                strCust = strCust.PadLeft(6, "0")
            End If

            If (LoadCustomerDetails(strCust) = False) Then
                Throw New System.Exception(mstrError)
            End If

            intItem = -1
            If (mobjCustomer.mstrCustNumber <> strNull) Then
                ' Searches for the same "padded name:number" text that the loaders add, so a
                ' customer already listed is selected rather than added again.
                intItem = cboCustomer.FindString(mobjCustomer.mstrCustomer.PadRight(35, " ") & ":" & mobjCustomer.mstrCustNumber)
                If (intItem >= 0) Then
                    cboCustomer.SelectedIndex = intItem
                Else
                    ' A customer found in the file but not in the combo replaces the whole list
                    ' with that one entry, using the padded number.
                    cboCustomer.Items.Clear()
                    Dim strCust2 As String = ""
                    strCust2 = mobjCustomer.mstrCustomer
                    If (strCust2 <> strNull) Then
                        cboCustomer.Items.Add(strCust2.PadRight(35, " ") & ":" & _
                                          CStr(strCust))
                    End If
                    cboCustomer.SelectedIndex = 0
                End If

            Else
                ' A number not in the file still gets a "Not In File" entry so the order can go
                ' ahead.
                cboCustomer.Items.Clear()
                Dim strCust2 As String = "Not In File"
                cboCustomer.Items.Add(strCust2.PadRight(35, " ") & ":" & _
                                      CStr(strCust))
                cboCustomer.SelectedIndex = 0
            End If

            EnableOrder(True)
        Catch ex
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns the header, totals and item-entry groups and both scanner buttons on or off together,
    ''' so an order cannot be edited without a customer.
    ''' </summary>
    Private Sub EnableOrder(ByVal pbln As Boolean)
        Try
            Me.grpOrdHdr.Enabled = pbln
            Me.grpOrdTot.Enabled = pbln
            Me.grpItemEntry.Enabled = pbln
            Me.btnScannerDump.Enabled = pbln
            Me.btnScannerClear.Enabled = pbln

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub


#End Region

End Class
