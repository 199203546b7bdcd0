' Turns one batch of scans from a handheld scanner, a text file or a CSV file into order lines,
' saves them as a pass-through order for the current customer, and can then export the order and
' clear the source. Each time the form is activated in customer mode, customer, UPC and item
' tables are loaded into fields that stay cached between activations. RETRIEVE runs ClearUI, then
' the receive method chosen by objSettings.intScanType, which fills mclsBarCodes and calls
' ProcessScanCodes to build mobjSelItems; SaveData, SendData and ClearData follow in that order.
' Helpers report failure by setting mstrError and returning False, and the caller rethrows that
' text so one Catch shows it. The print button builds a PDF sheet of quantity and unit barcodes,
' and strMessage routes all status text to the status bar and the event log.
Option Explicit On
Public Class frmCALRODORPassthrough
    'Local variables to hold property values
    Public mStatusBar As StatusStrip

    ''' <summary>
    ''' Holds the text of the last failure; nearly every helper writes it in its Catch and returns
    ''' False, and callers rethrow it so the message shown names the step that failed.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Scratch text, not shown by most paths; the print handler uses it to collect the export
    ''' failure that is shown in a box.
    ''' </summary>
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Set True after a successful RETRIEVE and read on deactivation to pick history over summary
    ''' in the main form; nothing in this form sets it back to False.
    ''' </summary>
    Private mblnShowHistory As Boolean = False
    ''' <summary>
    ''' Cached across activations; LoadCustomerUI keeps it while its first record matches the
    ''' configured customer number and reloads it otherwise.
    ''' </summary>
    Private mobjCustomers As clsCALRODORCustomers = New clsCALRODORCustomers
    Private mobjCustomer As clsCALRODORCustomer = New clsCALRODORCustomer
    ''' <summary>
    ''' UPC table used by FindBarcodeInScansFile to map a scanned code to an item number and unit;
    ''' replaced when the settings flag a new UPC file.
    ''' </summary>
    Private mobjUPCs As clsCALRODORUpcs = New clsCALRODORUpcs
    Private mobjUPC As clsDACUPC = New clsDACUPC
    ''' <summary>
    ''' Item master used by FindItemInItemsFile; replaced when the settings flag a new item file.
    ''' </summary>
    Private mobjItems As clsDEItems = New clsDEItems
    Private mobjItem As clsDEItem
    ''' <summary>
    ''' Working order lines for the current retrieve; ClearUI sets it to Nothing, ProcessScanCodes
    ''' recreates it, and SaveData saves it. Lines are read through Item(j) but written through
    ''' dtItems.Rows(j), so both must use the same row order.
    ''' </summary>
    Private mobjSelItems As clsDESelItems = New clsDESelItems
    ''' <summary>
    ''' Scans from the last receive; ProcessScanCodes walks its barCodes collection from index 1.
    ''' </summary>
    Private mclsBarCodes As clsCALRODORBarCodes
    ''' <summary>
    ''' Port parsed from settings in LoadCustomerUI; ReceiveData passes it to the scanner read and
    ''' ProcessReturnCode quotes it in the not-connected message.
    ''' </summary>
    Private mlngCommPort As Long
    Private mintItemIndex As Integer = -1

