Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' The order editor (opened from the Start screen's New and Edit buttons), its searches, line
''' dialog, device load, receipt and labels, and the order history (Orders &gt; View History).
''' Input: ITEMS.DAT, CUSTS.DAT and SCANS.DAT in the import folder, orders in the export and
''' saved folders.
''' </summary>
Public Class OrderTests
    ''' <summary>
    ''' Holds an exception thrown inside a Run callback. The callback runs from a posted message
    ''' where a throw would not reach the test, so Run rethrows it after the dialog closes.
    ''' </summary>
    Private mex As Exception

    Public Sub New()
        Fresh()
        ' Yes to "add to the existing quantity?" when an item is entered again.
        Answer = DialogResult.Yes
        ' The import folder must exist before the three input files are written into it.
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        ' 001234 is active with every unit sellable. 005678 is active but unit 2 is not sellable
        ' ("YNYY"). 009999 is inactive ("I"). The last argument is each item's standard sell unit.
        File.WriteAllLines(objSettings.strItemPathFile, {Itm("001234", "WIDGET", "A", "1", "YYYY"), Itm("005678", "GADGET", "A", "2", "YNYY"), Itm("009999", "OLD STOCK", "I", "1", "YYYY")})
        ' ACME and BETA belong to salesman 000007, the salesman Start uses. GAMMA belongs to
        ' 000009, so that salesman's list holds two customers.
        File.WriteAllLines(objSettings.strCustomerPathFile, {Cus("000100", "ACME", "000007"), Cus("000200", "BETA", "000007"), Cus("000300", "GAMMA", "000009")})
        ' Scanning the barcode 012345678905 adds item 005678, as the line entry test shows.
        File.WriteAllLines(objSettings.strUPCPathFile, {"012345678905   0056780202601010011"})
    End Sub

