
''' <summary>
''' Collection Device screen, Pass-through and order sheets, with the device stand-ins.
''' </summary>
Public Class DeviceTests
    ''' <summary>
    ''' Folder in the user's profile where each port's scans are kept in a file named after the
    ''' port, e.g. COM3.txt for port "3". Tests fill that file before Test or Retrieve, and expect
    ''' Clear to leave it in place but empty.
    ''' </summary>
    Private ReadOnly mstrDevice As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "csp2device")

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test starts from Fresh and
    ''' from an empty device folder.
    ''' </summary>
    Public Sub New()
        Fresh()
        ' Deleting recursively and then recreating the folder drops scan files that an earlier
        ' test left for any port.
        If Directory.Exists(mstrDevice) Then Directory.Delete(mstrDevice, True)
        Directory.CreateDirectory(mstrDevice)
    End Sub

#Region "Helpers"
    Private Shared ReadOnly Property MainWindow As frmDACmain
        Get
            Return Global.VelveRo.My.MyProject.Forms.frmDACmain
        End Get
    End Property

    Private Shared Function Status() As String
        ' Index 2 is the third status strip item. The screens tested here put their result text
        ' there.
        Return MainWindow.StatusStrip1.Items(2).Text
    End Function

    ''' <summary>
    ''' Shows the main window and pumps so it can load, clicks the menu item that pmnu picks, then
    ''' pumps again so the screen can open. Returns Nothing if no form of type T is open afterwards.
    ''' </summary>
    Private Shared Function OpenScreen(Of T As Form)(ByVal pmnu As Func(Of frmDACmain, ToolStripMenuItem)) As T
        MainWindow.Show()
        Pump()
        pmnu(MainWindow).PerformClick()
        Pump()
        Return OpenForm(Of T)()
    End Function

    ''' <summary>Collection Device in edit mode with the port and scan type typed in.</summary>
    Private Shared Function DeviceScreen(ByVal pintType As Integer, ByVal pstrPort As String) As frmCALRODORCollectDevice
        Dim frm = OpenScreen(Of frmCALRODORCollectDevice)(Function(m) m.CollectionDeviceToolStripMenuItem)
        ' Edit is clicked first, so the port and scan type below are typed into a record that is
        ' being edited.
        frm.btnEdit.PerformClick()
        frm.txtCommPort.Text = pstrPort
        ' The scan type is a list index. The tests here use 0 for Opticon, 3 for cs1504, 5 for
        ' Telxon, 6 for OPL9728 and 7 for cs3070.
        frm.cboScanTypes.SelectedIndex = pintType
        Return frm
    End Function

    Private Shared Function Listed(ByVal plbx As ListBox) As String
        ' Items are joined with line feeds and kept whole, so an item holding its own line breaks
        ' keeps them. Drawn instead keeps only the first line of each item.
        Return String.Join(vbLf, plbx.Items.Cast(Of Object).Select(Function(o) CStr(o)))
    End Function

    ''' <summary>The list as Mono draws it: only the first line of each item.</summary>
    Private Shared Function Drawn(ByVal plbx As ListBox) As String
        ' Each item is split at the first CR or LF and only the part before it is kept; "A" &
        ' vbCrLf & "B" becomes "A". Cast(Of String) throws if any item is not a string.
        Return String.Join(vbLf, plbx.Items.Cast(Of String).Select(Function(s) s.Split({vbCr, vbLf}, StringSplitOptions.None)(0)))
    End Function

    ''' <summary>
    ''' Customer 001234 with items 123456 and 200001, whose UPCs are in SCANS.DAT without check
    ''' digit (01234567890, scanned as 012345678905; 02345600007, scanned zero-suppressed as
    ''' 234567); scan type and port 3 stored.
    ''' </summary>
    Private Shared Sub CustomerData(ByVal pintScanType As Integer)
        objSettings.intModeIndex = 1
        objSettings.strCustNo = "001234"
        objSettings.intScanType = pintScanType
        objSettings.strColDevPort = "3"
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        ' Both item lines put the six-digit item number after the same eight-character prefix,
        ' then the description padded to 35 characters.
        File.WriteAllLines(objSettings.strItemPathFile, {"IB01    123456" & "Widget".PadRight(35), "IB01    200001" & "Gadget".PadRight(35)})
        ' Each UPC is padded to 15 characters and followed by its item number plus one more digit,
        ' so 01234567890 leads to item 123456.
        File.WriteAllLines(objSettings.strUPCPathFile, {"01234567890".PadRight(15) & "1234560", "02345600007".PadRight(15) & "2000010"})
        File.WriteAllLines(objSettings.strCustomerPathFile, {"CU001234" & "Corner Store".PadRight(35)})
        ' The next saved order takes number 42. The pass-through tests find that number in the
        ' order file name and in the stored settings.
        objSettings.intLastOrderNumber = 41
        ' Fails the test with the settings' own error text if saving does not succeed.
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
    End Sub

    Private Shared Function PassThrough() As frmCALRODORPassthrough
        Dim frm = OpenScreen(Of frmCALRODORPassthrough)(Function(m) m.PassthroughToolStripMenuItem)
        ' Both boxes start unchecked, so a test turns on sending or clearing only where it means
        ' to check it.
        frm.chkSend.Checked = False
        frm.chkClear.Checked = False
        Return frm
    End Function

    Private Shared Function Orders() As String()
        ' Returns just the file names, without folder, of every order file in the export folder.
        Return Directory.GetFiles(objSettings.strLocalExportPath, "*.ORD").Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

    Private Shared Function OrderLines(ByVal pstrName As String) As String()
        ' Keeps only the item lines, the ones starting with "I", and drops every other line of the
        ' order file.
        Return File.ReadAllLines(objSettings.strLocalExportPath & "\" & pstrName).Where(Function(l) l.StartsWith("I")).ToArray()
    End Function
#End Region

#Region "Collection Device"
    <Fact>
    Public Sub DeviceSettingsStoreThePortScanTypeAndCs3070File()
        Dim frm = DeviceScreen(7, "3")
        frm.txtFilename.Text = gstrCALRODORPath & "\cs3070.txt"
        frm.btnSave.PerformClick()

        ' With gobjSettings cleared, the values checked next are read back from what Save stored,
        ' not from the copy the screen changed.
        gobjSettings = Nothing
        Assert.True(objSettings.LoadCollectionDeviceSettings(), objSettings.strError)
        ' Port, scan type and file path are compared as one array, so a failing run shows all
        ' three together.
        Assert.Equal({"3", "7", gstrCALRODORPath & "\cs3070.txt"}, {objSettings.strColDevPort, CStr(objSettings.intScanType), objSettings.strPathFileLoadCS3070})
    End Sub

    <Fact>
    Public Sub OpticonTestListsTheScansAndClearEmptiesTheDevice()
        ' Each line is a barcode and its symbology, separated by a comma.
        File.WriteAllLines(mstrDevice & "/COM3.txt", {"012345678905,UPC-A", "Q5,Code 39"})
        Dim frm = DeviceScreen(0, "3")
        frm.btnTest.PerformClick()
        Dim strListed As String = Listed(frm.lbxCommMessages)
        Assert.Contains("Port Initialization: Connected", strListed)
        Assert.Contains("Time Set: ", strListed)
        ' The scans close the list in file order, each shown as the barcode, two spaces and the
        ' symbology.
        Assert.EndsWith("012345678905  UPC-A" & vbLf & "Q5  Code 39", strListed)
        Assert.Equal("Test successful.", Status())

        frm.btnClear.PerformClick()
        Assert.Equal("Data cleared successfully!", Status())
        ' Clear must empty the port file without deleting it.
        Assert.Equal("", File.ReadAllText(mstrDevice & "/COM3.txt"))
    End Sub

    <Fact>
    Public Sub Cs1504TestListsEachScanWithTypeAndTimeAndClearEmptiesTheDevice()
        ' Each line adds a scan time after the barcode and symbology. The assertions below expect
        ' that time shown as month/day/year followed by the time.
        File.WriteAllLines(mstrDevice & "/COM4.txt", {"012345678905,UPC-A,2024-03-01 09:15:00", "Q5,Code 39,2024-03-01 09:15:07"})
        Dim frm = DeviceScreen(3, "4")
        frm.btnTest.PerformClick()
        ' Drawn is used because this list is read as it is displayed, one line per item.
        Dim strListed As String = Drawn(frm.lbxCommMessages)
        Assert.Contains("COM4 Opened", strListed)
        ' Two lines in the port file give a count of 2.
        Assert.Contains("Reading 2 Barcodes.", strListed)
        Assert.Contains("UPC-A", strListed)
        Assert.Contains(" 012345678905 03/01/2024 09:15:00", strListed)
        Assert.Contains(" Q5 03/01/2024 09:15:07", strListed)

        frm.btnClear.PerformClick()
        Assert.Contains("Barcodes on cs1504 cleared.", Drawn(frm.lbxCommMessages))
        Assert.Equal("", File.ReadAllText(mstrDevice & "/COM4.txt"))
    End Sub

    <Fact>
    Public Sub TelxonTestShowsTheLinesSentOnThePort()
        ' Path for socat's second terminal. The process id in the name keeps separate test
        ' processes apart.
        Dim strOther As String = Path.Combine(Path.GetTempPath(), "telxon-" & Process.GetCurrentProcess().Id)
        ' Using stops socat and removes both links even when an assertion fails.
        Using objSocat = PseudoSerialPort("COM7", strOther)
            Dim frm = DeviceScreen(5, "7")
            frm.btnTest.PerformClick()
            ' Writes to the far end only after two seconds, so the screen is already waiting for
            ' the unit when the data arrives.
            Dim tskSend = Threading.Tasks.Task.Run(Sub()
                                                       Threading.Thread.Sleep(2000)
                                                       File.WriteAllText(strOther, "#W01^H22^I33^!")
                                                   End Sub)
            ' Pumps for one second, which ends inside the two-second delay.
            Pump(1000)
            ' The screen kept handling its messages while the unit had sent nothing yet.
            Assert.False(tskSend.IsCompleted)
            ' Waits up to 20 seconds for the screen to turn its timer off. If it never does, the
            ' list's text becomes the failure message.
            Assert.True(WaitFor(Function() Not frm.Timer1.Enabled), Listed(frm.lbxCommMessages))
            Dim strListed As String = Listed(frm.lbxCommMessages)
            Assert.Contains("COM7 Opened on ", strListed)
            ' Each ^-separated part of what was written shows as its own line, and the closing
            ' message follows the final "!" directly.
            Assert.Contains(vbLf & "#W01" & vbLf & "H22" & vbLf & "I33" & vbLf & "!Closing down the com port...", strListed)
            Assert.DoesNotContain("not open", strListed)
        End Using
    End Sub

    <Fact>
    Public Sub Cs3070TestReadsTheFileAndClearDeletesIt()
        Dim strFile As String = gstrCALRODORPath & "\cs3070.txt"
        Directory.CreateDirectory(gstrCALRODORPath)
        ' Each line holds a date, a time, a code and the barcode. The assertion below expects code
        ' 0A listed as UPC-A and 0B as 3of9.
        File.WriteAllLines(strFile, {"03/01/24,09:15:00,0A,012345678905", "03/01/24,09:15:05,0B,Q5"})
        ' No port is typed, because this type reads the file named in txtFilename.
        Dim frm = DeviceScreen(7, "")
        frm.txtFilename.Text = strFile
        frm.btnTest.PerformClick()
        Assert.EndsWith("012345678905  UPC-A" & vbLf & "Q5  3of9" & vbLf & "...data received.", Listed(frm.lbxCommMessages))

        frm.btnClear.PerformClick()
        Assert.EndsWith("...scanner cleared.", Listed(frm.lbxCommMessages))
        ' Unlike the port-file types, Clear here deletes the file outright.
        Assert.False(File.Exists(strFile))
    End Sub

    <Fact>
    Public Sub Opl9728TestAndClearOnlyPointToAnotherVersion()
        Dim frm = DeviceScreen(6, "3")
        frm.btnTest.PerformClick()
        ' Test and Clear each only put a message in the status bar, and the list must stay empty.
        Assert.StartsWith("Download version 1.1.38", Status())
        frm.btnClear.PerformClick()
        Assert.StartsWith("Download version 1.1.38", Status())
        Assert.Empty(frm.lbxCommMessages.Items)
    End Sub
#End Region

#Region "Pass-through"
    <Fact>
    Public Sub RetrieveTextFileSavesTheOrderWithTheScannedQuantities()
        ' Scan type 1 makes Retrieve read DEItems.txt from the data folder, as in the other type-1
        ' tests.
        CustomerData(1)
        ' Trace: the UPC resolves to item 123456, and Q20 and Q4 add to it. 555 becomes item
        ' 000555 with quantity 1. The repeated UPC adds one more to 123456, giving 20 + 4 + 1 =
        ' 25.
        File.WriteAllLines(gstrCALRODORPath & "\DEItems.txt", {"012345678905", "Q20", "Q4", "555", "012345678905"})
        Dim frm = PassThrough()
        frm.btnGetLines.PerformClick()

        Assert.Equal("Text file was received and saved. Select Start to edit or review.", Status())
        ' The order file name carries customer 001234 and order number 000042, one above the
        ' stored 41.
        Assert.Equal({"X001234000042O00200026.ORD"}, Orders())
        ' Each item line holds the zero-padded item number, a three-digit quantity and its sign.
        Assert.Equal({"I123456       025+ 0000000  ", "I000555       001+ 0000000  "}, OrderLines(Orders()(0)))
        ' Reading the settings afresh shows the stored last order number advanced from 41 to 42.
        gobjSettings = Nothing
        Assert.Equal(42, objSettings.intLastOrderNumber)
    End Sub

    <Fact>
    Public Sub RetrieveFromOpticonThenClearEmptiesTheDevice()
        ' Scan type 0 makes Retrieve read the Opticon port file for port 3, the port stored by
        ' CustomerData.
        CustomerData(0)
        File.WriteAllLines(mstrDevice & "/COM3.txt", {"012345678905,UPC-A", "Q3,Code 39"})
        Dim frm = PassThrough()
        ' With Clear checked, the device file is emptied after the order is saved.
        frm.chkClear.Checked = True
        frm.btnGetLines.PerformClick()

        Assert.Equal("Scanner data was received and saved. Select Start to edit or review.", Status())
        ' The UPC followed by Q3 gives item 123456 a quantity of 3. Single also proves that
        ' exactly one order was saved.
        Assert.Equal({"I123456       003+ 0000000  "}, OrderLines(Orders().Single()))
        Assert.Equal("", File.ReadAllText(mstrDevice & "/COM3.txt"))
    End Sub

    <Fact>
    Public Sub RetrieveGivesTheItemBeforeAUnitCodeThatUnitAndTheFollowingQuantity()
        CustomerData(1)
        ' A U code after an item sets that item's unit, which is written in the column after the
        ' quantity's sign. The following Q3 still sets the quantity.
        File.WriteAllLines(gstrCALRODORPath & "\DEItems.txt", {"012345678905", "U2", "Q3"})
        PassThrough().btnGetLines.PerformClick()

        Assert.Equal({"I123456       003+20000000  "}, OrderLines(Orders().Single()))
    End Sub

    <Fact>
    Public Sub RetrieveCsvWithSendUploadsTheOrderAndClearDeletesTheFile()
        ' Sending needs the local FTP host running, with its folders emptied.
        UseHost()
        CustomerData(2)
        ' Puts a device file for the customer on the host before the order is sent.
        File.WriteAllText(Host("Devices/" & objSettings.strRCVDataFilename), "activated" & vbCrLf)
        ' Scan type 2 reads DEItems.csv, whose lines hold barcode and symbology like the Opticon
        ' port file.
        File.WriteAllLines(gstrCALRODORPath & "\DEItems.csv", {"012345678905,UPC-A", "Q2,Code 39"})
        Dim frm = PassThrough()
        frm.chkSend.Checked = True
        frm.chkClear.Checked = True
        frm.btnGetLines.PerformClick()

        Assert.Equal("CSV file was received and saved. Order has been sent and moved to history.", Status())
        ' The single file that arrived in the host's IN folder holds the item line with quantity
        ' 2.
        Assert.Contains("I123456       002+", File.ReadAllText(Directory.GetFiles(Host("IN")).Single()))
        ' After sending, no order is left in the export folder. A copy whose name begins with S
        ' instead of X lands in the save folder.
        Assert.Empty(Orders())
        Assert.True(File.Exists(objSettings.strLocalSavePath & "\S001234000042O00100002.ORD"))
        ' With Clear checked, the CSV file itself is deleted.
        Assert.False(File.Exists(gstrCALRODORPath & "\DEItems.csv"))
    End Sub

    <Fact>
    Public Sub ScanRulesDropLeadingQuantitiesAndResolveShortUpcsThroughTheScansFile()
        CustomerData(1)
        ' Trace: the leading Q9 has no item before it and is dropped. 234567 resolves through the
        ' zero-suppressed UPC to item 200001, and Q2 gives it 2. Scanning 123456 twice gives item
        ' 123456 a count of 2.
        File.WriteAllLines(gstrCALRODORPath & "\DEItems.txt", {"Q9", "234567", "Q2", "123456", "123456"})
        Dim frm = PassThrough()
        frm.btnGetLines.PerformClick()

        Assert.Equal({"I200001       002+ 0000000  ", "I123456       002+ 0000000  "}, OrderLines(Orders().Single()))
        ' The piece count adds the two quantities: 2 + 2 = 4.
        Assert.Equal("4", frm.lblPieceCnt.Text)
    End Sub

    <Fact>
    Public Sub RetrieveWithoutTheTextFileReportsItAndSavesNoOrder()
        CustomerData(1)
        Dim frm = PassThrough()
        frm.btnGetLines.PerformClick()

        ' The harness answered exactly one message box, and the status bar repeats its text.
        Assert.StartsWith("The text file could not be found at ", Messages.Single())
        Assert.StartsWith("The text file could not be found at ", Status())
        ' No order file is written when the text file is missing.
        Assert.Empty(Orders())
    End Sub

    <Fact>
    Public Sub QuantitySheetWritesTheBarcodesIntoThePdf()
        CustomerData(1)
        Dim frm = PassThrough()
        frm.btnPrint.PerformClick()

        ' Q1 to Q9, Q10 to Q90 and Q100 to Q900; no unit is allowed by default.
        Dim strPdf As String = File.ReadAllText(objSettings.strPDFFilename)
        ' Counts the image objects in the PDF: 27 barcodes, nine for each of the three digit
        ' ranges.
        Assert.Equal(27, Text.RegularExpressions.Regex.Matches(strPdf, "/Subtype /Image").Count)
        ' The barcode images are also left in the export folder as GIF files named after their
        ' code.
        Assert.True(File.Exists(objSettings.strLocalExportPath & "\Q900.gif"))
        ' Any message box shown must be an export failure; showing none at all also passes.
        Assert.All(Messages, Sub(m) Assert.StartsWith("Could not export ", m))
    End Sub

    <Fact>
    Public Sub QuantitySheetReportsAFailedExportOnlyForThatPrint()
        CustomerData(1)
        ' A folder where the PDF goes makes the first export fail.
        Directory.CreateDirectory(objSettings.strPDFFilename)
        Dim frm = PassThrough()
        frm.btnPrint.PerformClick()
        ' Removing the folder lets the second print succeed.
        Directory.Delete(objSettings.strPDFFilename)
        frm.btnPrint.PerformClick()

        ' The second print wrote the PDF, and the only failure recorded belongs to the first
        ' print.
        Assert.True(File.Exists(objSettings.strPDFFilename))
        Assert.Equal({"Could not export " & objSettings.strPDFFilename & "."}, Messages)
    End Sub
#End Region

#Region "Order sheets"
    ''' <summary>
    ''' Opens Order Sheet from Pass-through and runs pact on it once it has loaded (outside the
    ''' harness's dialog handler, so its message boxes are answered), then closes it.
    ''' </summary>
    Private Shared Sub SheetDialog(ByVal pact As Action(Of frmCALRODOROrderSheet))
        ' The action runs on the form's thread, so a failure is kept here and rethrown on the
        ' test's side after the click returns.
        Dim objError As Exception = Nothing, blnShown As Boolean = False
        ' The harness already calls this through BeginInvoke. Posting again delays pact until the
        ' sheet has finished loading.
        WhenShown(Of frmCALRODOROrderSheet)(Sub(f) f.BeginInvoke(Sub()
                                                                    blnShown = True
                                                                    Try
                                                                        pact(f)
                                                                    Catch ex As Exception
                                                                        objError = ex
                                                                    End Try
                                                                    ' The sheet is closed whether or not pact failed, so
                                                                    ' the click that opened it can return.
                                                                    f.Close()
                                                                End Sub))
        PassThrough().btnOrdSheet.PerformClick()
        ' Proves that pact actually ran before the click returned.
        Assert.True(blnShown)
        ' Wraps the failure so the report names the screen and carries the caught exception as its
        ' inner one.
        If objError IsNot Nothing Then Throw New Exception("Order Sheet", objError)
    End Sub

    ''' <summary>Customer 001234 with the order sheet WEEK1.OSH of three items.</summary>
    Private Shared Function WeekSheet() As String
        CustomerData(1)
        Directory.CreateDirectory(objSettings.strOrderSheetPath)
        ' The header names the columns, and every row starts with a QTY of 0.
        File.WriteAllLines(objSettings.strOrderSheetPath & "\WEEK1.OSH", {"LINE,ITEM,DESC,TOTINV,YTDQTY,LYRQTY,MINQTY,MAXQTY,QTY",
            "1,123456,Widget,5,10,4,1,2,0", "2,200001,Gadget,0,0,3,1,1,0", "3,300001,Sprocket,2,1,0,1,1,0"})
        Return objSettings.strOrderSheetPath & "\WEEK1.OSH"
    End Function

    <Fact>
    Public Sub OrderSheetListsFiltersAndSavesTheSheet()
        Dim strSheet As String = WeekSheet()
        Dim colSheets As New List(Of String), intCur, intDis, intNew As Integer
        SheetDialog(Sub(f)
                        ' The sheet names are read from the first column of the combo's data rows.
                        colSheets.AddRange(f.cboOrderSheet.Items.Cast(Of DataRowView).Select(Function(r) CStr(r(0))))
                        ' Indexes 1 to 3 select the CUR, DIS and NEW filters, and 0 goes back to
                        ' ALL. The row count after each filter is compared below.
                        f.cboOSDisplay.SelectedIndex = 1 ' CUR
                        intCur = f.dgOS.Rows.Count
                        f.cboOSDisplay.SelectedIndex = 2 ' DIS
                        intDis = f.dgOS.Rows.Count
                        f.cboOSDisplay.SelectedIndex = 3 ' NEW
                        intNew = f.dgOS.Rows.Count
                        f.cboOSDisplay.SelectedIndex = 0 ' ALL
                        ' Row 0's quantity is set through the table and row 1's through the grid,
                        ' so both ways are tested.
                        CType(f.dgOS.DataSource, DataTable).Rows(0)("QTY") = 6
                        f.dgOS.Rows(1).Cells("QTY").Value = DBNull.Value ' a quantity cleared
                        f.btnSave.PerformClick()
                    End Sub)
        Assert.Equal({"WEEK1.OSH"}, colSheets)
        Assert.Equal({2, 1, 1}, {intCur, intDis, intNew})
        ' The cleared quantity is saved as 0. The header is skipped and only the first two rows
        ' are compared.
        Assert.Equal({"1,123456,Widget,5,10,4,1,2,6", "2,200001,Gadget,0,0,3,1,1,0"}, File.ReadAllLines(strSheet).Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub OrderSheetSavedUnderAFilterKeepsEveryRowAndTheQuantityTyped()
        Dim strSheet As String = WeekSheet()
        SheetDialog(Sub(f)
                        f.cboOSDisplay.SelectedIndex = 1 ' CUR
                        ' Under CUR, the second visible row is the Sprocket line, as the saved
                        ' file shows. A value typed into the filtered grid must reach that row.
                        f.dgOS.Rows(1).Cells("QTY").Value = 7
                        f.btnSave.PerformClick()
                    End Sub)
        ' All three rows are still written, with only Sprocket changed.
        Assert.Equal({"1,123456,Widget,5,10,4,1,2,0", "2,200001,Gadget,0,0,3,1,1,0", "3,300001,Sprocket,2,1,0,1,1,7"}, File.ReadAllLines(strSheet).Skip(1))
    End Sub

    <Fact>
    Public Sub OrderSheetDownloadFetchesTheCustomersSheetFromTheHost()
        UseHost()
        CustomerData(1)
        ' The sheet's name is the customer's RCV INI file name with .INI replaced by .OSH.
        Dim strSheet As String = objSettings.strRCVINIFilename.Replace(".INI", ".OSH")
        ' The sheet is placed in the host's OUT folder, which Download is expected to fetch from.
        File.WriteAllLines(Host("OUT/" & strSheet), {"LINE,ITEM,QTY", "1,123456,0"})
        Dim colSheets As New List(Of String)
        SheetDialog(Sub(f)
                        f.btnDLSheets.PerformClick()
                        colSheets.AddRange(f.cboOrderSheet.Items.Cast(Of DataRowView).Select(Function(r) CStr(r(0))))
                    End Sub)
        Assert.Equal({strSheet}, colSheets)
        ' Besides being listed, the downloaded sheet is saved in the order sheet folder.
        Assert.True(File.Exists(objSettings.strOrderSheetPath & "\" & strSheet))
    End Sub
#End Region

End Class
