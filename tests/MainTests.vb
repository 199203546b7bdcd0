''' <summary>
''' Initial Settings, the main window and the Start screen, each job started as a user starts it.
''' </summary>
Public Class MainTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so Fresh runs before every one of
    ''' them.
    ''' </summary>
    Public Sub New()
        Fresh()
    End Sub

#Region "Helpers"
    ''' <summary>Stores the settings made so far and opens the main window as LoadMain does.</summary>
    Private Shared Function OpenMain() As frmDACmain
        ' The flag is cleared before saving so the main window opens with it off; the settings
        ' error text is the assertion message if saving fails.
        objSettings.blnNewVersion = False
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
        ' The project's default form instance is used, so later lookups through OpenForm and Start
        ' find the same window and its children.
        Dim frmMain As frmDACmain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        frmMain.Show()
        ' Pumping messages for 300 ms lets Load and Shown finish, and with them the Start screen,
        ' before any caller looks at the window.
        Pump(300)
        Return frmMain
    End Function

    ''' <summary>
    ''' The Start screen is looked up again on each use instead of being kept in a field.
    ''' </summary>
    Private Shared ReadOnly Property Start As frmCALRODORStart
        Get
            Return OpenForm(Of frmCALRODORStart)()
        End Get
    End Property

    ''' <summary>A salesman install (S000042, device A) activated on the host.</summary>
    Private Shared Sub Salesman()
        UseHost()
        objSettings.strSlsmnNo = "000042"
        objSettings.intModeIndex = 0
        objSettings.intDeviceIndex = 1
        ' The device file name is S plus the salesman number plus the device code, here "S" &
        ' "000042" & "A"; the send tests later find "Activated on" written into this same file.
        File.WriteAllText(Host("Devices/S000042A.DAT"), "Device Code Data File" & vbCrLf)
    End Sub

    ''' <summary>Writes an order file (W, H and one I line) into the export folder.</summary>
    Private Shared Sub PutOrder(ByVal pstrName As String, Optional ByVal pstrItem As String = "123456")
        ' The folder is created first so orders can be placed before the program has made it.
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' The name is used as given; its first letter sets the state the grid shows (H unchecked,
        ' X checked), and the digits after it hold the customer and order numbers.
        File.WriteAllText(objSettings.strLocalExportPath & "\" & pstrName, OrderLines(pstrItem))
    End Sub

    Private Shared Function OrderLines(ByVal pstrItem As String) As String
        ' The fields are fixed width, so PadRight keeps the later columns in place; other tests
        ' Replace the exact "121526      " segment, so any change here must keep that text.
        Return "W01" & vbCrLf & "H00004200001234  " & "TEST".PadRight(23) & "121526      " & "PO1".PadRight(22) & vbCrLf &
               "I" & pstrItem & "       005+1000000  " & vbCrLf
    End Function

    Private Shared Function Orders() As String
        ' Only *.ORD names are taken, sorted and joined with commas, so the result is "" when
        ' there are none and does not depend on file system order.
        Return String.Join(",", Directory.GetFiles(objSettings.strLocalExportPath, "*.ORD").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Function

    ''' <summary>Each row as drawn: whether its check box shows a check mark, and its order number.</summary>
    Private Shared Function Rows(ByVal pgrid As DataGridView) As String
        ' The grid is drawn off screen, so the check state is read from what is painted and not
        ' from the cell value.
        Using bmp As New Drawing.Bitmap(pgrid.Width, pgrid.Height)
            pgrid.DrawToBitmap(bmp, New Drawing.Rectangle(Drawing.Point.Empty, pgrid.Size))
            Dim rects = pgrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) pgrid.GetCellDisplayRectangle(0, r.Index, False))
            ' The centre pixel of the column 0 cell counts as checked when its brightness is below
            ' 0.5; Cells(2) is the order number, giving for example "true:000002,false:000001".
            Return String.Join(",", rects.Select(Function(c, i) (bmp.GetPixel(c.X + c.Width \ 2, c.Y + c.Height \ 2).GetBrightness() < 0.5).ToString.ToLower & ":" & pgrid.Rows(i).Cells(2).Value))
        End Using
    End Function

    Private Shared Sub Raise(ByVal pctl As Control, ByVal pstrOn As String, ByVal pargs As EventArgs)
        ' OnMouseUp and OnKeyDown are protected, so they are reached through reflection; Invoke on
        ' the virtual Control method runs the DataGridView override.
        GetType(Control).GetMethod(pstrOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pctl, New Object() {pargs})
    End Sub

    ''' <summary>A left click in a grid cell, as the mouse gives it.</summary>
    Private Shared Sub ClickCell(ByVal pgrid As DataGridView, ByVal pintCol As Integer, ByVal pintRow As Integer, Optional ByVal pbtn As MouseButtons = MouseButtons.Left)
        ' GetCellDisplayRectangle returns an empty rectangle for a cell that is not displayed, and
        ' the event would then land at the grid's top left corner.
        Dim rect As Drawing.Rectangle = pgrid.GetCellDisplayRectangle(pintCol, pintRow, False)
        ' Only a mouse-up is raised, with one click at the centre of the cell, so the grid's own
        ' handling works out the cell from the coordinates.
        Raise(pgrid, "OnMouseUp", New MouseEventArgs(pbtn, 1, rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2, 0))
    End Sub

    ''' <summary>Makes the program's event log anew, so it takes the event log store now set.</summary>
    Private Shared Sub NewEventLog()
        ' The field is private and static, so it is reached through reflection; if the module or
        ' field is renamed, GetType or GetField returns Nothing and this line throws.
        GetType(frmDACmain).Assembly.GetType("VelveRo.modDACglobals").GetField("gobjEvents", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    Private Shared Function LogText(ByVal pstrStore As String) As String
        ' A missing store gives "", so DoesNotContain checks hold before anything has been logged.
        If Not Directory.Exists(pstrStore) Then Return ""
        ' Every .log file under the store, at any depth, is read and joined with line feeds, so an
        ' entry is found whichever file it went into.
        Return String.Join(vbLf, Directory.GetFiles(pstrStore, "*.log", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
    End Function
#End Region

    ''' <summary>
    ''' Test, Activate and Initialize on the Initial Settings screen for salesman SLS042, device A,
    ''' through the default upload method (3) with its stand-in switched on.
    ''' </summary>
    Private Shared Sub TestActivateInitialize(ByVal frm As frmCALRODORSettings)
        ' The device code file name is "S" & "SLS042" & "A", matching the salesman and device
        ' chosen below.
        File.WriteAllText(Host("Devices/SSLS042A.DAT"), "Device Code Data File" & vbCrLf)
        ' The host INI sets AutoCnn to True; AssertSaved later expects blnTestCnnOnStart to be
        ' True because of it.
        File.WriteAllText(Host("Devices/SSLS042A.INI"), "[H" & vbCrLf & "AutoCnn^True" & vbCrLf)
        frm.txtFTPSite.Text = "127.0.0.1"
        frm.txtCustNo.Text = ""
        frm.txtSRNo.Text = "SLS042"
        ' Index 1 is the device whose code AssertSaved expects to be "A".
        frm.cboDevice.SelectedIndex = 1
        ' The order matters: Test enables grpMode, Activate must succeed before btnInitialize is
        ' enabled, and Initialize enables OK_Button.
        frm.btnTest.PerformClick()
        Assert.Equal("Connection established.", frm.lblMessage.Text)
        Assert.True(frm.grpMode.Enabled)
        frm.btnActivate.PerformClick()
        Assert.EndsWith("has been activated.", frm.lblMessage.Text)
        ' Method 3 puts .DAT files into DEVICES.
        Assert.Contains("Activated on", File.ReadAllText(Host("DEVICES/SSLS042A.DAT")))
        Assert.True(frm.btnInitialize.Enabled)
        frm.btnInitialize.PerformClick()
        Assert.EndsWith("has been initialized.", frm.lblMessage.Text)
        Assert.True(frm.OK_Button.Enabled)
    End Sub

    Private Shared Sub AssertSaved()
        ' No message box may have been shown at any point during the run.
        Assert.Empty(Messages)
        ' The cached settings are dropped, so the checks below read objSettings afresh rather than
        ' the object still in memory.
        gobjSettings = Nothing
        Assert.Equal("127.0.0.1", objSettings.strHostFTPSite)
        Assert.Equal("SLS042", objSettings.strSlsmnNo)
        Assert.Equal("A", objSettings.strDeviceCode)
        Assert.True(objSettings.blnTestCnnOnStart)
    End Sub

    <Fact>
    Public Sub InitialSettingsTestActivateInitializeAndSaveOpenTheMainWindow()
        UseHost()
        ' Upload method 3 is the one whose activation writes into the host DEVICES folder, as
        ' TestActivateInitialize checks.
        objSettings.intUploadMethodIndex = 3
        Dim frm As New frmCALRODORSettings
        frm.Show()
        Pump()
        frm.btnHelp.PerformClick()
        ' The help button opens its PDF outside the form, so the check polls with WaitFor until
        ' the open is recorded.
        Assert.True(WaitFor(Function() Opened().Any(Function(f) f.EndsWith("/DEHelp/DEActivate.pdf"))))
        Dim blnMainShown As Boolean = False
        ' The handler is registered before OK is clicked; it records whether the main window
        ' became visible and closes it so the run can continue.
        WhenShown(Of frmDACmain)(Sub(m)
                                     blnMainShown = m.Visible
                                     m.Close()
                                 End Sub)
        ' The licence flag is shared by every test, so it is reset in Finally even when an
        ' assertion inside fails.
        EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = True
        Try
            TestActivateInitialize(frm)
            frm.OK_Button.PerformClick()
        Finally
            EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = False
        End Try
        Assert.True(blnMainShown)
        AssertSaved()
    End Sub

    <Fact>
    Public Sub InitialSettingsFromTheStartMenuSavesAndReturnsToTheMainWindowWithTheNewSettings()
        UseHost()
        objSettings.intUploadMethodIndex = 3
        Dim frmMain As frmDACmain = OpenMain()
        ' The settings window is opened from the menu and the menu click only returns once it
        ' closes, so all the work is done in this handler.
        WhenShown(Of frmCALRODORSettings)(Sub(f)
                                              TestActivateInitialize(f)
                                              ' BeginInvoke runs the OK click after the handler
                                              ' returns, inside the settings window's own message
                                              ' loop.
                                              f.BeginInvoke(New Action(AddressOf f.OK_Button.PerformClick))
                                          End Sub)
        EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = True
        Try
            ' Before the settings change, the Start screen shows the offline picture.
            Assert.True(Start.picCnnOffline.Visible)
            frmMain.InitialSettingsToolStripMenuItem.PerformClick()
        Finally
            EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = False
        End Try
        Assert.True(frmMain.Visible)
        ' The host INI turned the connection test at start on, and the Start screen has run it.
        Assert.True(Start.picCnnOnline.Visible)
        AssertSaved()
    End Sub

    <Fact>
    Public Sub MenuSwitchesScreensCreatingEachOnceSizedToTheMainWindow()
        Dim frmMain As frmDACmain = OpenMain()
        Dim frmStart As frmCALRODORStart = Start
        ' These six items each open a screen of their own, besides Start.
        Dim colItems As ToolStripMenuItem() = {frmMain.HostConnectToolStripMenuItem, frmMain.CollectionDeviceToolStripMenuItem, frmMain.ModeSettingsToolStripMenuItem,
                                               frmMain.PassthroughToolStripMenuItem, frmMain.LabelPrintingToolStripMenuItem, frmMain.ViewHistoryToolStripMenuItem}
        Dim colFirst As New List(Of Form)
        ' The second round checks that each item shows again the form created in the first round,
        ' so every screen is made only once.
        For intRound As Integer = 1 To 2
            For Each mnu As ToolStripMenuItem In colItems
                mnu.PerformClick()
                Pump(50)
                Dim colShown As List(Of Form) = frmMain.MdiChildren.Where(Function(f) f.Visible AndAlso f IsNot frmStart).ToList()
                ' Exactly one child other than Start may be visible after each click, so a new
                ' screen must hide the previous one.
                Assert.Single(colShown)
                ' Each screen is the main window size less 20 wide and 90 high, for example 1000
                ' by 700 gives 980 by 610.
                Assert.Equal(New Drawing.Size(frmMain.Width - 20, frmMain.Height - 90), colShown(0).Size)
                If intRound = 1 Then colFirst.Add(colShown(0)) Else Assert.Same(colFirst(Array.IndexOf(colItems, mnu)), colShown(0))
            Next
        Next
        frmMain.QuickLinksToolStripMenuItem.PerformClick()
        Pump(50)
        ' Quick Links leaves only Start visible; the 7 children are the six screens plus Start,
        ' still open after being hidden.
        Assert.Equal({frmStart}, frmMain.MdiChildren.Where(Function(f) f.Visible))
        Assert.Equal(7, frmMain.MdiChildren.Length)
    End Sub

    <Fact>
    Public Sub GridListsOrdersAndClickSpaceOrEnterMarkThemReadyOrHeld()
        ' One held order (H, number 000001) and one ready order (X, number 000002) are written
        ' before the window opens.
        PutOrder("H001234000001O00100005.ORD")
        PutOrder("X001234000002C00200012.ORD")
        OpenMain()
        Dim grid As DataGridView = Start.dgOrders
        ' Rows are listed newest order number first, and the ready X order shows a check mark.
        Assert.Equal("true:000002,false:000001", Rows(grid))
        ' The columns are parts of the name X001234000002C00200012.ORD: 001234, order number
        ' 000002 in column 2, C, 002, 00012, and the full name in column 7.
        Assert.Equal({"001234", "C", "002", "00012", "X001234000002C00200012.ORD"}, {1, 4, 5, 6, 7}.Select(Function(c) CStr(grid.Rows(0).Cells(c).Value)))
        Assert.True(ShowsInFull(grid, "Filename"))

        ' Clicking the check box of row 1, order 000001, marks it ready; only the first letter of
        ' its file name changes from H to X.
        ClickCell(grid, 0, 1)
        Assert.Equal("X001234000001O00100005.ORD,X001234000002C00200012.ORD", Orders())
        Assert.Equal("true:000002,true:000001", Rows(grid))
        grid.CurrentCell = grid(2, 0)
        ' Space on row 0 turns ready order 000002 back to held (X to H).
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Space))
        Assert.Equal("H001234000002C00200012.ORD,X001234000001O00100005.ORD", Orders())
        grid.CurrentCell = grid(2, 0)
        ' Enter on the same row turns it back to ready, so both keys toggle the state.
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("X001234000001O00100005.ORD,X001234000002C00200012.ORD", Orders())
    End Sub

    <Fact>
    Public Sub NewAndEditOpenTheOrderEditorAndReloadTheGridAfterIt()
        PutOrder("H001234000001O00100005.ORD")
        ' An item file is written into the import folder before the window opens.
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        File.WriteAllText(objSettings.strItemPathFile, "IB01    123456WIDGET" & vbCrLf)
        OpenMain()
        Dim strEdited As String = ""
        ' The editor is opened from Edit and the click only returns once it closes; the handler
        ' adds order 000002 while it is open, so the count of 2 rows shows the grid was reloaded
        ' afterwards.
        WhenShown(Of frmCALRODOROrderEdit)(Sub(f)
                                               strEdited = f.Text
                                               PutOrder("H001234000002O00100005.ORD")
                                               f.Close()
                                           End Sub)
        ' Edit works on the selected row, here the only order, 000001.
        Start.btnEdit.PerformClick()
        Assert.EndsWith("Order Edit", strEdited)
        Assert.Equal(2, Start.dgOrders.Rows.Count)

        WhenShown(Of frmCALRODOROrderEdit)(Sub(f)
                                               strEdited = f.Text
                                               PutOrder("H001234000003O00100005.ORD")
                                               f.Close()
                                           End Sub)
        ' New opens the same editor with a different title; all three orders are held, so none
        ' shows a check mark.
        Start.btnNew.PerformClick()
        Assert.EndsWith("New Order", strEdited)
        Assert.Equal("false:000003,false:000002,false:000001", Rows(Start.dgOrders))
    End Sub

    <Fact>
    Public Sub CopyTakesTheNextOrderNumberAndDeleteAsksFirst()
        PutOrder("H001234000001O00100005.ORD")
        ' Copy takes its number from this counter plus one, here 46, and not from the order being
        ' copied.
        objSettings.intLastOrderNumber = 45
        OpenMain()
        Dim grid As DataGridView = Start.dgOrders
        ' A right click on row 0 selects order 000001 for the context menu.
        ClickCell(grid, 2, 0, MouseButtons.Right)
        Start.CopyToolStripMenuItem.PerformClick()
        Assert.Equal("H001234000001O00100005.ORD,H001234000046O00100005.ORD", Orders())
        ' The copy has the same content; only the name changes.
        Assert.Equal(OrderLines("123456"), File.ReadAllText(objSettings.strLocalExportPath & "\H001234000046O00100005.ORD"))
        gobjSettings = Nothing
        ' The counter is saved as 46 so the next new order goes on from there.
        Assert.Equal(46, objSettings.intLastOrderNumber)

        ' The grid now lists 000046 first, so row 1 is the original order 000001.
        ClickCell(grid, 2, 1, MouseButtons.Right)
        ' Answer sets the result the next confirmation returns: No keeps the order, Yes deletes
        ' it.
        Answer = DialogResult.No
        Start.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal(2, grid.Rows.Count)
        Answer = DialogResult.Yes
        Start.DeleteToolStripMenuItem.PerformClick()
        ' Both Delete clicks asked the same question, so the confirmation appears each time,
        ' whatever the answer.
        Assert.Equal({"Are you sure you want to DELETE this order?", "Are you sure you want to DELETE this order?"}, Messages)
        Assert.Equal("H001234000046O00100005.ORD", Orders())
        Assert.Equal("false:000046", Rows(grid))
    End Sub

    <Fact>
    Public Sub CopyChangesOnlyTheOrderNumberInTheName()
        ' The customer and order numbers are both 000043, so a plain text replace of the old
        ' number would change both; only the order number part becomes 000046.
        PutOrder("H000043000043O00100005.ORD")
        objSettings.intLastOrderNumber = 45
        OpenMain()
        ClickCell(Start.dgOrders, 2, 0, MouseButtons.Right)
        Start.CopyToolStripMenuItem.PerformClick()
        Assert.Equal("H000043000043O00100005.ORD,H000043000046O00100005.ORD", Orders())
    End Sub

    <Fact>
    Public Sub OrdersOnANewInstallTakeOneNumberAfterAnother()
        objSettings.strCustNo = "001234"
        ' The CSV scan type makes the Passthrough screen read lines from strPathFileLoadCSV.
        objSettings.intScanType = enumScanType.inteCSVFile
        PutOrder("H001234000099O00100005.ORD")
        Dim frmMain As frmDACmain = OpenMain()
        ' Row 0, order 000099, is selected here and is the one copied at the end.
        ClickCell(Start.dgOrders, 2, 0, MouseButtons.Right)
        File.WriteAllText(objSettings.strPathFileLoadCSV, "555,UPC-A")
        frmMain.PassthroughToolStripMenuItem.PerformClick()
        Dim frm As frmCALRODORPassthrough = OpenForm(Of frmCALRODORPassthrough)()
        ' With Clear off, the second Get Lines reads the same CSV file again and makes a second
        ' order.
        frm.chkSend.Checked = False
        frm.chkClear.Checked = False
        frm.btnGetLines.PerformClick()
        frm.btnGetLines.PerformClick()
        Start.CopyToolStripMenuItem.PerformClick()
        ' The new orders take 000001, 000002 and then 000003, one after another from the counter,
        ' not after the 000099 already in the folder; the Passthrough orders come out ready (X).
        Assert.Equal({"H001234000003O00100005.ORD", "H001234000099O00100005.ORD", "X001234000001O00100001.ORD", "X001234000002O00100001.ORD"}, Orders().Split(","c))
    End Sub

    <Fact>
    Public Sub SendUploadsTheReadyOrdersAsOneFileAndMarksThemSent()
        Salesman()
        PutOrder("X001234000001O00100005.ORD", "111111")
        PutOrder("X001234000002O00100005.ORD", "222222")
        ' Only the two ready X orders are to go; the held order 333333 stays behind.
        PutOrder("H001234000003O00100005.ORD", "333333")
        Dim frmMain As frmDACmain = OpenMain()
        Start.btnExport.PerformClick()
        ' Both ready orders go up in a single file named after the salesman and device, with
        ' extension 100.
        Dim strSent As String = File.ReadAllText(Host("IN/S000042A.100"))
        Assert.Contains("I111111", strSent)
        Assert.Contains("I222222", strSent)
        Assert.DoesNotContain("I333333", strSent)
        Assert.Equal("H001234000003O00100005.ORD", Orders())
        ' Sent orders leave the export folder and go to the save folder with the prefix S.
        Assert.Equal({"S001234000001O00100005.ORD", "S001234000002O00100005.ORD"}, Directory.GetFiles(objSettings.strLocalSavePath).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("false:000003", Rows(Start.dgOrders))
        Assert.Contains("Activated on", File.ReadAllText(Host("Devices/S000042A.DAT")))
        Assert.Equal("Orders exported to CALRODOR.", frmMain.lblMessage.Text)
        Assert.True(Start.picCnnOnline.Visible)
        gobjSettings = Nothing
        ' After sending the .100 file the saved code is 101, one past the extension just used.
        Assert.Equal("101", objSettings.strRCVCode)
    End Sub

    <Fact>
    Public Sub SendRefusesWithoutReadyOrdersActivationOrAnUpToDateVersion()
        Salesman()
        PutOrder("H001234000001O00100005.ORD")
        OpenMain()
        Start.btnExport.PerformClick()
        ' With no ready order nothing connects, so the offline picture stays.
        Assert.Equal({"No orders are ready for exporting."}, Messages)
        Assert.True(Start.picCnnOffline.Visible)

        ClickCell(Start.dgOrders, 0, 0)
        ' With the device file gone the install is no longer activated, and sending fails at the
        ' connection.
        File.Delete(Host("Devices/S000042A.DAT"))
        Messages.Clear()
        ' Cancel answers the Retry prompt, so sending stops after one attempt and the order stays
        ' ready.
        Answer = DialogResult.Cancel
        Start.btnExport.PerformClick()
        Assert.Equal({"There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. "}, Messages)
        Assert.Empty(Directory.GetFiles(Host("IN")))
        Assert.Equal("X001234000001O00100005.ORD", Orders())

        ' dateToExpire is shared, so it is restored in Finally; 61 days back makes the version out
        ' of date.
        Dim dteExpire As Date = dateToExpire
        Try
            dateToExpire = Today.AddDays(-61)
            Start.btnExport.PerformClick()
            ' An out-of-date version disables the Send button and uploads nothing.
            Assert.False(Start.btnExport.Enabled)
            Assert.Empty(Directory.GetFiles(Host("IN")))
        Finally
            dateToExpire = dteExpire
        End Try
    End Sub

    <Fact>
    Public Sub SendKeepsThePreBookShipDateInTheMessage()
        Salesman()
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' The customer name field and the field after the date are replaced, keeping their widths,
        ' by "SHIP 123126HI" and "PREBOK", in an order whose type letter is P.
        File.WriteAllText(objSettings.strLocalExportPath & "\X001234000001P00100005.ORD", OrderLines("123456").Replace("TEST".PadRight(23) & "121526      ", "SHIP 123126HI".PadRight(23) & "121526PREBOK"))
        OpenMain()
        Start.btnExport.PerformClick()
        ' The uploaded header keeps both fields exactly as written, padding included.
        Assert.Contains("SHIP 123126HI          121526PREBOK", File.ReadAllText(Host("IN/S000042A.100")))
    End Sub

    <Fact>
    Public Sub VerifyConnectionShowsTheOnlineOrOfflinePicture()
        UseHost()
        objSettings.intUploadMethodIndex = 3
        Dim frmMain As frmDACmain = OpenMain()
        EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = True
        Try
            Start.btnTestCnn.PerformClick()
        Finally
            ' Reset in Finally, so the second click below runs unlicensed.
            EnterpriseDT.Net.Ftp.FTPConnection.TestLicensed = False
        End Try
        Assert.True(Start.picCnnOnline.Visible)
        Assert.False(Start.picCnnOffline.Visible)
        Assert.Equal("Connection established.", frmMain.lblMessage.Text)
        Assert.Empty(Messages)

        Start.btnTestCnn.PerformClick()
        Assert.True(Start.picCnnOffline.Visible)
        Assert.False(Start.picCnnOnline.Visible)
        ' Unlicensed, the check fails, the offline picture shows and exactly one message is shown,
        ' containing "not licensed".
        Assert.Contains("not licensed", Messages.Single)
    End Sub

    <Fact>
    Public Sub UpdateButtonsFetchItemsCustomersAndUpcsAndShowTheirCounts()
        UseHost()
        objSettings.strCustNo = "001234"
        File.WriteAllText(Host("OUT/ITEMS.DAT"), "IB01    123456WIDGET" & vbCrLf & "IB01    222222GADGET" & vbCrLf)
        File.WriteAllText(Host("OUT/CUSTS.DAT"), "CU001234SHOP ONE" & vbCrLf & "CU009999SHOP TWO" & vbCrLf)
        ' Three scan lines, two for item 123456 and one for 222222.
        File.WriteAllText(Host("OUT/SCANS.DAT"), "012345678905   1234561" & vbCrLf & "012345678912   1234561" & vbCrLf & "012345678929   2222221" & vbCrLf)
        OpenMain()
        ' Before any fetch all three dates read "Never".
        Assert.Equal({"Never", "Never", "Never"}, {Start.lblItemDate.Text, Start.lblCustDate.Text, Start.lblUpcDate.Text})
        Start.btnItemUpdate.PerformClick()
        Start.btnCustUpdate.PerformClick()
        Start.btnUPCUpdate.PerformClick()
        Assert.Empty(Messages)
        ' The customer count is 1 because only the set customer 001234 is kept out of the two on
        ' the host.
        Assert.Equal({"2", "1", "3"}, {Start.lblItemCnt.Text, Start.lblCustCnt.Text, Start.lblScanCnt.Text})
        Assert.Equal(File.GetLastWriteTime(objSettings.strCustomerPathFile).ToString, Start.lblCustDate.Text)
        ' The kept customer line is padded, so it starts with the name followed by a space.
        Assert.StartsWith("CU001234SHOP ONE ", File.ReadAllText(objSettings.strCustomerPathFile))
        Assert.DoesNotContain("009999", File.ReadAllText(objSettings.strCustomerPathFile))
        Assert.Equal(File.ReadAllLines(Host("OUT/ITEMS.DAT")), File.ReadAllLines(objSettings.strItemPathFile))
        Assert.Equal(File.ReadAllLines(Host("OUT/SCANS.DAT")), File.ReadAllLines(objSettings.strUPCPathFile))

        ' With mode index 2 the customers are filtered by the list in strCorpCustNos instead,
        ' keeping 001234 and 009999 and dropping 005555.
        objSettings.intModeIndex = 2
        objSettings.strCorpCustNos = "001234,009999"
        File.WriteAllText(Host("OUT/CUSTS.DAT"), "CU001234SHOP ONE" & vbCrLf & "CU005555SHOP X" & vbCrLf & "CU009999SHOP TWO" & vbCrLf)
        Start.btnCustUpdate.PerformClick()
        Assert.Equal("2", Start.lblCustCnt.Text)
        Assert.DoesNotContain("005555", File.ReadAllText(objSettings.strCustomerPathFile))
    End Sub

    <Fact>
    Public Sub FilesNotFetchedTodayAreFetchedWhenTheScreenLoadsWithAutoUpdate()
        UseHost()
        objSettings.strCustNo = "001234"
        objSettings.blnAutoUpdateFiles = True
        File.WriteAllText(Host("OUT/ITEMS.DAT"), "IB01    123456WIDGET" & vbCrLf)
        File.WriteAllText(Host("OUT/CUSTS.DAT"), "CU001234SHOP ONE" & vbCrLf)
        File.WriteAllText(Host("OUT/SCANS.DAT"), "012345678905   1234561" & vbCrLf & "012345678912   1234561" & vbCrLf)
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        File.WriteAllText(objSettings.strItemPathFile, "old")
        ' The item file is dated yesterday, so the automatic update replaces it.
        File.SetLastWriteTime(objSettings.strItemPathFile, Today.AddDays(-1))
        ' The UPC file is written today with one line, so it is not fetched again and its count
        ' stays 1 though the host has 2.
        File.WriteAllText(objSettings.strUPCPathFile, "012345678905   1234561" & vbCrLf)
        OpenMain()
        Assert.Equal(File.ReadAllLines(Host("OUT/ITEMS.DAT")), File.ReadAllLines(objSettings.strItemPathFile))
        ' The customer file did not exist, so it is fetched as well.
        Assert.True(File.Exists(objSettings.strCustomerPathFile))
        Assert.Equal({"1", "1", "1"}, {Start.lblItemCnt.Text, Start.lblCustCnt.Text, Start.lblScanCnt.Text})
    End Sub

    <Fact>
    Public Sub AutoLoadTurnsTheTextFileIntoHeldOrders()
        objSettings.intScanType = enumScanType.inteTextFile
        objSettings.intLastOrderNumber = 45
        Dim frmMain As frmDACmain = OpenMain()
        ' The check box is shown only for the text file scan type.
        Assert.True(Start.chkAutoLoad.Visible)
        ' A credit order (route CR...) and then an order.
        File.WriteAllText(objSettings.strPathFileLoadText, OrderLines("123456").Replace("121526      ", "121526CR    ") & OrderLines("123456"))
        ' Unchecked, it stays off when the screen is entered again.
        Start.chkAutoLoad.Checked = False
        ' Leaving the Start screen and coming back must not turn Auto Load on again.
        frmMain.ViewHistoryToolStripMenuItem.PerformClick()
        OpenForm(Of frmCALRODORViewHistory)().btnCancel.PerformClick()
        Pump()
        ' The timer is shortened so the wait below is long enough for several ticks while Auto
        ' Load is off.
        Start.tmrTickerLoad.Interval = 100
        Pump(500)
        ' With Auto Load off, the file is left alone.
        Assert.True(File.Exists(objSettings.strPathFileLoadText))
        Start.chkAutoLoad.Checked = True
        Assert.True(WaitFor(Function() Not File.Exists(objSettings.strPathFileLoadText)))
        Pump()
        ' The credit order becomes C and takes 46, the next order O takes 47, in the file's order.
        Assert.Matches("^H001234000046C\w+\.ORD,H001234000047O", Orders())
        ' Loaded orders are held, so neither shows a check mark.
        Assert.Equal("false:000047,false:000046", Rows(Start.dgOrders))
    End Sub

    <Fact>
    Public Sub TickerShowsEveryDealInTurn()
        objSettings.strCustNo = "001234"
        objSettings.blnDisplayTicker = True
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        ' Deal 2 is only for customer 009999, deal 4 has no customer line, and deal 3 has no item
        ' line.
        File.WriteAllText(objSettings.strLocalImportPath & "\S10L.TCK",
            "DE000001" & "DEAL ONE".PadRight(35) & "12601011261231" & vbCrLf & "DC000001001234" & vbCrLf & "DI000001123456" & vbCrLf &
            "DE000002" & "DEAL TWO".PadRight(35) & "12601011261231" & vbCrLf & "DC000002009999" & vbCrLf &
            "DE000003" & "DEAL THREE".PadRight(35) & "12601011261231" & vbCrLf & "DC000003001234" & vbCrLf &
            "DE000004" & "DEAL FOUR".PadRight(35) & "12601011261231" & vbCrLf)
        OpenMain()
        ' The timer is shortened so the 2 second loop sees several deals in turn.
        Start.tmrTicker.Interval = 100
        Dim colSeen As New HashSet(Of String)
        Dim dteUntil As Date = Now.AddSeconds(2)
        Do While Now < dteUntil
            Pump(20)
            ' Each text seen is kept, since the ticker changes as the timer fires.
            colSeen.Add(Start.txtTicker.Text)
        Loop
        Assert.Contains("DEAL ONE (01/01/2026-12/31/2026)     Items: 123456", colSeen)
        ' A deal without items still shows with an empty item list.
        Assert.Contains("DEAL THREE (01/01/2026-12/31/2026)     Items: ", colSeen)
        ' Deals for other customers, or with no customer line, never show.
        Assert.DoesNotContain(colSeen, Function(t) t.Contains("DEAL TWO") OrElse t.Contains("DEAL FOUR"))
    End Sub

    <Fact>
    Public Sub StartHelpFindsItsPdf()
        OpenMain()
        Start.btnHelp.PerformClick()
        Assert.True(WaitFor(Function() Opened().Any(Function(f) f.EndsWith("/DEHelp/DEStart.pdf"))))
    End Sub

    <Fact>
    Public Sub TelxonImportPutsTheReceivedOrdersIntoTheGrid()
        objSettings.intScanType = enumScanType.inteTelxon
        objSettings.intLastOrderNumber = 45
        OpenMain()
        Assert.True(Start.btnTelxon.Visible)
        ' Port "7" becomes COM7, which the pseudo port below opens.
        objSettings.strColDevPort = "7"
        Dim strOther As String = Path.Combine(Path.GetTempPath(), "telxon-" & Process.GetCurrentProcess().Id)
        Dim strShown As String = ""
        WhenShown(Of diaCALRODORTelxonImport)(Sub(f)
                                                  f.btnReceive.PerformClick()
                                                  ' Receiving ends when the read timer stops; the
                                                  ' dialog's messages are collected before it is
                                                  ' closed.
                                                  WaitFor(Function() Not f.tmrRead.Enabled)
                                                  strShown = String.Join("|", f.lbxCommMessages.Items.Cast(Of Object))
                                                  f.Close()
                                              End Sub)
        ' The pseudo port joins COM7 to the temporary file; Using closes it once the button click
        ' returns.
        Using objPort = PseudoSerialPort("COM7", strOther)
            ' The lines are sent framed by "#" and "!" and joined with "^" in place of line
            ' breaks.
            File.WriteAllText(strOther, "#" & String.Join("^", OrderLines("123456").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)) & "!")
            Start.btnTelxon.PerformClick()
        End Using
        Assert.EndsWith("Orders received.", strShown)
        Assert.StartsWith("H001234000046O", Orders())
        Assert.Equal("false:000046", Rows(Start.dgOrders))
    End Sub

    <Fact>
    Public Sub EventLogKeepsTheStartEntryAndOthersOnlyWithWriteToLog()
        Dim strStore As String = FtpRoot & "-eventlog"
        ' Mono's EventLog reads MONO_EVENTLOG_TYPE; "local:" and a path keep the log as files in
        ' that folder.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & strStore)
        ' The program's log is made anew so it uses the folder just set.
        NewEventLog()
        Try
            Dim frmMain As frmDACmain = OpenMain()
            Assert.Contains("CALRODOR Express started on", LogText(strStore))
            ' Without WriteToLog only the start entry is written.
            Assert.DoesNotContain("Main : Settings loaded.", LogText(strStore))
            ' Admin mode is turned on before Edit is used on the host connection screen.
            objSettings.blnAdminMode = True
            frmMain.HostConnectToolStripMenuItem.PerformClick()
            Dim frmHost As frmCALRODORHostConnect = OpenForm(Of frmCALRODORHostConnect)()
            frmHost.btnEdit.PerformClick()
            frmHost.chkWriteToLog.Checked = True
            frmHost.btnSave.PerformClick()
            ' Once saved with WriteToLog on, later entries are written too.
            Assert.Contains("Message : Settings saved.", LogText(strStore))
            gobjSettings = Nothing
            Assert.True(objSettings.blnWriteToLog)
        Finally
            ' The variable, the program's log and the folder are all put back in Finally so later
            ' tests use the default log.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
            NewEventLog()
            If Directory.Exists(strStore) Then Directory.Delete(strStore, True)
        End Try
    End Sub

End Class