#Region "Input and helpers"
    ' ITEMS.DAT: IB, whse 6, item 6, desc 35, UM1-4 3 each, U1ss-U4ss, QM1-4 5 each, UPC1-4 15 each,
    ' pack desc 10, guaranteed 1, sub item 6, QOH1-4 7 each, status 1, std sell unit 1.
    Private Shared Function Itm(no$, desc$, status$, std$, uss$) As String
        ' After "IB", the warehouse "01" padded to 6, the number and the description come the four
        ' units, their sellable flags and the four unit quantities. Space(105) then fills the UPCs
        ' (60), pack description (10), guaranteed flag (1), sub item (6) and on-hand quantities
        ' (28), leaving status and standard unit last.
        Return "IB01    " & no & desc.PadRight(35) & "EA CS BX PL " & uss & "    1   12   24   48" & Space(105) & status & std
    End Function
    ' CUSTS.DAT: CU, number 6, name 35, address 30, city 30, state 2, branch 6, salesman 6.
    Private Shared Function Cus(no$, name$, slsmn$) As String
        ' "IL01    " is the state followed by the branch "01" padded to six, so the salesman
        ' number follows directly.
        Return "CU" & no & name.PadRight(35) & "1 MAIN ST".PadRight(30) & "SPRINGFIELD".PadRight(30) & "IL01    " & slsmn
    End Function
    Private Shared Function Ord(cust$, ParamArray lines$()) As String
        ' Builds a minimal order file: a "W" line, an "H" header holding the customer number, then
        ' the given item lines, each ended by CRLF. The item lines used here hold "I", item, seven
        ' spaces, a 3-digit quantity, sign, a space, a 7-digit price, a space and a credit reason.
        Return "W01    " & vbCrLf & "H00000700" & cust & Space(59) & "D" & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf
    End Function

    ''' <summary>Opens the main window as the program does and returns its Start screen.</summary>
    Private Shared Function Start() As frmCALRODORStart
        Global.VelveRo.My.MyProject.Forms.frmDACmain.Show()
        Pump(200)
        ' Mode 0 with salesman 000007 lists that salesman's customers. A last order number of 41
        ' means a new order takes 42.
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "000007"
        objSettings.intLastOrderNumber = 41
        Return OpenForm(Of frmCALRODORStart)()
    End Function

    ''' <summary>
    ''' Runs popen, which shows a modal T, runs pact on it, then closes it if still open. The
    ''' dialog is disposed here: under Mono a dialog left to the finalizer fails at unload.
    ''' </summary>
    Private Sub Run(Of T As Form)(ByVal popen As Action, ByVal pact As Action(Of T))
        ' dlg stays Nothing unless the callback ran, which the final assertion reports along with
        ' any messages shown instead.
        Dim dlg As T = Nothing
        ' The handler runs as the dialog appears. BeginInvoke defers pact until the modal loop is
        ' running, so popen stays blocked inside ShowDialog while the dialog is driven.
        WhenShown(Of T)(Sub(d) d.BeginInvoke(Sub()
                                                  dlg = d
                                                  Try
                                                      pact(d)
                                                  Catch ex As Exception
                                                      mex = ex
                                                  End Try
                                                  ' If pact left the dialog open, closing it here ends
                                                  ' the modal loop so popen can return instead of
                                                  ' waiting for input.
                                                  If d.Visible Then d.Close()
                                              End Sub))
        popen()
        If dlg IsNot Nothing Then dlg.Dispose()
        ' The captured exception is rethrown with its original stack only after the dialog is
        ' disposed, so a failure inside the dialog fails the test here.
        If mex IsNot Nothing Then ExceptionDispatchInfo.Capture(mex).Throw()
        Assert.True(dlg IsNot Nothing, GetType(T).Name & " not shown. " & String.Join("|", Messages))
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal strOn As String, ByVal e As EventArgs)
        ' The protected On... method is called by reflection, so the control raises its event as
        ' if the key or mouse input had really happened.
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub
    Private Shared Sub Enter(ByVal c As Control)
        Raise(c, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub
    ''' <summary>A mouse event on the middle of a grid cell.</summary>
    Private Shared Sub Mouse(ByVal g As DataGridView, ByVal intRow As Integer, ByVal intCol As Integer, ByVal strOn As String)
        Dim r = g.GetCellDisplayRectangle(intCol, intRow, False)
        ' Integer division finds the middle: a cell at (10, 40) measuring 100 by 22 pixels gets
        ' the event at (60, 51). Clicks is 2 so double-click handlers accept it.
        Raise(g, strOn, New MouseEventArgs(MouseButtons.Left, 2, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0))
    End Sub

    ''' <summary>Types an item number or barcode, Enter and, where the quantity takes the focus, the quantity and Enter.</summary>
    Private Shared Sub Line(ByVal f As frmCALRODOROrderEdit, ByVal strItem As String, Optional ByVal strQty As String = "1")
        ' Tab 1 holds the line entry fields. The item box must have the focus for its Enter to be
        ' handled as an entry.
        f.ssTabs.SelectedIndex = 1
        f.txtItemNo.Focus()
        f.txtItemNo.Text = strItem
        Enter(f.txtItemNo)
        ' For some order types Enter adds the line at once and the focus stays in the item box.
        ' The quantity is typed only where the program moved the focus there.
        If f.txtQty.Focused Then
            f.txtQty.Text = strQty
            Enter(f.txtQty)
        End If
    End Sub
    ''' <summary>The lines in the grid as item/unit x qty.</summary>
    Private Shared Function Lines(ByVal g As DataGridView) As String
        ' Sorting makes the text independent of grid order, and an empty grid gives "". For
        ' example, item 001234 at unit 0 with quantity 5 reads "001234/0x5".
        Return String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value & "/" & r.Cells("Unit").Value & "x" & r.Cells("Qty").Value).OrderBy(Function(s) s))
    End Function
    ''' <summary>Picks a line in the grid and clicks a menu entry.</summary>
    Private Shared Sub LineMenu(ByVal f As frmCALRODOROrderEdit, ByVal mnu As ToolStripMenuItem)
        ' The mouse-up on row 0 picks the first line for the menu entry. The menu is closed
        ' afterwards so it does not stay open into the next step.
        Mouse(f.dgLines, 0, 2, "OnMouseUp")
        mnu.PerformClick()
        f.mnuLineGrid.Close()
    End Sub
    ''' <summary>The names of the .ORD files in a folder.</summary>
    Private Shared Function Orders(ByVal strFolder As String) As String()
        ' Names are sorted so arrays compare in a fixed order. After its first letter,
        ' X000100000042O00100005.ORD holds customer 000100, order 000042, type letter O, line
        ' count 001 and total quantity 00005.
        Return Directory.GetFiles(strFolder, "*.ORD").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray()
    End Function
    Private Shared Function OrdText(ByVal strName As String) As String
        Return File.ReadAllText(objSettings.strLocalExportPath & "\" & strName)
    End Function
#End Region

    <Fact>
    Public Sub NewOrderTakesTheNextNumberAndIsSavedUnderItsName()
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                ' Start set the last number to 41, so the new order shows 42.
                Assert.Equal("42", f.txtRemoteOrderNo.Text)
                f.cboCustomer.SelectedIndex = 0
                f.chkAudio.Checked = True
                Line(f, "1234", "5")
                ' With audio on, entering a quantity plays its recording, here 5.m4a.
                Assert.EndsWith("Audio\5.m4a", f.wmPlayer.URL)
                f.btnSave.PerformClick()
            End Sub)
        ' One line of 001234 with quantity 5 gives the name ending O00100005. The start screen
        ' lists the order, and the stored last number reads 42 after a reload.
        Assert.Equal({"X000100000042O00100005.ORD"}, Orders(objSettings.strLocalExportPath))
        Assert.Equal(Ord("000100", "I001234       005+ 0000000  "), OrdText("X000100000042O00100005.ORD"))
        Assert.Equal(1, st.dgOrders.Rows.Count)
        gobjSettings = Nothing
        Assert.Equal(42, objSettings.intLastOrderNumber)
    End Sub

    <Fact>
    Public Sub EditOrderLoadsItsLinesAndAddsToTheSameLine()
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' An existing order 40 in the export folder, which the start screen must list before Edit
        ' can open it.
        File.WriteAllText(objSettings.strLocalExportPath & "\X000100000040O00100005.ORD", Ord("000100", "I001234       005+ 0000000  "))
        Dim st = Start()
        Assert.True(WaitFor(Function() st.dgOrders.Rows.Count = 1))
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnEdit.PerformClick(),
            Sub(f)
                Assert.EndsWith("Order Edit", f.Text)
                Assert.Equal("001234/0x5", Lines(f.dgLines))
                ' With the Yes answer from the constructor, entering the same item adds to its
                ' line: 5 + 3 = 8. The file is renamed to end 00100008, and the last number stays
                ' 41 because no new order was made.
                Line(f, "1234", "3")
                Assert.Equal("001234/0x8", Lines(f.dgLines))
                f.btnSave.PerformClick()
            End Sub)
        Assert.Equal({"X000100000040O00100008.ORD"}, Orders(objSettings.strLocalExportPath))
        Assert.Contains("I001234       008+ ", OrdText("X000100000040O00100008.ORD"))
        Assert.Equal(41, objSettings.intLastOrderNumber)
    End Sub

    <Fact>
    Public Sub PricesUnder100AreKeptWhenTheOrderIsSavedAgain()
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' The price field 0001250 on the existing line must survive the rewrite caused by adding
        ' item 005678.
        File.WriteAllText(objSettings.strLocalExportPath & "\X000100000040O00100005.ORD", Ord("000100", "I001234       005+ 0001250  "))
        Dim st = Start()
        Assert.True(WaitFor(Function() st.dgOrders.Rows.Count = 1))
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnEdit.PerformClick(), Sub(f) Line(f, "5678"))
        Assert.Contains("I001234       005+ 0001250  ", OrdText(Orders(objSettings.strLocalExportPath).Single))
    End Sub

    <Fact>
    Public Sub LineDialogKeepsThePriceWhenPriceChangesAreOff()
        Dim st = Start()
        objSettings.blnAllowPriceChg = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                Line(f, "1234", "5")
                Run(Of frmCALRODOROrderLine)(Sub() LineMenu(f, f.EditToolStripMenuItem), Sub(d)
                                                                                          ' With price changes allowed, the typed 12500 is
                                                                                          ' taken as the line's price.
                                                                                          d.txtPrice.Text = "12500"
                                                                                          d.btnSave.PerformClick()
                                                                                      End Sub)
                ' With price changes now off, a quantity edit must keep the earlier price, giving
                ' quantity 009 with price 0012500. The file is checked before Save, so each line
                ' change already rewrites it.
                objSettings.blnAllowPriceChg = False
                Run(Of frmCALRODOROrderLine)(Sub() LineMenu(f, f.EditToolStripMenuItem), Sub(d)
                                                                                          d.txtQty.Text = "9"
                                                                                          d.btnSave.PerformClick()
                                                                                      End Sub)
                Assert.Contains("I001234       009+ 0012500", OrdText(Orders(objSettings.strLocalExportPath).Single))
                f.btnSave.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub CustomerComesFromTheModesListATypedNumberOrTheSearch()
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                ' Mode 0 lists the two customers of salesman 000007.
                Assert.Equal(2, f.cboCustomer.Items.Count)
                f.txtCustNo.Focus()
                ' Typing "200" and leaving the box pads it to 000200 and selects BETA, second in
                ' the list, without adding an entry.
                f.txtCustNo.Text = "200"
                f.cboCustomer.Focus()
                Assert.Equal({2, 1}, {f.cboCustomer.Items.Count, f.cboCustomer.SelectedIndex})
                Assert.Equal("000200", f.txtCustNo.Text)
                Run(Of frmCALRODORCustSearch)(Sub() f.btnCustSearch.PerformClick(),
                    Sub(s)
                        ' Clearing the salesman filter lets the name search "gam" find GAMMA, a
                        ' customer of another salesman. The double-click takes that customer into
                        ' the order.
                        s.txtSlsrep.Text = ""
                        s.txtCustName.Text = "gam"
                        s.btnFind.PerformClick()
                        Assert.Equal(1, s.dgCustomers.Rows.Count)
                        Assert.True(ShowsInFull(s.dgCustomers, "City"))
                        Mouse(s.dgCustomers, 0, 2, "OnMouseDoubleClick")
                    End Sub)
                Assert.Equal({"000300", "1 MAIN ST"}, {f.txtCustNo.Text, f.lblAddr1.Text.Trim})
            End Sub)
        ' Corporate mode (2) lists the corporate numbers 000100 and 000300, while customer mode
        ' (1) lists only the stored 000200. Only the text before the first colon of each entry is
        ' compared.
        objSettings.strCorpCustNos = "000100,000300"
        For Each mode In {New With {.Index = 2, .Custs = "ACME,GAMMA"}, New With {.Index = 1, .Custs = "BETA"}}
            objSettings.intModeIndex = mode.Index
            objSettings.strCustNo = "000200"
            Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
                Sub(f) Assert.Equal(mode.Custs, String.Join(",", f.cboCustomer.Items.Cast(Of String).Select(Function(s) s.Split(":"c)(0).Trim))))
        Next
    End Sub

    <Fact>
    Public Sub LineEntryTakesItemsAndBarcodesAndRefusesInactiveItemsOnOrdersOnly()
        Dim st = Start()
        objSettings.blnAllowCR = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                ' The barcode adds item 005678 with quantity 2.
                Line(f, "012345678905", "2")
                ' Inactive 009999 is refused on an order with a message. The quantity entered next
                ' must add nothing.
                Line(f, "9999")
                Assert.Equal("005678/0x2", Lines(f.dgLines))
                Assert.Contains("This item is inactive and cannot added.", Messages)
                f.txtQty.Text = "1"
                Enter(f.txtQty)
                Assert.Equal("005678/0x2", Lines(f.dgLines))
                ' On a credit the same inactive item is accepted, and the CR column is shown.
                f.cboOrderType.SelectedItem = "Credit"
                Line(f, "9999")
                Assert.Equal("005678/0x2,009999/0x1", Lines(f.dgLines))
                Assert.True(f.dgLines.Columns("CR").Visible)
                ' An unknown number "777" is still added, described as "New Item Not in File", and
                ' a beep plays.
                Line(f, "777")
                Assert.Equal("New Item Not in File", f.dgLines.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("ItemNum").Value = "777").Cells("ItemDesc").Value)
                Assert.EndsWith("Audio\beep.mp3", f.wmPlayer.URL)
            End Sub)
    End Sub

    <Fact>
    Public Sub ItemSearchFindsItemsAndEachDoubleClickAddsOne()
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                f.ssTabs.SelectedIndex = 1
                Run(Of frmCALRODORItemSearch)(Sub() f.btnItemSearch.PerformClick(),
                    Sub(s)
                        s.txtItem.Text = "gad"
                        s.btnFind.PerformClick()
                        Assert.Equal(1, s.dgItems.Rows.Count)
                        ' Each double-click adds one of the found item, so two clicks give
                        ' quantity 2.
                        Mouse(s.dgItems, 0, 2, "OnMouseDoubleClick")
                        Mouse(s.dgItems, 0, 2, "OnMouseDoubleClick")
                    End Sub)
                Assert.Equal("005678/0x2", Lines(f.dgLines))
            End Sub)
    End Sub

    <Fact>
    Public Sub LineDialogChangesQuantityPriceAndReasonAndDeletedLinesStayDeleted()
        Dim st = Start()
        objSettings.blnAllowCR = True
        objSettings.blnAllowPriceChg = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                f.cboOrderType.SelectedItem = "Credit"
                ' A credit line carries "-" as its sign, so quantity 9, price 12500 and reason D
                ' are written as "009- 0012500 D".
                Line(f, "1234", "5")
                Run(Of frmCALRODOROrderLine)(Sub() LineMenu(f, f.EditToolStripMenuItem),
                    Sub(d)
                        Assert.True(d.grpCR.Visible)
                        d.txtQty.Text = "9"
                        d.txtPrice.Text = "12500"
                        d.txtCR.Text = "D"
                        d.btnSave.PerformClick()
                    End Sub)
                Assert.Contains("I001234       009- 0012500 D", OrdText(Orders(objSettings.strLocalExportPath).Single))
                ' Deleting the only line empties the grid. The saved file then holds no item line,
                ' and its name counts 000 lines and 00000 quantity.
                LineMenu(f, f.DeleteToolStripMenuItem)
                Assert.Equal("", Lines(f.dgLines))
                f.btnSave.PerformClick()
            End Sub)
        Assert.Equal({"H000100000042C00000000.ORD"}, Orders(objSettings.strLocalExportPath))
        Assert.DoesNotContain(vbLf & "I", OrdText("H000100000042C00000000.ORD"))
    End Sub

    <Fact>
    Public Sub OrderTypeSetsTheRouteAndMessageOfTheSavedOrder()
        Dim st = Start()
        objSettings.blnAllowCR = True
        objSettings.blnAllowLabels = True
        objSettings.strLabelServer = "labels"
        objSettings.blnAllowPrebooks = True
        objSettings.blnAllowRetailInv = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                ' Each entry lists the type, the route typed, the 6-character route field
                ' expected, the file name's type letter and the start of the message. For Pre-book
                ' the route 010226 goes into the message as "SHIP 010226" and the route field
                ' reads PREBOK.
                For Each c In {"Order,R1,R1    ,O,", "Credit,12,CR12  ,C,", "Labels,,LABEL ,L,", "Auto Labels,,ALABEL,A,",
                               "Pre-book,010226,PREBOK,P,SHIP 010226", "Retail Inventory,,RTLINV,R,"}
                    Dim v = c.Split(","c)
                    f.cboOrderType.SelectedItem = v(0)
                    f.txtRoute.Text = v(1)
                    f.txtMessage.Text = "HI"
                    Line(f, "1234")
                    Dim strName = Orders(objSettings.strLocalExportPath).Single
                    Dim strHeader = Split(OrdText(strName), vbCrLf)(1)
                    ' The type letter is character 13, after the first letter, customer and order
                    ' number. The header holds the message at offset 17 (23 characters) and the
                    ' route at offset 46 (6 characters). Each pass rewrites the same order, so
                    ' Single finds one file.
                    Assert.Equal(v(0) & ":" & v(3) & v(2) & v(4) & "HI", v(0) & ":" & strName(13) & strHeader.Substring(46, 6) & strHeader.Substring(17, 23).Trim)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub RetailInventoryUnit1IsTheStandardEntryWhereUnit1IsTheStandardUnit()
        Dim st = Start()
        objSettings.blnAllowRetailInv = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                f.cboOrderType.SelectedItem = "Retail Inventory"
                ' Item 001234 has standard unit 1, and its retail inventory line must show unit 0
                ' with quantity 1.
                Line(f, "1234")
                Assert.Equal("001234/0x1", Lines(f.dgLines))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitAsksBeforeDroppingChangesAndDeleteRemovesTheOrder()
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                Line(f, "1234")
                ' Adding a line already writes the order file, before any Save.
                Assert.Single(Orders(objSettings.strLocalExportPath))
                f.txtMessage.Text = "CHANGED"
                ' The key press marks the order as changed, so Exit asks first, and Cancel must
                ' keep the form open.
                Raise(f.txtMessage, "OnKeyPress", New KeyPressEventArgs("D"c))
                Answer = DialogResult.Cancel
                f.btnExit.PerformClick()
                Assert.True(f.Visible)
                Assert.Contains("exit without saving", Messages.Last)
                ' OK confirms Delete, which must close the form and remove the order file.
                Answer = DialogResult.OK
                f.btnDelete.PerformClick()
                Assert.False(f.Visible)
            End Sub)
        Assert.Empty(Orders(objSettings.strLocalExportPath))
    End Sub

    <Fact>
    Public Sub LinesAddedWithoutQuantityEntryAreSaved()
        Dim st = Start()
        objSettings.blnAllowLabels = True
        objSettings.strLabelServer = "labels"
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                f.cboOrderType.SelectedItem = "Labels"
                ' For Labels the quantity box does not take the focus, so each item is added with
                ' quantity 1. The final Enter on the empty item box must add nothing, while 005678
                ' must still reach the file.
                Line(f, "1234")
                Line(f, "5678")
                Enter(f.txtItemNo)
                Assert.Equal("001234/0x1,005678/0x1", Lines(f.dgLines))
            End Sub)
        Assert.Contains("I005678", OrdText(Orders(objSettings.strLocalExportPath).Single))
    End Sub

    <Fact>
    Public Sub SaveErrorIsReportedWithTheOrdersOwnMessage()
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                Line(f, "1234")
                ' A file named "blocked" makes any folder beneath it impossible to create. The
                ' IOException message from trying this is what the form must show, and the form
                ' must stay open.
                File.WriteAllText(gstrCALRODORPath & "\blocked", "")
                Dim strExport = objSettings.strLocalExportPath
                objSettings.strLocalExportPath = gstrCALRODORPath & "\blocked\orders"
                Dim strExpected = Assert.ThrowsAny(Of IOException)(Sub() Directory.CreateDirectory(objSettings.strLocalExportPath)).Message
                f.btnSave.PerformClick()
                ' The export path is restored right after the failed save so later steps use the
                ' real folder.
                objSettings.strLocalExportPath = strExport
                Assert.True(f.Visible)
                Assert.Equal(strExpected, f.lblMessage.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadFromTheDeviceTurnsScansIntoLinesAndClearEmptiesIt()
        ' The device folder variable is saved and then restored in Finally, so the change ends
        ' with this test.
        Dim strDevice = Environment.GetEnvironmentVariable("CSP2_DEVICE_DIR")
        Directory.CreateDirectory(gstrCALRODORPath & "/csp2")
        Environment.SetEnvironmentVariable("CSP2_DEVICE_DIR", gstrCALRODORPath & "/csp2")
        Dim st = Start()
        ' Port 3 pairs with the type 0 device file csp2/COM3.txt.
        objSettings.strColDevPort = "3"
        objSettings.strPathFileLoadCS3070 = gstrCALRODORPath & "\CS3070.txt"
        ' Each key is a scanner type, and its value is the file name followed by its lines. U and
        ' Q values set the unit and quantity of the item scanned before them.
        Dim scans As New Dictionary(Of Integer, String()) From {
            {1, {"DEItems.txt", "001234", "U3", "Q4"}},
            {2, {"DEItems.csv", "005678,UPC-A", "U2,Code 39", "Q2,Code 39"}},
            {0, {"csp2/COM3.txt", "001234,UPC-A", "Q2,Code 39"}},
            {7, {"CS3070.txt", "01/02/2026,10:00:00,0A,005678", "01/02/2026,10:00:01,0B,U3", "01/02/2026,10:00:02,0B,Q3"}}}
        Try
            Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
                Sub(f)
                    f.cboCustomer.SelectedIndex = 0
                    f.ssTabs.SelectedIndex = 1
                    For Each kv In scans
                        objSettings.intScanType = kv.Key
                        File.WriteAllLines(gstrCALRODORPath & "/" & kv.Value(0), kv.Value.Skip(1))
                        f.btnScannerDump.PerformClick()
                        ' Types 1 and 2 need Clear to remove their file. Type 7's file is expected
                        ' gone after the load alone, and type 0's file stays but is emptied.
                        If kv.Key = 1 OrElse kv.Key = 2 Then f.btnScannerClear.PerformClick()
                        ' VB evaluates (Key = 0) = File.Exists, so the file must exist for type 0
                        ' only.
                        Assert.True(kv.Key = 0 = File.Exists(gstrCALRODORPath & "/" & kv.Value(0)), kv.Value(0))
                    Next
                    ' The U2 scan for 005678 is refused because unit 2 is not sellable, so its Q2
                    ' lands on unit 0. The other scans give 001234 at unit 3 x 4, 001234 x 2 and
                    ' 005678 at unit 3 x 3.
                    Assert.Equal("001234/0x2,001234/3x4,005678/0x2,005678/3x3", Lines(f.dgLines))
                    Assert.Equal("", File.ReadAllText(gstrCALRODORPath & "/csp2/COM3.txt"))
                    Assert.Contains("This item cannot be sold at unit 2", String.Join("|", Messages))
                    ' Type 6 has no loader and type 3 has no clear. Each is reported by a message
                    ' or label rather than an exception.
                    objSettings.intScanType = 6
                    f.btnScannerDump.PerformClick()
                    Assert.StartsWith("Opticon 9728 is not supported", Messages.Last)
                    objSettings.intScanType = 3
                    f.btnScannerClear.PerformClick()
                    Assert.Equal("Scanner type not available.", f.lblMessage.Text)
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("CSP2_DEVICE_DIR", strDevice)
        End Try
    End Sub

    <Fact>
    Public Sub ReceiptSavesTheOrderAndWritesThePdf()
        ' An order with more lines than a page holds.
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' Writes 60 lines, items 100001 to 100060, each with quantity 1, so the name ends
        ' 06000060.
        File.WriteAllText(objSettings.strLocalExportPath & "\X000100000040O06000060.ORD", Ord("000100", Enumerable.Range(100001, 60).Select(Function(i) "I" & i & "       001+ 0000000  ").ToArray()))
        Dim st = Start()
        objSettings.blnEnableOrderPrinting = True
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                Line(f, "1234", "2")
                ' Print must save order 42 before writing the PDF, so both orders are in the
                ' export folder.
                f.btnPrint.PerformClick()
            End Sub)
        Assert.Equal({"X000100000040O06000060.ORD", "X000100000042O00100002.ORD"}, Orders(objSettings.strLocalExportPath))
        Assert.StartsWith("%PDF", File.ReadAllText(gstrCALRODORPath & "/CALRODORExpressOrder.pdf"))

        ' Its lines go on to a second page.
        st.dgOrders.CurrentCell = st.dgOrders.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(2).Value) = "000040").Cells(2)
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnEdit.PerformClick(), Sub(f) f.btnPrint.PerformClick())
        Using objPdf = PdfSharpCore.Pdf.IO.PdfReader.Open(gstrCALRODORPath & "/CALRODORExpressOrder.pdf", PdfSharpCore.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
            Assert.Equal(2, objPdf.PageCount)
        End Using
    End Sub

    <Fact>
    Public Sub OrderLabelsPrintBlankOrTheOrdersLabels()
        Directory.CreateDirectory(objSettings.strLabelSheetPath)
        ' Writes one sheet of 3 by 10 labels, each 2.625 by 1 inches, with 0.5 inch top and bottom
        ' and 0.1875 inch side margins.
        File.WriteAllText(objSettings.strLabelSheetPath & "\DO3x10.xml", "<root><Dialog>DOLabel</Dialog><PathFile/><Description>Three across</Description>" &
            "<PgHeight>11</PgHeight><PgWidth>8.5</PgWidth><Rows>10</Rows><Cols>3</Cols><RowSpace>0</RowSpace><ColSpace>0.125</ColSpace><LabHeight>1</LabHeight>" &
            "<LabWidth>2.625</LabWidth><MarTop>0.5</MarTop><MarBottom>0.5</MarBottom><MarLeft>0.1875</MarLeft><MarRight>0.1875</MarRight>" &
            "<PrintLabelMargin>false</PrintLabelMargin><PrintPageMargin>false</PrintPageMargin></root>")
        Dim st = Start()
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                Line(f, "1234", "2")
                Run(Of frmCALRODORPrintLabels)(Sub() f.btnPrintLabels.PerformClick(),
                    Sub(d)
                        ' The dialog must show the sheet's description and the single order line.
                        Assert.Equal({"Three across", "1"}, {d.lblSheet.Text, d.dgItems.Rows.Count.ToString})
                        d.btnView.PerformClick()
                        d.btnLabels.PerformClick()
                        ' a PDF that can't be written is reported
                        File.Move(objSettings.strLocalImportPath & "\DEOrderLabels42.pdf", objSettings.strLocalImportPath & "\Kept.pdf")
                        Directory.CreateDirectory(objSettings.strLocalImportPath & "\DEOrderLabels42.pdf")
                        d.btnLabels.PerformClick()
                        Assert.True(WaitFor(Function() Messages.Any(Function(s) s.StartsWith("***Error: "))))
                    End Sub)
            End Sub)
        For Each strPdf In {"DEBlankLabels.pdf", "Kept.pdf"}
            Assert.StartsWith("%PDF", File.ReadAllText(objSettings.strLocalImportPath & "\" & strPdf))
        Next
        ' each label's border is the whole label, 2.625 x 1 inches, from the page margins
        Assert.Equal({13.5, 36, 189, 72}, LabelTests.ReadPdf(objSettings.strLocalImportPath & "\DEBlankLabels.pdf")(0).Boxes(1))
    End Sub

    <Fact>
    Public Sub OrderLabelsPdfKeepsItsTitleAndTheLabelsOrientation()
        Directory.CreateDirectory(objSettings.strLabelSheetPath)
        Dim strWide As String = "<root><Dialog>DOLabel</Dialog><PathFile/><Description>Wide</Description><PgHeight>11</PgHeight><PgWidth>8.5</PgWidth>" &
            "<Rows>1</Rows><Cols>1</Cols><RowSpace>0</RowSpace><ColSpace>0</ColSpace><LabHeight>1</LabHeight><LabWidth>3</LabWidth><MarTop>0</MarTop><MarBottom>0</MarBottom>" &
            "<MarLeft>0</MarLeft><MarRight>0</MarRight><PrintLabelMargin>false</PrintLabelMargin><PrintPageMargin>false</PrintPageMargin></root>"
        ' A wide label on a portrait sheet, then labels taller than wide on a landscape sheet.
        Dim strTallOnLandscape As String = strWide.Replace("<PgHeight>11</PgHeight><PgWidth>8.5</PgWidth>", "<PgHeight>8.5</PgHeight><PgWidth>11</PgWidth>").Replace("<LabHeight>1</LabHeight><LabWidth>3</LabWidth>", "<LabHeight>3</LabHeight><LabWidth>1</LabWidth>")
        Dim st = Start()
        ' Both sheets must give a PDF titled "Labels" on a 792 by 612 point page, that is 11 by
        ' 8.5 inches.
        For Each strSheet As String In {strWide, strTallOnLandscape}
            File.WriteAllText(objSettings.strLabelSheetPath & "\Wide.xml", strSheet)
            Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
                Sub(f)
                    Line(f, "1234")
                    Run(Of frmCALRODORPrintLabels)(Sub() f.btnPrintLabels.PerformClick(), Sub(d) d.btnLabels.PerformClick())
                End Sub)
            Using objPdf = PdfSharpCore.Pdf.IO.PdfReader.Open(objSettings.strLocalImportPath & "\DEOrderLabels42.pdf", PdfSharpCore.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
                Assert.Equal({"Labels", "792 x 612"}, {objPdf.Info.Title, objPdf.Pages(0).Width.Point & " x " & objPdf.Pages(0).Height.Point})
            End Using
        Next
    End Sub

    <Fact>
    Public Sub HelpButtonsOpenTheirPdf()
        Directory.CreateDirectory(objSettings.strLocalSavePath)
        File.WriteAllText(objSettings.strLocalSavePath & "\X000100000030O00100005.ORD", Ord("000100", "I001234       005+ 0000000  "))
        Dim st = Start()
        objSettings.blnAllowCR = True
        ' Clicks the button, then waits until the last opened file is that PDF under DEHelp.
        Dim help = Sub(b As Button, strPdf As String)
                       b.PerformClick()
                       Assert.True(WaitFor(Function() Opened().Length > 0 AndAlso Opened().Last().EndsWith("/DEHelp/" & strPdf & ".pdf")), strPdf)
                   End Sub
        Run(Of frmCALRODOROrderEdit)(Sub() st.btnNew.PerformClick(),
            Sub(f)
                f.cboCustomer.SelectedIndex = 0
                f.cboOrderType.SelectedItem = "Credit"
                Line(f, "1234")
                help(f.btnHelp, "DENewCredit")
                Run(Of frmCALRODORItemSearch)(Sub() f.btnItemSearch.PerformClick(), Sub(s) help(s.btnHelp, "DEItemSearch"))
                ' The customer search is used from tab 0 and the line dialog from tab 1.
                f.ssTabs.SelectedIndex = 0
                Run(Of frmCALRODORCustSearch)(Sub() f.btnCustSearch.PerformClick(), Sub(s) help(s.btnHelp, "DECustSearch"))
                f.ssTabs.SelectedIndex = 1
                Run(Of frmCALRODOROrderLine)(Sub() LineMenu(f, f.EditToolStripMenuItem), Sub(d) help(d.btnHelp, "DELineEdit"))
            End Sub)
        Dim fm = Global.VelveRo.My.MyProject.Forms.frmDACmain
        ' The history lists the saved order 30, so View has an order to open.
        fm.ViewHistoryToolStripMenuItem.PerformClick()
        Dim h = OpenForm(Of frmCALRODORViewHistory)()
        help(h.btnHelp, "DEViewHistory")
        Run(Of frmCALRODOROrderView)(Sub() h.btnView.PerformClick(), Sub(v) help(v.btnHelp, "DEOrderView"))
    End Sub

    <Fact>
    Public Sub HistoryListsSavedOrdersAndViewsCopiesAndDeletesThem()
        Directory.CreateDirectory(objSettings.strLocalSavePath)
        File.WriteAllText(objSettings.strLocalSavePath & "\X000100000030O00100005.ORD", Ord("000100", "I001234       005+ 0000000  "))
        File.WriteAllText(objSettings.strLocalSavePath & "\X000200000031O00200007.ORD", Ord("000200", "I001234       004+ 0000000  ", "I005678       003+3000000  "))
        Dim fm = Global.VelveRo.My.MyProject.Forms.frmDACmain
        Start()
        fm.ViewHistoryToolStripMenuItem.PerformClick()
        Dim h = OpenForm(Of frmCALRODORViewHistory)()
        ' The newest order comes first.
        Assert.Equal({"000031", "000030"}, h.dgOrders.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
        ' View, Copy and Delete all act on the order-30 row, customer 000100.
        Run(Of frmCALRODOROrderView)(Sub() h.btnView.PerformClick(),
            Sub(v)
                Assert.Equal({"Order", "000100:ACME"}, {v.txtOrderType.Text, v.lblCustomer.Text.Trim})
                Assert.Equal("001234/0x5", Lines(v.dgLines))
            End Sub)
        ' Copy hides the history and writes the order into the export folder under the next
        ' number, 42, which is also stored.
        h.btnCopy.PerformClick()
        Assert.False(h.Visible)
        Assert.Equal({"H000100000042O00100005.ORD"}, Orders(objSettings.strLocalExportPath))
        Assert.Equal(42, objSettings.intLastOrderNumber)
        fm.ViewHistoryToolStripMenuItem.PerformClick()
        Assert.True(ShowsInFull(h.dgOrders, "Filename"))
        ' Delete removes only that saved order. Delete All, confirmed with OK, empties the folder.
        h.btnDelete.PerformClick()
        Assert.Equal({"X000200000031O00200007.ORD"}, Orders(objSettings.strLocalSavePath))
        Run(Of frmCALRODOROrderView)(Sub() h.btnView.PerformClick(), Sub(v) Assert.Equal("000200:BETA", v.lblCustomer.Text.Trim))
        Answer = DialogResult.OK
        h.btnDeleteAll.PerformClick()
        Assert.Empty(Orders(objSettings.strLocalSavePath))
    End Sub

    <Fact>
    Public Sub HistoryCopiesTakeTheNextNumberOnlyInTheOrderNumbersPlace()
        Directory.CreateDirectory(objSettings.strLocalSavePath)
        ' Customer and order number are both 000044, so a copy must replace only the order-number
        ' place, giving H000044000042.
        File.WriteAllText(objSettings.strLocalSavePath & "\S000044000044O00100002.ORD", Ord("000044", "I001234       005+ 0000000  "))
        Dim fm = Global.VelveRo.My.MyProject.Forms.frmDACmain
        Start()
        fm.ViewHistoryToolStripMenuItem.PerformClick()
        Dim h = OpenForm(Of frmCALRODORViewHistory)()
        h.btnCopy.PerformClick()
        Assert.Equal({"H000044000042O00100002.ORD"}, Orders(objSettings.strLocalExportPath))
        ' The row's menu: a click on the row, then Copy.
        fm.ViewHistoryToolStripMenuItem.PerformClick()
        ' A left mouse-up near the corner of row 0's second cell picks the row for its menu. Copy
        ' from there takes the next number, 43.
        Dim rct = h.dgOrders.GetCellDisplayRectangle(1, 0, False)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h.dgOrders, {New MouseEventArgs(MouseButtons.Left, 1, rct.X + 2, rct.Y + 2, 0)})
        h.CopyToolStripMenuItem.PerformClick()
        Assert.Equal({"H000044000042O00100002.ORD", "H000044000043O00100002.ORD"}, Orders(objSettings.strLocalExportPath))
    End Sub
End Class