#Region "UI Events"
#Region "Form Level"
    ''' <summary>
    ''' Load only clears the status text; the real setup runs on activation, which fires after Load
    ''' and again each time the form returns to the front.
    ''' </summary>
    Private Sub frmCALRODORPassthrough_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strMessage("")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Despite the name this handles Activated, so the mode check and the table loads run on every
    ''' activation; salesman mode disables retrieval rather than closing the form.
    ''' </summary>
    Private Sub frmCALRODORPassthrough_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If objSettings.blnSalesmanMode Then
                strMessage("Pass-through is only available in Customer Mode.")
                HideCustomerUI()
            Else
                LoadCustomerUI()
                strMessage("Customer Mode.")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Deactivate: leaving the form switches the main window to history after a retrieve,
    ''' otherwise to the summary.
    ''' </summary>
    Private Sub frmCALRODORPassthrough_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Try
            strMessage("")
            If mblnShowHistory Then
                frmDACmain.ViewHistory()
            Else
                frmDACmain.ViewSummary()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Scanner"
    ''' <summary>
    ''' Prepares the form for customer mode and makes sure the customer, UPC and item tables are in
    ''' memory. Each table is loaded only when its collection is empty, so later activations are
    ''' cheap unless the settings flag a changed file or a different customer. Any load failure is
    ''' shown in red and returns False; the expiry check is the exception, as its own errors only
    ''' set mstrError.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean
        Try
            strMessage("")
            lblSeqNo.Text = ""
            grpRetrieve.Enabled = True
            grpMessages.Visible = True
            Try
                ' On expiry only RETRIEVE is disabled; the inner Try keeps a failure here from
                ' stopping the table loads below.
                If dateToExpire < Today() Then
                    MsgBox("This demo version of " & gstrAppName & " has expired. Please contact your distributor for details on activating your version. " & vbCrLf & "www.softwarevendor.example", MsgBoxStyle.OkOnly, gstrAppName & " - Activation Required")
                    btnGetLines.Enabled = False
                Else
                    btnGetLines.Enabled = True
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Must run before the port is read, because strColDevPort is filled by this call.
            If objSettings.LoadCollectionDeviceSettings = False Then
                Throw New Exception("Could not get collection device settings. " & objSettings.strError)
            End If
            ' Val reads the leading number and CLng converts it, so "3" gives 3 while text that
            ' does not start with a digit gives 0.
            mlngCommPort = CLng(Val(objSettings.strColDevPort))

            ' Runs at most twice: if the cached customers belong to another number, the first pass
            ' drops them and the second pass loads the new one. Example: cached "100", settings
            ' "200": pass one sets Nothing, pass two recreates, sees Count 0, loads "200" and
            ' exits.
            Do While True
                If mobjCustomers Is Nothing Then mobjCustomers = New clsCALRODORCustomers
                If mobjCustomers.Count = 0 Then
                    strMessage("Loading customer# " & objSettings.strCustNo)
                    If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = False Then
                        Throw New Exception("Could not load customers.")
                    End If
                    Exit Do
                ElseIf mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo Then
                    Exit Do
                Else
                    mobjCustomers = Nothing
                End If
            Loop    'Not really a loop because of Exit DO, but use a loop so exit do can be used
            ' When the first record's number equals strNull, it is stamped with the configured
            ' number and a blank name, so the label shows only the number.
            If mobjCustomers.Item(1).mstrCustNumber = strNull Then
                mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo
                mobjCustomers.Item(1).mstrCustomer = ""
                lblCustomer.Text = objSettings.strCustNo
            Else
                lblCustomer.Text = mobjCustomers.Item(1).mstrCustNumber & "-" & mobjCustomers.Item(1).mstrCustomer
            End If

            ' A fresh collection has Count 0, which forces the reload just below; the updated flag
            ' itself is not cleared here.
            If objSettings.mblnUPCFileUpdated Then
                mobjUPCs = Nothing
                mobjUPCs = New clsCALRODORUpcs
            ElseIf mobjUPCs Is Nothing Then
                mobjUPCs = New clsCALRODORUpcs
            End If
            ' Loads only when empty, so repeated activations reuse the table already read.
            If mobjUPCs.Count = 0 Then
                strMessage("Loading upcs...")
                If mobjUPCs.getObjects(objSettings.strUPCPathFile) = False Then
                    Throw New Exception("Could not load UPCs.")
                End If
            End If
            If objSettings.mblnItemFileUpdated Then
                mobjItems = Nothing
                mobjItems = New clsDEItems
            ElseIf mobjItems Is Nothing Then
                mobjItems = New clsDEItems
            End If
            ' Same pattern as the UPCs: the reload happens only when the collection is empty after
            ' the update check.
            If mobjItems.intCount = 0 Then
                strMessage("Loading items...")
                If mobjItems.LoadItems = False Then
                    Throw New Exception("Could not load items.")
                End If
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Disables retrieval and hides the message list for salesman mode; the cached tables are left
    ''' loaded.
    ''' </summary>
    Private Function HideCustomerUI() As Boolean
        Try
            strMessage("")
            lblSeqNo.Text = ""
            grpRetrieve.Enabled = False
            grpMessages.Visible = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "RETRIEVE button"
    ''' <summary>
    ''' Runs a full pass-through in a fixed order: clear, receive, save, then send if checked and
    ''' clear the source if checked. A step that fails throws with its own message and skips all
    ''' later steps, so the source is never cleared unless the save succeeded and, when sending is
    ''' checked, the send did too. The cursor is reset on both paths.
    ''' </summary>
    Private Sub btnGetLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLines.Click
        Try
            Dim strComplete As String = ""
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            ' Sets mobjSelItems to Nothing so ProcessScanCodes starts a new collection instead of
            ' adding to the previous batch.
            ClearUI()
            ' 0 scanner, 1 text file, 2 CSV file; ClearData switches on the same values, so the
            ' two must stay in step.
            Select Case objSettings.intScanType
                Case 0                              'Scanner
                    If Not ReceiveData() Then Throw New Exception(mstrError)
                    strComplete = "Scanner data was received"
                Case 1                              'Text File
                    If Not ReceiveDataViaText() Then Throw New Exception(mstrError)
                    strComplete = "Text file was received"
                Case 2
                    If Not ReceiveDataViaCSV() Then Throw New Exception(mstrError)
                    strComplete = "CSV file was received"
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            ' The order number is allocated inside SaveData, and the message built so far is kept
            ' so the final text names each step that ran.
            If Not SaveData() Then Throw New Exception("Could not save order.")
            strComplete = strComplete & " and saved."
            If chkSend.Checked Then
                'Send Data:
                If objSettings.TestDeviceCnnForSend = False Then Throw New Exception("There seems to be a problem with your activation. Make sure you are connected to the internet.  Contact your distributor if you need help.")
                ' Reached only after TestDeviceCnnForSend passed; SendData exports and then
                ' advances the receive code.
                If Not SendData() Then Throw New Exception("Could not send data.")
                strComplete = strComplete & " Order has been sent and moved to history."
            Else
                strComplete = strComplete & " Select Start to edit or review."
            End If

            ' Deleting or clearing the source comes last, so a batch is not lost when an earlier
            ' step fails.
            If chkClear.Checked Then
                If Not ClearData() Then Throw New Exception(mstrError)
            End If

            strMessage(strComplete)

            Me.Cursor = Cursors.Arrow
            ' Makes the later Deactivate show history.
            mblnShowHistory = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Order Sheet Button"
    ''' <summary>
    ''' Shows the order sheet form modally; this form waits until it closes.
    ''' </summary>
    Private Sub btnOrdSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdSheet.Click
        Try
            strMessage("")
            Dim frmOrderSheet As New frmCALRODOROrderSheet
            frmOrderSheet.ShowDialog()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#End Region

#Region "Data Methods"
#Region "Scanner"
    ''' <summary>
    ''' Reads the scanner, or fixed test scans when Test is checked, into mclsBarCodes and builds
    ''' the order lines from them. In test mode the return code is forced to 0; otherwise
    ''' getBarcodes sets it by reference. Progress and any error are written to the message list as
    ''' well as the status bar.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Dim lngRCode As Long = -1
        Dim intCount As Integer
        Dim intPieceCount As Integer
        Dim i As Integer
        Try
            strMessage("")
            lbxCommMessages.Items.Clear()

            If chkTest.Checked Then
                lbxCommMessages.Items.Add("READING TEST DATA")
                mclsBarCodes = getTestBarcodes()
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
                lngRCode = 0
            Else
                lbxCommMessages.Items.Add("READING SCANNER INPUT")
                mclsBarCodes = modOpticon.getBarcodes(mlngCommPort, lngRCode)
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
            End If

            ' ProcessReturnCode returns False for every non-zero code, so reaching the next test
            ' means lngRCode is 0.
            If ProcessReturnCode("R", lngRCode) = False Then Throw New Exception(mstrError)
            If lngRCode = 0 Then
                lbxCommMessages.Items.Add("PROCESSING UPCs")
                ' On failure the user gets a box and the exception carries the reason
                ' ProcessScanCodes left in mstrError.
                If ProcessScanCodes() = False Then
                    MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                    Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                End If
                ' Repeats the tally ProcessScanCodes already did: blank descriptions and units get
                ' defaults and quantities are summed with Val. Example: "2" then "3.5" gives
                ' CInt(2), then CInt(5.5), which is 6 under banker's rounding; text that is not
                ' numeric adds 0.
                lblItemCnt.Text = CStr(mobjSelItems.intCount)
                intPieceCount = 0
                For i = 0 To mobjSelItems.intCount - 1
                    If mobjSelItems.Item(i).strItemDesc = strNull Then
                        mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                    End If
                    If mobjSelItems.Item(i).strUnit = strNull Then
                        mobjSelItems.Item(i).strUnit = "0"
                    End If
                    intPieceCount = CInt(intPieceCount + Val(mobjSelItems.Item(i).strQty))
                Next
                lblPieceCnt.Text = CStr(intPieceCount)
                lbxCommMessages.Items.Add("...Processing complete.")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Text File"
    ''' <summary>
    ''' Reads the fixed file C:\CALRODOR\DEItems.txt. Return codes: 0 data, 1 file missing, 2 empty,
    ''' anything else is a file problem. Every non-zero code shows a box and returns False.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        ' Builds the source from gstrCALRODORPath and the name DEItems.txt; getBarcodesViaText
        ' takes the folder and name separately, and the two are joined with a backslash only in
        ' the messages.
        Dim lngRCode As Long = -1
        Dim dblPrice As Double
        Dim strFile As String
        Dim strFullPath As String
        Dim intCount As Integer
        Dim intPieceCount As Integer
        Dim i As Integer
        Try
            strFullPath = gstrCALRODORPath
            strFile = "DEItems.txt"

            strMessage("")
            lbxCommMessages.Items.Clear()

            ' getBarcodesViaText sets lngRCode by reference, and that code alone picks the branch
            ' below.
            mclsBarCodes = getBarcodesViaText(strFullPath, strFile, lngRCode)

            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    lblItemCnt.Text = CStr(mobjSelItems.intCount)
                    intPieceCount = 0
                    ' Same defaulting and piece count as the scanner path, but each item number is
                    ' also listed in the message box.
                    For i = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(i).strItemDesc = strNull Then
                            mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(i).strUnit = strNull Then
                            mobjSelItems.Item(i).strUnit = "0"
                        End If
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(i).strItemNum)
                        intPieceCount = CInt(intPieceCount + Val(mobjSelItems.Item(i).strQty))
                    Next
                    lblPieceCnt.Text = CStr(intPieceCount)
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    ' The box tells the user, and the exception then takes the outer Catch, which
                    ' puts the same reason in mstrError and the status bar.
                    MsgBox("The text file could not be found at " & strFullPath & "\" & strFile & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strFullPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                ' Every code other than 0, 1 and 2 is reported as a general file problem that
                ' names the full path.
                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strFullPath & "\" & strFile & ")")
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "CSV File"
    ''' <summary>
    ''' Same as the text path, but reads C:\CALRODOR\DEItems.csv.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        ' Mirrors ReceiveDataViaText step for step; only the file name DEItems.csv, the reader
        ' call and the box wording differ.
        Dim lngRCode As Long = -1
        Dim dblPrice As Double
        Dim strFile As String
        Dim strFullPath As String
        Dim intCount As Integer
        Dim intPieceCount As Integer
        Dim i As Integer
        Try
            strFullPath = gstrCALRODORPath
            strFile = "DEItems.csv"

            strMessage("")
            lbxCommMessages.Items.Clear()

            ' getBarcodesViaCSV reports its outcome through lngRCode, using the same 0, 1, 2 and
            ' other codes as the text reader.
            mclsBarCodes = getBarcodesViaCSV(strFullPath, strFile, lngRCode)

            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If ProcessScanCodes() = False Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    lblItemCnt.Text = CStr(mobjSelItems.intCount)
                    intPieceCount = 0
                    For i = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(i).strItemDesc = strNull Then
                            mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(i).strUnit = strNull Then
                            mobjSelItems.Item(i).strUnit = "0"
                        End If
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(i).strItemNum)
                        intPieceCount = CInt(intPieceCount + Val(mobjSelItems.Item(i).strQty))
                    Next
                    lblPieceCnt.Text = CStr(intPieceCount)
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    MsgBox("The CSV file could not be found at " & strFullPath & "\" & strFile & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strFullPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strFullPath & "\" & strFile & ")")
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Return Types"
    ''' <summary>
    ''' Walks the scans in order and builds mobjSelItems. An item scan adds or finds a line; Code 39
    ''' scans starting with Q set or add quantity to the last item, and those starting with U set
    ''' its unit. blnFoundQ says an item has been seen, blnProcessing says a Q run is in progress,
    ''' and objSelItem carries the last item between passes. Any exception ends the batch with False
    ''' and the reason in mstrError.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Dim intQty As Integer
        Dim blnFoundQ As Boolean = False
        Dim blnProcessing As Boolean = False
        Dim strStatus As String = ""
        Dim strNum As String
        Dim strType As String
        Dim intTempQty As Integer
        Dim blnFound As Boolean
        Dim intNum As Integer
        Dim intBarcodeCount As Integer
        Dim intQtyFromLines As Integer
        Dim i, j As Integer
        Dim blnFoundUnit As Boolean
        Dim intPieceCount As Integer

        Try
            ' ClearUI sets the collection to Nothing before each retrieve, so this normally
            ' creates a new, empty collection.
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems
            ' Add needs the table, which LoadItems creates.
            mobjSelItems.LoadItems()
            Dim objSelItem As New clsDESelItem
            'Create a new collection here so that we can add items to the collection
            'Run through the scancode collection & create the lines
            'Should pick up the data from scancodes & create the item lines
            blnFoundQ = False
            blnProcessing = False
            strStatus = ""
            strNum = ""
            strType = ""
            intTempQty = 0
            intNum = 1
            ' The collection is 1-based; an empty batch skips the loop and still returns True with
            ' no lines.
            For i = 1 To mclsBarCodes.barCodes.Count
                strNum = CStr(mclsBarCodes.barCodes(i).barcode)
                strType = CStr(mclsBarCodes.barCodes(i).readableSymbology)
                strStatus = strNum

                'Determine what type the code is
                Select Case strType.ToUpper
                    Case "CODE 39"
                        ' An empty Code 39 value makes Substring throw, which ends the whole batch
                        ' with False.
                        If strNum.Substring(0, 1) = "Q" Then
                            If blnFoundQ Then
                                If Not blnProcessing Then
                                    ' The first Q after an item sets the line to that Q's number
                                    ' (the item scan already counted 1), and later Q codes in the
                                    ' run add their own number, so Q20 then Q4 gives 24. The text
                                    ' after the leading Q goes through Val, so a non-numeric tail
                                    ' adds 0.
                                    intTempQty = CInt(Val(strNum.Substring(1, strNum.Length - 1)))
                                    blnProcessing = True
                                Else
                                    ' One more than the Q's number, as the update below takes 1
                                    ' off for the item scan.
                                    intTempQty = CInt(Val(strNum.Substring(1, strNum.Length - 1)) + 1)
                                End If
                            Else
                                ' A Q before any item has nothing to apply to, so it is skipped.
                                intTempQty = 0
                                Continue For
                            End If
                        ElseIf strNum.Substring(0, 1) = "U" Then
                            ' A U code sets the unit of the item scanned before it.
                            For j = 0 To mobjSelItems.intCount - 1
                                ' Every line whose number matches the last item gets the unit; the
                                ' text after U goes through Val, so "U2" stores "2" and a
                                ' non-numeric tail stores "0".
                                If mobjSelItems.Item(j).strItemNum = objSelItem.strItemNum Then mobjSelItems.dtItems.Rows(j)("Unit") = CStr(Val(strNum.Substring(1)))
                            Next
                            Continue For
                        Else
                            ' A Code 39 scan that is neither Q nor U is an item with an increment
                            ' of 0, while other symbologies add 1. Rescanning a Code 39 item
                            ' already in the list leaves its quantity unchanged; a new one still
                            ' gets a line with quantity 1 from ProcessOtherBarcodeTypes.
                            intTempQty = 0
                            blnProcessing = False
                        End If
                    Case Else
                        ' Any non-Code 39 scan ends a Q run and counts as one more of the item.
                        intTempQty = 1
                        blnProcessing = False
                End Select

                'Process the code as item or qty (when not found)
                If blnProcessing = False Then
                    'No Q so this must be a item number
                    objSelItem = New clsDESelItem
                    ' When FindViaCALRODORLogic fills objSelItem, its item number replaces the raw scan
                    ' for the lookup below.
                    If FindViaCALRODORLogic(strStatus, objSelItem, "None") Then
                        'Found via CALRODOR Express logic check digits etc
                        blnFound = True
                        ' An empty item number from a successful lookup leaves the raw scan as the
                        ' key; the note is stored but not shown.
                        If objSelItem.strItemNum <> strNull Then
                            strStatus = objSelItem.strItemNum
                        Else
                            mstrMessage = "Might indicate a problem, because item was found and should have been set."
                        End If
                    Else
                        'Did not find it the CALRODOR way.
                        objSelItem = New clsDESelItem
                        blnFound = True
                        ' Fallback line keyed by the raw scan text.
                        objSelItem.strItemNum = strStatus
                        objSelItem.strItemDesc = "New Item Not In File"
                        objSelItem.strUnit = "0"
                        objSelItem.strPrice = "0"
                        objSelItem.strCR = " "
                        objSelItem.strQty = "1"
                    End If
                    ' Q codes count from the first item on.
                    blnFoundQ = True
                Else
                    'We found the initial Q
                    strStatus = objSelItem.strItemNum
                End If
                ' These counters are reset for each scan.
                intNum = 0
                intBarcodeCount = 0
                blnFoundUnit = False

                ' FindItemInSelItems matches on item number alone and returns the first such line
                ' in objSelItem; the unit argument takes no part in the match.
                If FindItemInSelItems(strStatus, "0", objSelItem) Then
                    blnFound = True
                    'The item is in the collection
                    For j = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(j).strItemNum = objSelItem.strItemNum Then
                            'Check the unit
                            If mobjSelItems.Item(j).strUnit = objSelItem.strUnit Then
                                If Not blnProcessing Then
                                    mobjSelItems.dtItems.Rows(j)("Qty") = CStr(CDbl(mobjSelItems.Item(j).strQty) + intTempQty)
                                Else
                                    'If Q was first thenle's skip it
                                    If Val(mobjSelItems.Item(j).strQty) > 0 Then
                                        mobjSelItems.dtItems.Rows(j)("Qty") = CStr(CDbl(mobjSelItems.Item(j).strQty) + (intTempQty - 1))  'Remember that the Q counts as 1
                                    Else
                                        mobjSelItems.dtItems.Rows(j)("Qty") = CStr(intTempQty)
                                    End If
                                End If
                                Exit For
                            Else
                                'The item and unit are not in there
                                If mobjSelItems.Item(j).strUnit = "0" Then
                                    If Not blnProcessing Then
                                        mobjSelItems.dtItems.Rows(j)("Qty") = CStr(CDbl(mobjSelItems.Item(j).strQty) + intTempQty)
                                    Else
                                        'Item found so retain But the unit is missing
                                        If Val(mobjSelItems.Item(j).strQty) > 0 Then
                                            mobjSelItems.dtItems.Rows(j)("Qty") = CStr(CDbl(mobjSelItems.Item(j).strQty) + (intTempQty - 1))  'Remember that the Q counts as 1
                                        Else
                                            mobjSelItems.dtItems.Rows(j)("Qty") = CStr(intTempQty)
                                        End If
                                    End If
                                    Exit For
                                Else
                                    'Item not in collection
                                    blnFoundUnit = True
                                End If
                            End If
                        End If
                    Next
                    If blnFoundUnit Then
                        'We found the num but not the unit.
                    End If
                Else
                    'Not in the collection yet, so add the line.
                    If Not ProcessOtherBarcodeTypes(strStatus, "0", objSelItem) Then Throw New Exception(mstrError)
                End If

            Next
            ' The same tally the receive methods repeat after this returns; the labels are filled
            ' here too.
            lblItemCnt.Text = CStr(mobjSelItems.intCount)
            intPieceCount = 0
            For i = 0 To mobjSelItems.intCount - 1
                If mobjSelItems.Item(i).strItemDesc = strNull Then
                    mobjSelItems.Item(i).strItemDesc = "Item Not In File"
                End If
                If mobjSelItems.Item(i).strUnit = strNull Then
                    mobjSelItems.Item(i).strUnit = "0"
                End If
                intPieceCount = CInt(intPieceCount + Val(mobjSelItems.Item(i).strQty))
            Next
            lblPieceCnt.Text = CStr(intPieceCount)

            ' Assigning to the function name sets the return value to True.
            ProcessScanCodes = True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a code not yet in the list. It first looks in the lines by item number, then maps
    ''' the code through the UPC table to a line with that item and unit, and otherwise adds a new
    ''' line with quantity 1. pobjItem is ByRef, so the caller's objSelItem ends up as the line
    ''' used.
    ''' </summary>
    Private Function ProcessOtherBarcodeTypes(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim blnFound As Boolean
        'This field is formated a little differently
        Try
            'Format is {fullbarcode}ZHF{splitnum}           ZHG00
            'Check to see if this is a barcode
            If pstrBarcode.Trim.Length > 15 Then pstrBarcode = pstrBarcode.Substring(0, 15)
            'Get item, unit and qty
            Dim blnValid As Boolean = ValidateBarcode(pstrBarcode)

            ' Here the line found or updated is passed to UpdateQty with "1"; the caller has
            ' already applied the increment for lines it found itself.
            If FindBarcodeInSelItems(pstrBarcode, "0", pobjItem) Then
                'Found the barcode in the collection
                mobjSelItems.UpdateQty(pobjItem.strItemNum, pobjItem.strUnit, "1")
            ElseIf FindBarcodeInScansFile(pstrBarcode, pobjItem) Then
                'Found in the scan codes file
                If pobjItem.strQty = strNull Then
                    'Need to add item to collection.
                    pobjItem.strUnit = "0"
                    pobjItem.strPrice = "0"
                    pobjItem.strCR = " "
                    pobjItem.strQty = CStr(1)
                    mobjSelItems.Add(pobjItem)
                Else
                    mobjSelItems.UpdateQty(pobjItem.strItemNum, pobjItem.strUnit, "1")
                End If
            Else
                'Create a new one 
                pobjItem = New clsDESelItem
                ' A digit-only code becomes the item number; any other code is filed under
                ' "000000" with the raw text in the description, e.g. "12A45" gives
                ' "Invalid-12A45". Later lookups search by the raw code, so each such scan adds
                ' its own line.
                If blnValid Then
                    pobjItem.strItemNum = pstrBarcode
                    pobjItem.strItemDesc = "New Item Not In File"
                Else
                    pobjItem.strItemNum = "000000"
                    pobjItem.strItemDesc = "Invalid-" & pstrBarcode
                End If
                pobjItem.strUnit = CStr(0)
                pobjItem.strPrice = "0"
                pobjItem.strCR = " "
                pobjItem.strQty = CStr(1)
                mobjSelItems.Add(pobjItem)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when every character passes IsNumeric, so "0123" passes and "12A45" fails; an empty or
    ''' all-space string skips the loop and passes. The loop bound comes from the trimmed length
    ''' while characters are read from the untrimmed string.
    ''' </summary>
    Private Function ValidateBarcode(ByVal pstrbarcode As String) As Boolean
        Dim strChar As Char
        Dim intLen As Integer
        Dim i As Integer
        Try
            intLen = pstrbarcode.Trim.Length - 1
            For i = 0 To intLen
                strChar = pstrbarcode.Substring(i, 1)
                If Not IsNumeric(strChar) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function FindBarcodeInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim objItem As clsDESelItem
        Dim strBarcode As String = pstrBarcode
        Dim strUnit As String = pstrUnit

        Try
            ' The match itself is done by FindItemInSelItems, so this lookup uses the same
            ' first-match, number-only rule.
            objItem = New clsDESelItem
            ' Lines of items not in the files carry the scanned barcode as their item number.
            Return FindItemInSelItems(strBarcode, strUnit, pobjItem)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Linear scan of the working lines for the first whose item number equals the given text;
    ''' pobjItem is left unchanged when nothing matches, and an empty list returns False.
    ''' </summary>
    Private Function FindItemInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim objItem As clsDESelItem
        Dim j As Integer
        Dim strBarcode As String = pstrBarcode
        Dim strUnit As String = pstrUnit
        Try
            objItem = New clsDESelItem
            j = -1
            ' The first line of the item; the caller compares the units.
            For j = 0 To mobjSelItems.intCount - 1
                objItem = mobjSelItems.Item(j)
                ' Exact string comparison, so "0123" and "123" are different items.
                If objItem.strItemNum = strBarcode Then
                    pobjItem = objItem
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True only when the UPC table maps the code to an item and unit and a line with that item and
    ''' unit is already listed. A known UPC with no line yet returns False, so the caller adds a
    ''' line keyed by the raw code rather than by the mapped item number.
    ''' </summary>
    Private Function FindBarcodeInScansFile(ByVal pstrBarcode As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim objUPC As New clsDACUPC
        Dim objItem As clsDESelItem
        Dim strBarcode As String = ""
        Dim strUnit As String = ""
        Dim j As Integer
        Try
            objItem = New clsDESelItem
            j = -1
            objUPC = mobjUPCs.FindUPC(pstrBarcode)
            ' A record whose item number equals strNull means the UPC table has no entry for the
            ' code.
            If objUPC.mstrItemNo <> strNull Then
                strBarcode = objUPC.mstrItemNo
                strUnit = objUPC.mstrUnit
                objItem = mobjSelItems.FindItemUnit(strBarcode, strUnit)
                If objItem.strItemNum <> strNull Then
                    pobjItem = objItem
                    Return True
                Else
                    Return False
                End If
            Else
                'Not in the scanfile.
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Accepts only 8-character codes whose seventh character is "0", and looks up the first six in
    ''' the item master: "12345601" becomes "123456", while "12345611" returns False at once. A
    ''' found item is copied with price, quantity and unit set to zero and a blank CR.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim objItem As clsDESelItem
        Dim strBarcode As String = pstrBarcode
        Dim strUnit As String = pstrUnit
        Dim j As Integer
        Try
            objItem = New clsDESelItem
            j = -1
            ' And evaluates both sides, so a code shorter than seven characters still reaches
            ' Substring, which throws; the Catch then returns False with the message in mstrError.
            If pstrBarcode.Length = 8 And pstrBarcode.Substring(6, 1) = "0" Then
                strBarcode = pstrBarcode.Substring(0, 6)
            Else
                mstrMessage = "Not in CALRODOR Number format so try and find it as is."
                Return False
            End If
            pobjItem = New clsDESelItem
            Dim objDEItem As clsDEItem = mobjItems.FindItem(strBarcode)
            If objDEItem.strItemNum = strNull Then Return False
            pobjItem.Copy(objDEItem)
            pobjItem.strCR = " "
            pobjItem.strPrice = "0"
            pobjItem.strQty = "0"
            pobjItem.strUnit = "0"
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
#End Region

#Region "SAVE & SEND"
    ''' <summary>
    ''' Takes the next order number, writes the header from the settings and the count labels, saves
    ''' the lines, then persists the number. The counts come from label text, so the receive step
    ''' must run first.
    ''' </summary>
    Private Function SaveData() As Boolean
        'Save scan sheets to orders
        Dim objOrd As clsCALRODOROrder
        Try
            ' The counter is advanced before saving: a last order of 41 gives 42. If SaveOrder
            ' fails, the in-memory value stays at 42 but SaveSettings is not reached here.
            objSettings.intLastOrderNumber = objSettings.intLastOrderNumber + 1
            lblSeqNo.Text = CStr(objSettings.intLastOrderNumber)
            objOrd = New clsCALRODOROrder
            objOrd.mstrCustNumber = objSettings.strCustNo
            objOrd.mstrOrderNumber = lblSeqNo.Text
            objOrd.mstrOrderType = "Order"
            objOrd.mstrRoute = ""
            objOrd.mstrMessage = "Pass-through"
            objOrd.mstrExportStatus = "X"
            objOrd.mstrOrderItemCnt = lblItemCnt.Text
            objOrd.mstrOrderPieceCnt = lblPieceCnt.Text
            If objOrd.SaveOrder(mobjSelItems) = False Then Throw New Exception(objOrd.mstrError)
            strMessage("Saved order number " & lblSeqNo.Text & ". ")
            ' Goes through the label, so the stored number is the one shown and saved with the
            ' order.
            objSettings.intLastOrderNumber = CInt(lblSeqNo.Text)
            objSettings.SaveSettings()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Exports through the settings object, then advances the receive code by one: "7" becomes "8",
    ''' and blank or non-numeric text becomes "1". The new value is saved with SaveModeSettings.
    ''' </summary>
    Private Function SendData() As Boolean
        Try
            strMessage("")
            If objSettings.ExportOrders = False Then Throw New Exception(objSettings.strError)
            ' Runs only after a successful export, so a failed send leaves the receive code
            ' unchanged.
            objSettings.strRCVCode = CStr(Val(objSettings.strRCVCode) + 1)
            objSettings.SaveModeSettings()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "CLEAR"
    ''' <summary>
    ''' Resets the batch and the labels so the next receive starts empty and a stale sequence number
    ''' is not shown.
    ''' </summary>
    Private Function ClearUI() As Boolean
        Try
            mclsBarCodes = Nothing
            mobjSelItems = Nothing
            lblItemCnt.Text = "0"
            lblPieceCnt.Text = "0"
            lblSeqNo.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Clears the source that matches the scan type. On failure the cursor stays on wait here;
    ''' btnGetLines_Click resets it in its own Catch.
    ''' </summary>
    Private Function ClearData() As Boolean
        Dim blnused As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            Select Case objSettings.intScanType
                Case 0
                    If Clear() = False Then Throw New Exception(mstrError)
                Case 1                              'Text File
                    If ClearDataViaText() = False Then Throw New Exception(mstrError)
                Case 2
                    If ClearDataViaCSV() = False Then Throw New Exception(mstrError)
                Case Else
                    Throw New Exception("Load Method not available.")
            End Select
            Me.Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#Region "Scanner-Clear"
    ''' <summary>
    ''' Returns True only when the device returns 0. Any other return code, or an exception,
    ''' is reported as an error and returns False.
    ''' </summary>
    Private Function Clear() As Boolean
        ' Reads the port from the settings again instead of using mlngCommPort.
        Dim lngCommPort As Long
        Dim lngRCode As Long
        Try
            lngCommPort = CLng(Val(objSettings.strColDevPort))
            lngRCode = -1
            strMessage("")
            ' clearDevice returns 0 for success, 1 when the device cannot be initialized, and 2 or
            ' any other value when clearing fails; all non-zero codes throw.
            lngRCode = clearDevice(lngCommPort)
            Select Case lngRCode
                Case 0
                    strMessage("Data clear successfully!")
                Case 1
                    Throw New Exception("Could not initialize the device at comm port " & CStr(lngCommPort))
                Case 2
                    Throw New Exception("Could not clear the data on the device at comm port " & CStr(lngCommPort))
                Case Else
                    Throw New Exception("Could not clear the data on the device at comm port " & CStr(lngCommPort))
            End Select
            ' Reached only with code 0, so this just sets the success message again; its return
            ' value is not used.
            ProcessReturnCode("C", lngRCode)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Text File - Delete"
    ''' <summary>
    ''' Deletes the file named by objSettings.strPathFileLoadText, which is set apart from the
    ''' folder and name the text receive built. File.Delete does not throw for a missing file, so
    ''' that case counts as success.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Dim lngRCode As Long
        Dim strFullPathFileName As String
        Try
            lngRCode = -1
            strFullPathFileName = objSettings.strPathFileLoadText
            strMessage("")

            Try
                System.IO.File.Delete(strFullPathFileName)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFullPathFileName)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region
