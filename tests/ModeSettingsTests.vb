Imports Microsoft.Win32

''' <summary>
''' Maintenance > Mode Settings, the stored settings behind it and the host's INI file.
''' </summary>
Public Class ModeSettingsTests
    ''' <summary>
    ''' Every test begins with Fresh(). The default values checked below, such as the "000000"
    ''' customer number, rely on starting from that state.
    ''' </summary>
    Public Sub New()
        Fresh()
    End Sub

    ''' <summary>Opens the main window, points it at the local host and opens Mode Settings from the menu.</summary>
    Private Shared Function OpenModeSettings() As frmCALRODORModeSettings
        Dim frmMain As frmDACmain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        frmMain.Show()
        Pump()
        ' The host is chosen before the menu click, so it is already in place when Mode Settings
        ' loads.
        UseHost()
        frmMain.ModeSettingsToolStripMenuItem.PerformClick()
        Dim frm As frmCALRODORModeSettings = Nothing
        ' The menu click can return before the form is shown, so the test waits until OpenForm
        ' finds a visible instance. The extra Pump lets queued load work finish before callers
        ' read controls, such as the "Mode settings loaded." status text.
        Assert.True(WaitFor(Function()
                                frm = OpenForm(Of frmCALRODORModeSettings)()
                                Return frm IsNot Nothing AndAlso frm.Visible
                            End Function))
        Pump(200)
        Return frm
    End Function

    ''' <summary>Stores a customer-mode account (customer 001234, device A) as the program saves it.</summary>
    Private Shared Sub StoreCustomerAccount()
        ' Mode index 1 shows as "Customer Mode". Device index 1 is the letter A, just as index 3
        ' shows as C. That is why the host files the tests write for this account are named
        ' C001234A.DAT and C001234A.INI.
        objSettings.intModeIndex = 1
        objSettings.strCustNo = "001234"
        objSettings.intDeviceIndex = 1
        ' SaveModeSettings returns False on failure and leaves the reason in strError, which
        ' becomes the assertion message.
        Assert.True(objSettings.SaveModeSettings(), objSettings.strError)
    End Sub

    ''' <summary>Settings as a new run of the program reads them from the registry.</summary>
    Private Shared Function NextRun() As clsCALRODORExpressSettings
        ' Dropping the cached global makes objSettings build a new settings object. The caller
        ' therefore checks values read back from storage, not the fields this test set in memory.
        gobjSettings = Nothing
        Return objSettings
    End Function

    Private Shared Function CustRecord(ByVal pstrNo As String, ByVal pstrName As String) As String
        ' A CUSTS.DAT record is built from: "CU", a 6-character number, the name padded to 35,
        ' address 30, city 30, state 2, branch "B1" padded to 6 and salesman "12" padded to 6.
        ' That is 117 characters in all, and only the number at offset 2 is checked after a save.
        Return "CU" & pstrNo & pstrName.PadRight(35) & "1 Main St".PadRight(30) & "Springfield".PadRight(30) & "IL" & "B1".PadRight(6) & "12".PadRight(6)
    End Function

    Private Shared Function Status(ByVal frm As frmCALRODORModeSettings) As String
        ' The third status bar panel carries the form's status text, such as the load notice or
        ' the missing-help notice.
        Return frm.mStatusBar.Items(2).Text
    End Function

    <Fact>
    Public Sub SettingsSavedInOneRunAreReadInTheNextEncodedAndMissingOnesKeepTheirDefaults()
        ' These three values are read before anything is saved, so they are the defaults.
        ' blnClearScanner is never set in this test and must still be True after the reload.
        Assert.True(objSettings.blnClearScanner)
        Assert.Equal("/QDLS/CALRODORExp", objSettings.strHostCALRODORFolder)
        Assert.Equal("100", objSettings.strRCVCode)

        objSettings.strHostFTPSite = "ftp.test.example"
        objSettings.strHostFTPPort = "2121"
        objSettings.strColDevPort = "7"
        objSettings.intScanType = 3
        objSettings.intModeIndex = 2
        objSettings.strCustNo = "004321"
        objSettings.strSlsmnNo = "77"
        objSettings.blnAllowCR = True
        objSettings.strReasons = "DMG,SHORT"
        objSettings.strLibDoc1 = "Price list"
        objSettings.strLibFile1 = "PRICES.PDF"
        objSettings.intLastOrderNumber = 4242
        Assert.True(objSettings.SaveSettings(), objSettings.strError)

        Dim objKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\SELTAVO\CALRODORExpress")
        ' Every stored value name and its data go into one list. The check therefore fails if
        ' either a name or a value holds any of these plain strings, so each setting must be
        ' stored encoded under an encoded name.
        Dim colStored = objKey.GetValueNames().Concat(objKey.GetValueNames().Select(Function(n) CStr(objKey.GetValue(n)))).ToList()
        For Each strPlain In {"HostFTPSite", "ftp.test.example", "ModeCustNo", "004321", "Price list", "PRICES.PDF", "LastOrderNumber", "4242"}
            Assert.DoesNotContain(strPlain, colStored)
        Next

        ' Every field set before the save must come back unchanged after the reload, so the
        ' encoding must round-trip text, numbers and flags alike.
        Dim objNext = NextRun()
        Assert.Equal("ftp.test.example", objNext.strHostFTPSite)
        Assert.Equal("2121", objNext.strHostFTPPort)
        Assert.Equal("7", objNext.strColDevPort)
        Assert.Equal(3, objNext.intScanType)
        Assert.Equal(2, objNext.intModeIndex)
        Assert.Equal("004321", objNext.strCustNo)
        Assert.Equal("77", objNext.strSlsmnNo)
        Assert.True(objNext.blnAllowCR)
        Assert.Equal("DMG,SHORT", objNext.strReasons)
        Assert.Equal("Price list", objNext.strLibDoc1)
        Assert.Equal("PRICES.PDF", objNext.strLibFile1)
        Assert.Equal(4242, objNext.intLastOrderNumber)
        Assert.True(objNext.blnClearScanner)
    End Sub

    <Fact>
    Public Sub ModeSettingsShowsTheStoredModeNumbersDeviceOptionsAndLists()
        objSettings.intModeIndex = 2
        objSettings.strCustNo = "004321"
        objSettings.strSlsmnNo = "77"
        objSettings.intDeviceIndex = 3
        objSettings.strRCVCode = "345"
        objSettings.blnAllowCR = True
        objSettings.strReasons = "DMG,SHORT"
        objSettings.blnMultipleWarehouse = True
        objSettings.strWarehouses = "01,02,03"
        objSettings.blnAllowPOs = True
        objSettings.blnAllowUnit3 = True
        Assert.True(objSettings.SaveModeSettings(), objSettings.strError)

        ' The form must turn the stored values into their display forms. Index 2 shows as
        ' "Corporate Mode", device index 3 as "C" and RCV code "345" as sequence 345. The comma
        ' lists split into 2 reasons and 3 warehouses.
        Dim frm = OpenModeSettings()
        Assert.Equal("Corporate Mode", frm.cboMode.Text)
        Assert.Equal("004321", frm.txtCustNo.Text)
        Assert.Equal("77", frm.txtSlsmnNo.Text)
        Assert.Equal("C", frm.cboDevice.Text)
        Assert.Equal(345D, frm.nudSeq.Value)
        Assert.True(frm.chkAllowedCR.Checked)
        Assert.Equal(2, frm.lbxCreditReasons.Items.Count)
        Assert.True(frm.chkMultipleWarehouse.Checked)
        Assert.Equal(3, frm.lbxWarehouses.Items.Count)
        Assert.True(frm.chkAllowPO.Checked)
        Assert.True(frm.chkUnit3.Checked)
        Assert.False(frm.chkUnit1.Checked)
        ' Loading ends with the fields locked (grpMode disabled, Edit enabled) and no message box
        ' shown.
        Assert.Equal("Mode settings loaded.", Status(frm))
        Assert.True(frm.btnEdit.Enabled)
        Assert.False(frm.grpMode.Enabled)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub EditAsksForTheLoginAdminUnlocksTheNumbersAndSuperAdminAlsoTheMode()
        Dim frm = OpenModeSettings()
        ' The login dialog is answered from a posted callback: a wrong password, OK, then Cancel
        ' to close it so Edit returns. The form must stay locked and admin mode must stay off.
        WhenShown(Of frmCALRODORLogin)(Sub(f) f.BeginInvoke(Sub()
                                                               f.UsernameTextBox.Text = "Admin"
                                                               f.PasswordTextBox.Text = "wrong"
                                                               f.OK.PerformClick()
                                                               f.Cancel.PerformClick()
                                                           End Sub))
        frm.btnEdit.PerformClick()
        Assert.Contains("Invalid Password", Messages)
        Assert.False(objSettings.blnAdminMode)
        Assert.False(frm.grpMode.Enabled)
        Assert.True(frm.btnEdit.Enabled)

        ' With the admin flags already set, Edit goes straight to unlocking. A super admin also
        ' gets the mode box and the restriction and unit groups.
        objSettings.blnAdminMode = True
        objSettings.blnSuperAdmin = True
        frm.btnEdit.PerformClick()
        Assert.True(frm.cboMode.Enabled)
        Assert.True(frm.grpRestrict.Enabled)
        Assert.True(frm.grpUnits.Enabled)

        ' Cancel relocks the form, and the next Edit runs with admin rights only. That unlocks the
        ' numbers, Save and a "&Cancel" button, but not the mode box or either group.
        frm.btnCancel.PerformClick()
        objSettings.blnSuperAdmin = False
        frm.btnEdit.PerformClick()
        Assert.True(frm.txtCustNo.Enabled)
        Assert.False(frm.cboMode.Enabled)
        Assert.False(frm.grpRestrict.Enabled)
        Assert.False(frm.grpUnits.Enabled)
        Assert.True(frm.btnSave.Enabled)
        Assert.Equal("&Cancel", frm.btnCancel.Text)
    End Sub

    <Fact>
    Public Sub SaveWithANewModeStoresItAndFetchesThatCustomersRecordsFromTheHost()
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "12"
        Assert.True(objSettings.SaveModeSettings(), objSettings.strError)
        Dim frm = OpenModeSettings()
        ' Two of the three host records belong to 001234. After the save only those two may reach
        ' FilesToImport\CUSTS.DAT, which the test checks by the number at offset 2.
        File.WriteAllLines(Host("OUT/CUSTS.DAT"), {CustRecord("001234", "Corner Market"), CustRecord("005678", "Town Grocer"), CustRecord("001234", "Corner Market East")})
        objSettings.blnAdminMode = True
        objSettings.blnSuperAdmin = True
        frm.btnEdit.PerformClick()
        frm.cboMode.SelectedIndex = 1
        frm.txtCustNo.Text = "001234"
        frm.chkAllowRoutes.Checked = True
        ' Yes answers the save confirmation. The notice about changed customer or salesman numbers
        ' must still be shown.
        Answer = DialogResult.Yes
        frm.btnSave.PerformClick()

        Assert.Contains(Messages, Function(m) m.StartsWith("If you made changes to the customer or salesman number"))
        Dim strLines = File.ReadAllLines(gstrCALRODORPath & "\FilesToImport\CUSTS.DAT")
        Assert.Equal(2, strLines.Length)
        Assert.All(strLines, Sub(l) Assert.Equal("001234", l.Substring(2, 6)))
        Assert.True(frm.btnEdit.Enabled)
        Assert.False(frm.btnSave.Enabled)
        ' The new mode, customer number and route flag must be stored, not only held by the form.
        Dim objNext = NextRun()
        Assert.Equal(1, objNext.intModeIndex)
        Assert.Equal("001234", objNext.strCustNo)
        Assert.True(objNext.blnAllowRoutes)
    End Sub

    <Fact>
    Public Sub TestWritesTheTestNoteIntoTheHostsDeviceFile()
        StoreCustomerAccount()
        Dim frm = OpenModeSettings()
        ' Test needs the device file to exist on the host. It must append a "Test file sent on"
        ' note after the existing text and leave no copy in OrdersToExport.
        File.WriteAllText(Host("Devices/C001234A.DAT"), "Device Code Data File" & vbCrLf)
        frm.btnTest.PerformClick()

        Assert.Contains("Test file sent.", Messages)
        Dim strDAT = File.ReadAllText(Host("Devices/C001234A.DAT"))
        Assert.StartsWith("Device Code Data File", strDAT)
        Assert.Contains("Test file sent on", strDAT)
        Assert.False(File.Exists(gstrCALRODORPath & "\OrdersToExport\C001234A.DAT"))
    End Sub

    <Fact>
    Public Sub ActivateReadsEverySectionOfTheDevicesIniAndShowsTheNewSettings()
        objSettings.blnAllowPOs = True
        StoreCustomerAccount()
        Dim frm = OpenModeSettings()
        File.WriteAllText(Host("Devices/C001234A.DAT"), "Device Code Data File" & vbCrLf)
        ' "Credits^False" sits before any section header and "NoSuchName^1" is an unknown name, so
        ' neither may take effect or fail the activation. "Doc2^no file" has no file part and must
        ' leave Doc2 empty. The plain lines under Sheets, Versions and Reasons are joined with
        ' commas.
        File.WriteAllLines(Host("Devices/C001234A.INI"), {
            "Credits^False", "[Host Settings]", "HostCnnTimeout^20000", "NoSuchName^1",
            "[Collection Device Settings]", "Port^4", "ScanType^2",
            "[Mode Settings]", "Credits^True", "MultipleWarehouse^True", "Warehouses^01,02", "SeqNo^345", "Unit2^True",
            "[Library]", "Doc1^Price list^PRICES.PDF", "Doc2^no file",
            "[Sheets]", "SHEET1", "SHEET2", "[Versions]", "V1", "[Reasons]", "DMG", "SHORT"})
        objSettings.blnAdminMode = True
        frm.btnEdit.PerformClick()
        ' Clear Existing is checked once Edit runs, so settings the INI does not name are reset.
        ' chkAllowPO ends unchecked even though blnAllowPOs was True beforehand.
        Assert.True(frm.chkClearExisting.Checked)
        frm.btnActivate.PerformClick()

        ' Exactly one message, the success notice, is expected, and the device file gets an
        ' "Activated on" note.
        Assert.Equal({"Account activated and settings initialized."}, Messages)
        Assert.Contains("Activated on", File.ReadAllText(Host("Devices/C001234A.DAT")))
        Assert.Equal("Customer Mode", frm.cboMode.Text)
        Assert.Equal("001234", frm.txtCustNo.Text)
        Assert.False(frm.chkAllowPO.Checked)
        Assert.True(frm.chkAllowedCR.Checked)
        Assert.Equal(2, frm.lbxCreditReasons.Items.Count)
        Assert.Equal(2, frm.lbxWarehouses.Items.Count)
        Assert.Equal(345D, frm.nudSeq.Value)
        Assert.True(frm.chkUnit2.Checked)
        Assert.Equal("SHEET1,SHEET2", frm.txtSheets.Text)
        Assert.Equal("V1", frm.txtVersions.Text)
        ' Host and collection device settings go straight into objSettings rather than onto the
        ' form. They must also be stored for the next run, as the reload checks.
        Assert.Equal("4", objSettings.strColDevPort)
        Assert.Equal(2, objSettings.intScanType)
        Assert.Equal("20000", objSettings.strHostCnnTimeout)
        Assert.Equal("Price list", objSettings.strLibDoc1)
        Assert.Equal("", objSettings.strLibDoc2)

        Dim objNext = NextRun()
        Assert.Equal(1, objNext.intModeIndex)
        Assert.Equal("4", objNext.strColDevPort)
        Assert.Equal(2, objNext.intScanType)
        Assert.Equal("PRICES.PDF", objNext.strLibFile1)
        Assert.Equal("DMG,SHORT", objNext.strReasons)
    End Sub

    <Fact>
    Public Sub ActivateIsRefusedWithoutTheHostsDeviceFileAndFallsBackToTheGeneralIni()
        StoreCustomerAccount()
        Dim frm = OpenModeSettings()
        ' Without the C001234A.DAT device file, activation fails with the distributor message. In
        ' that case nothing from the general Customer.INI is stored.
        File.WriteAllLines(Host("Devices/Customer.INI"), {"[Mode Settings]", "POs^True"})
        frm.btnActivate.PerformClick()
        Assert.Equal({"Problem activating account. Could not activate account, check with distributor. "}, Messages)
        Assert.False(NextRun().blnAllowPOs)

        Messages.Clear()
        ' Once the device file exists and there is no device INI, activation reads Customer.INI
        ' instead, so POs^True reaches both the form and the store.
        File.WriteAllText(Host("Devices/C001234A.DAT"), "Device Code Data File" & vbCrLf)
        frm.btnActivate.PerformClick()
        Assert.Equal({"Account activated and settings initialized."}, Messages)
        Assert.True(frm.chkAllowPO.Checked)
        Assert.True(NextRun().blnAllowPOs)
    End Sub

    <Fact>
    Public Sub ActivateKeepsACustomerInstallWithAStoredSalesmanNumberInCustomerMode()
        ' A stored salesman number on a customer account must not move the install out of mode 1
        ' when activation reads an empty general INI.
        objSettings.strSlsmnNo = "000012"
        StoreCustomerAccount()
        Dim frm = OpenModeSettings()
        File.WriteAllText(Host("Devices/C001234A.DAT"), "Device Code Data File" & vbCrLf)
        File.WriteAllLines(Host("Devices/Customer.INI"), {"[Mode Settings]"})
        frm.btnActivate.PerformClick()
        Assert.Equal({"Account activated and settings initialized."}, Messages)
        Assert.Equal(1, NextRun().intModeIndex)
    End Sub

    <Fact>
    Public Sub LeavingWithChangesAsksToSaveCancelStoresNothingAndExitHides()
        Dim frm = OpenModeSettings()
        Dim frmMain As frmDACmain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        objSettings.blnAdminMode = True
        frm.btnEdit.PerformClick()
        frm.chkAllowRoutes.Checked = True
        ' Picking another menu entry with unsaved changes shows the save prompt once and hides the
        ' form. The route flag is found stored at the end, so leaving this way saved the change.
        frmMain.HostConnectToolStripMenuItem.PerformClick()
        Pump(300)
        Assert.Equal({"Changes haven't been saved.  Click OK to save changes now."}, Messages)
        Assert.False(frm.Visible)

        frmMain.ModeSettingsToolStripMenuItem.PerformClick()
        Assert.True(WaitFor(Function() frm.Visible))
        Pump(200)
        frm.btnEdit.PerformClick()
        frm.txtCustNo.Text = "009999"
        ' Cancel during an edit drops the typed number, relocks the form and turns the button into
        ' "E&xit". A second click then hides the form. Only the earlier prompt may have appeared,
        ' and the customer number keeps its "000000" default.
        frm.btnCancel.PerformClick()
        Assert.True(frm.btnEdit.Enabled)
        Assert.Equal("E&xit", frm.btnCancel.Text)
        Assert.True(frm.Visible)
        frm.btnCancel.PerformClick()
        Assert.False(frm.Visible)
        Assert.Single(Messages)
        Dim objNext = NextRun()
        Assert.True(objNext.blnAllowRoutes)
        Assert.Equal("000000", objNext.strCustNo)
    End Sub

    <Fact>
    Public Sub HelpOpensTheModeSettingsPdfAndSaysSoWhenItIsMissing()
        Dim frm = OpenModeSettings()
        ' Help opens the PDF from the install path's DEHelp folder. Once the install path points
        ' at a folder without it, only the status bar reports this and no message box appears.
        frm.btnHelp.PerformClick()
        Assert.True(WaitFor(Function() Opened().Any(Function(f) f.EndsWith("/DEHelp/DEModeSettings.pdf"))))

        objSettings.strInstallPath = Path.GetTempPath() & "nohelp/"
        frm.btnHelp.PerformClick()
        Assert.Equal("Help file has not been installed.", Status(frm))
        Assert.Empty(Messages)
    End Sub
End Class