#Region "CSV File - Delete"
    ''' <summary>
    ''' CSV counterpart: deletes objSettings.strPathFileLoadCSV under the same rules, including
    ''' success when the file is already gone.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Dim lngRCode As Long
        Dim strFullPathFileName As String
        Try
            lngRCode = -1
            strFullPathFileName = objSettings.strPathFileLoadCSV
            strMessage("")

            Try
                System.IO.File.Delete(strFullPathFileName)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFullPathFileName)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "Code Evaluator"
    ''' <summary>
    ''' Maps a device code to a result: 0 shows a success message chosen by mode, "R" or "C", and
    ''' any other code sets mstrError to a scanner message and returns False. It does not show
    ''' errors itself; the caller does.
    ''' </summary>
    Private Function ProcessReturnCode(ByVal pstrMode As String, ByVal plngRCode As Long) As Boolean
        Try
            Select Case plngRCode
                Case 0
                    Select Case pstrMode
                        Case "R"
                            strMessage("Data received successfully!")
                        Case "C"
                            strMessage("Data clear successfully!")
                        Case Else
                            strMessage("Success.")
                    End Select
                Case 1
                    Throw New Exception("Scanner is not connected at port " & CStr(mlngCommPort) & ".")
                Case 2
                    Throw New Exception("No data exists on scanner.")
                Case Else
                    Throw New Exception("Scanner lost connection, restart " & gstrAppName & ". (Error#: " & CStr(plngRCode) & ")")
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
#End Region

#Region "PrintButton"
    ''' <summary>
    ''' Handles btnPrint. An existing PDF is opened as is unless delete-and-recreate is checked, in
    ''' which case it is removed first and rebuilt. The new report is letter size, 8.5 by 11, with
    ''' quarter margins, and its content follows the prefix checkbox. Errors appear in an OkCancel
    ''' box instead of the status bar.
    ''' </summary>
    Private Sub btnQtyCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            If chkDeleteAndRecreate.Checked Then
                If System.IO.File.Exists(objSettings.strPDFFilename) Then
                    System.IO.File.Delete(objSettings.strPDFFilename)
                End If
            End If

            If System.IO.File.Exists(objSettings.strPDFFilename) Then
                OpenDocument(objSettings.strPDFFilename)
            Else


                objSettings.objPDF = New clsPDFReport
                objSettings.objPDFData = New clsPDFData
                objSettings.objPDF.SetPageSize(8.5, 11)
                objSettings.objPDF.objFont = New Font("Arial", 16)
                objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
                If chkPrefixQ.Checked Then
                    LoadDataFromUI()
                Else
                    LoadDataFromUINoPrefix()
                End If
                mstrMessage = ""
                ' The return value of the layout call is not checked, so the export is tried even
                ' after a layout error.
                If objSettings.ExportToPDF(objSettings.strPDFFilename) = False Then mstrMessage += "Could not export " & objSettings.strPDFFilename & "."
                If mstrMessage.Length > 0 Then MsgBox(mstrMessage)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the quantity sheet with Q prefixes: Q1 to Q9 and then Q10 to Q90 down the left
    ''' column, Q100 to Q900 and the enabled unit codes down a column at x 350, then the usage note.
    ''' Rows are 30 apart with a 60 gap between groups. Example: the right column starts at y 52, so
    ''' Q100 sits at 82 and Q900 at 322, the units start at 412, and with all four enabled U4 sits
    ''' at 502.
    ''' </summary>
    Private Function LoadDataFromUI() As Boolean
        Try
            Dim intPageNum As Integer = 1
            Dim sngX As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngY As Single = objSettings.objPDF.sngPageTopMargin
            Dim strFilename, strText As String
            Dim objImage As System.Drawing.Image

            'Write out the header
            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            objSettings.SetText(gstrAppName, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            sngY = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            objSettings.SetText("Quantity Scan Codes", intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            sngY = sngY + 17
            objSettings.SetLine(intPageNum, sngX, sngY, objSettings.objPDF.sngPageWidthAdj, sngY)
            strFilename = ""
            For i As Integer = 1 To 9
                strFilename = objSettings.strLocalExportPath & "\" & "Q" & i.ToString & ".gif"
                ' The path returned, not the one built, is the file loaded into the image.
                strFilename = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                ' The caption is placed 20 units left of the image's right edge, on the same row.
                objSettings.SetText("Q" & i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            sngY += 60
            For i As Integer = 10 To 90 Step 10
                strFilename = objSettings.strLocalExportPath & "\" & "Q" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText("Q" & i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            ' Starts the second column at a fixed position rather than one taken from the margins.
            sngX = 350
            sngY = 52
            For i As Integer = 100 To 900 Step 100
                strFilename = objSettings.strLocalExportPath & "\" & "Q" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile("Q" & i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText("Q" & i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            sngY += 60
            For i As Integer = 1 To 4
                Select Case i
                    Case 1
                        ' GoTo skips a disabled unit before sngY advances, so enabled units stack
                        ' with no gaps.
                        If Not objSettings.blnAllowUnit1 Then GoTo NextLine
                    Case 2
                        If Not objSettings.blnAllowUnit2 Then GoTo NextLine
                    Case 3
                        If Not objSettings.blnAllowUnit3 Then GoTo NextLine
                    Case 4
                        If Not objSettings.blnAllowUnit4 Then GoTo NextLine
                End Select
                strFilename = objSettings.strLocalExportPath & "\" & "U" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile("U" & i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText("U" & i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
NextLine:
            Next
            sngY += 60
            ' The example below matches how ProcessScanCodes adds Q codes: item, then Q20 and Q4,
            ' orders 24.
            objSettings.SetText("NOTE:  Scan ITEM and then Quantity. *", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       More that one quantity will be added together.", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 34
            objSettings.SetText("Example:", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan item number:  00141307 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan quantity:           20 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan quantity:            4 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("The above scan will order 24 units of the item. ", intPageNum, sngX, sngY, 400, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("* Scan Unit after Item and before Quantity. ", intPageNum, sngX, sngY, 400, objSettings.objPDF.objFont.Height, "L")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same layout as LoadDataFromUI, but codes and captions are plain numbers. Unit i and quantity
    ''' i therefore share the same file name and text. ProcessScanCodes recognizes quantities and
    ''' units only by a leading Q or U in Code 39, so it reads these unprefixed codes as item scans.
    ''' </summary>
    Private Function LoadDataFromUINoPrefix() As Boolean
        Try
            Dim intPageNum As Integer = 1
            Dim sngX As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngY As Single = objSettings.objPDF.sngPageTopMargin
            Dim strFilename, strText As String
            Dim objImage As System.Drawing.Image

            'Write out the header
            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            objSettings.SetText(gstrAppName, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            sngY = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            objSettings.SetText("Quantity Scan Codes", intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            sngY = sngY + 17
            objSettings.SetLine(intPageNum, sngX, sngY, objSettings.objPDF.sngPageWidthAdj, sngY)
            strFilename = ""
            For i As Integer = 1 To 9
                strFilename = objSettings.strLocalExportPath & "\" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText(i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            sngY += 60
            For i As Integer = 10 To 90 Step 10
                strFilename = objSettings.strLocalExportPath & "\" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText(i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            sngX = 350
            sngY = 52
            For i As Integer = 100 To 900 Step 100
                strFilename = objSettings.strLocalExportPath & "\" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText(i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
            Next
            sngY += 60
            For i As Integer = 1 To 4
                Select Case i
                    Case 1
                        If Not objSettings.blnAllowUnit1 Then GoTo NextLine
                    Case 2
                        If Not objSettings.blnAllowUnit2 Then GoTo NextLine
                    Case 3
                        If Not objSettings.blnAllowUnit3 Then GoTo NextLine
                    Case 4
                        If Not objSettings.blnAllowUnit4 Then GoTo NextLine
                End Select
                ' Same name as the quantity file for this number, so the unit row shows the same
                ' barcode as quantity 1 to 4.
                strFilename = objSettings.strLocalExportPath & "\" & i.ToString & ".gif"
                strFilename = objSettings.objPDF.getQtyBarcodeFile(i.ToString, strFilename)
                sngY += 30
                objImage = System.Drawing.Image.FromFile(strFilename)
                objSettings.SetImage(objImage, intPageNum, sngX, sngY)
                objSettings.SetText(i.ToString, intPageNum, sngX + (objImage.Width - 20), sngY, 200, objSettings.objPDF.objFont.Height, "L")
NextLine:
            Next
            sngY += 60
            objSettings.SetText("NOTE:  Scan ITEM and then Quantity. *", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       More that one quantity will be added together.", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 34
            objSettings.SetText("Example:", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan item number:  00141307 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan quantity:           20 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("       Scan quantity:            4 ", intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("The above scan will order 24 units of the item. ", intPageNum, sngX, sngY, 400, objSettings.objPDF.objFont.Height, "L")
            sngY += 17
            objSettings.SetText("* Scan Unit after Item and before Quantity. ", intPageNum, sngX, sngY, 400, objSettings.objPDF.objFont.Height, "L")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region "PROPERTIES"
#End Region

#Region "Status bar message"
    ''' <summary>
    ''' Writes to the third item of mStatusBar, so that field must be set before any event runs. A
    ''' color above 0 shows red and logs as 500, otherwise black and 600; blank text is not logged.
    ''' The Catch repeats the same assignments, so a failure there throws back to the caller, often
    ''' from inside the caller's own Catch.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objColor As System.Drawing.Color = Color.Black
        If pintColor > 0 Then
            objColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
        Try
            mStatusBar.Items.Item(2).Text = pstrMessage
            mStatusBar.Items.Item(2).ForeColor = objColor
        Catch ex As Exception
            mStatusBar.Items.Item(2).Text = pstrMessage
            mStatusBar.Items.Item(2).ForeColor = objColor
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Hides instead of closing, so the cached tables and fields survive to the next activation;
    ''' the MDI parent caption is reset to the app name.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")
            Me.MdiParent.Text = gstrAppName
            Me.Hide()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "Help"
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The install path is joined with no separator, so it must already end in a backslash.
            Dim strPathFile As String = objSettings.strInstallPath & "DEHelp\DEPassthrough.pdf"
            If System.IO.File.Exists(strPathFile) Then
                OpenDocument(strPathFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Hover text only; the actual PDF viewer is whatever OpenDocument launches.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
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
#End Region

#Region "EnableOrderPrint"
    ''' <summary>
    ''' Copies the checkbox into the settings on each change; any exception is ignored.
    ''' </summary>
    Private Sub chkEnableOrderPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableOrderPrint.CheckedChanged
        Try
            objSettings.blnEnableOrderPrinting = chkEnableOrderPrint.Checked
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
