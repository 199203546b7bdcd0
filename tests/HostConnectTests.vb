Imports System.Text.RegularExpressions
Imports EnterpriseDT.Net.Ftp
Imports Microsoft.Win32

''' <summary>
''' Maintenance > Host Connect and the FTP transfer methods behind it, against the local FTP host.
''' </summary>
Public Class HostConnectTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from Fresh.
    ''' </summary>
    Public Sub New()
        Fresh()
    End Sub

    ''' <summary>Opens the main window, points the settings at the local host, then opens Host Connect from the menu.</summary>
    Private Shared Function OpenScreen(Optional ByVal pblnEdit As Boolean = True) As frmCALRODORHostConnect
        Dim frmMain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        frmMain.Show()
        Pump()
        ' UseHost runs before the screen opens, so the screen loads the local host's settings.
        UseHost()
        frmMain.HostConnectToolStripMenuItem.PerformClick()
        Pump()
        Dim frm = OpenForm(Of frmCALRODORHostConnect)()
        ' Admin mode lets Edit unlock the fields without the login dialog, as the first test
        ' shows.
        If pblnEdit Then
            objSettings.blnAdminMode = True 'as the -Admin switch does
            frm.btnEdit.PerformClick()
        End If
        Return frm
    End Function

    Private Shared Function Status() As String
        ' The third status strip item holds the result text of the screen's buttons.
        Return Global.VelveRo.My.MyProject.Forms.frmDACmain.StatusStrip1.Items(2).Text
    End Function

    Private Shared Sub Run(ByVal pstrProgram As String, ByVal pstrArguments As String)
        ' Starts the program without a shell and blocks until it exits.
        Process.Start(New ProcessStartInfo(pstrProgram, pstrArguments) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    ''' <summary>Puts a file on the host. Moved into place by mv: MONO_IOMAP=all would write DEVICES/x into Devices/x.</summary>
    Private Shared Sub PutOnHost(ByVal pstrRelative As String, ByVal pstrText As String)
        ' The text is written to a temporary file first, so only the move touches the host folder.
        Dim strTemp As String = Path.GetTempFileName()
        File.WriteAllText(strTemp, pstrText)
        Run("mv", strTemp & " " & Host(pstrRelative))
    End Sub

    ''' <summary>
    ''' The Chilkat methods send the host folder upper-cased: the settings name it so.
    ''' </summary>
    Private Shared Sub UseUpperCaseFolder(ByVal frm As frmCALRODORHostConnect)
        ' The harness links CALRODOREXP to CALRODORExp, so the upper-case path reaches the same
        ' folder.
        frm.txtCALRODORFolder.Text = "/QDLS/CALRODOREXP"
        ' Both the screen and the settings get the path, because the transfer functions called
        ' directly read it from objSettings.
        objSettings.strHostCALRODORFolder = frm.txtCALRODORFolder.Text
    End Sub

    ''' <summary>Runs pact with the library stand-ins switched on, and switches them off again.</summary>
    Private Shared Sub Licensed(ByVal pact As Action)
        ' Both flags are shared, so they hold for every call made inside pact.
        FTPConnection.TestLicensed = True
        Chilkat.Ftp2.TestUnlocked = True
        Try
            pact()
        Finally
            ' Finally switches them off even when an assertion inside pact fails, so later tests
            ' run unlicensed.
            FTPConnection.TestLicensed = False
            Chilkat.Ftp2.TestUnlocked = False
        End Try
    End Sub

    ''' <summary>The texts drawn in a PDF the program wrote: streams inflated, glyphs mapped back through the ToUnicode maps.</summary>
    Private Shared Function PdfTexts(ByVal pstrFile As String) As List(Of String)
        Dim bytPdf As Byte() = File.ReadAllBytes(pstrFile)
        ' Code page 28591 maps each byte to one character, so match positions in the text are byte
        ' offsets into bytPdf.
        Dim objLatin As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim colMap As New Dictionary(Of String, Char), colHex As New List(Of String)
        ' Each match ends at the line break after "stream", so the stream's data starts at Index +
        ' Length.
        For Each objStream As Match In Regex.Matches(objLatin.GetString(bytPdf), "/Length (\d+)[^>]*>>\s*stream\r?\n")
            'zlib data: 2 header bytes, then deflate
            Using objReader As New StreamReader(New Compression.DeflateStream(New MemoryStream(bytPdf, objStream.Index + objStream.Length + 2, CInt(objStream.Groups(1).Value) - 2), Compression.CompressionMode.Decompress), objLatin)
                Dim strContent As String = objReader.ReadToEnd()
                ' Each "<a><b><c>" entry maps glyph code a to the character with hex code c. For
                ' example, <0003><0003><0055> maps 0003 to "U".
                For Each m As Match In Regex.Matches(strContent, "<(\w{4})><\w{4}><(\w{4})>")
                    colMap(m.Groups(1).Value) = ChrW(Convert.ToInt32(m.Groups(2).Value, 16))
                Next
                ' The hex strings drawn with Tj are kept, whitespace removed, until all maps are
                ' read.
                colHex.AddRange(Regex.Matches(strContent, "<([0-9A-F\s]*)> Tj").Cast(Of Match).Select(Function(m) Regex.Replace(m.Groups(1).Value, "\s", "")))
            End Using
        Next
        ' Each string is cut into four-digit glyph codes that are looked up one by one, so
        ' "00030004" gives the characters for 0003 and 0004. A code missing from every map throws.
        Return colHex.Select(Function(h) New String(Enumerable.Range(0, h.Length \ 4).Select(Function(i) colMap(h.Substring(i * 4, 4))).ToArray)).ToList
    End Function

    Private Shared Function PdfPages(ByVal pstrFile As String) As Integer
        ' Takes the count from the first /Type /Pages object. If there is none, CInt fails on an
        ' empty string.
        Return CInt(Regex.Match(File.ReadAllText(pstrFile), "/Type /Pages\s*/Count (\d+)").Groups(1).Value)
    End Function

    <Fact>
    Public Sub ShowsSettingsEditsBehindAdminLoginSavesEncodedAndAsksOnLeaving()
        ' Opened without Edit, so that the login path can be tested.
        Dim frm = OpenScreen(False)
        Assert.Equal("127.0.0.1", frm.txtFTPSite.Text)
        Assert.Equal(FtpPort.ToString, frm.txtFTPPort.Text)
        'Edit asks for the admin login, which refuses a wrong password; Cancel leaves the screen read-only
        WhenShown(Of frmCALRODORLogin)(Sub(f)
                                           f.UsernameTextBox.Text = "Admin"
                                           f.PasswordTextBox.Text = "guess"
                                           f.BeginInvoke(Sub()
                                                             f.OK.PerformClick()
                                                             f.Cancel.PerformClick()
                                                         End Sub)
                                       End Sub)
        frm.btnEdit.PerformClick()
        Assert.Equal({"Invalid Password"}, Messages)
        ' After Cancel, the server group is still disabled.
        Assert.False(frm.grpCALRODORServer.Enabled)

        objSettings.blnAdminMode = True 'as the -Admin switch does
        frm.btnEdit.PerformClick()
        frm.txtFTPSite.Text = "localhost"
        frm.btnSave.PerformClick()
        ' Save disables itself once the change is stored.
        Assert.False(frm.btnSave.Enabled)
        Dim objKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\SELTAVO\CALRODORExpress")
        ' The site is stored neither under the plain name HostFTPSite nor as any value reading
        ' "localhost".
        Assert.DoesNotContain("HostFTPSite", objKey.GetValueNames())
        Assert.DoesNotContain("localhost", objKey.GetValueNames().Select(Function(n) CStr(objKey.GetValue(n))))

        'leaving with an unsaved change asks (answered OK: saved)
        frm.btnEdit.PerformClick()
        frm.txtCnnTimeout.Text = "20000"
        ' Leaving through Quick Links with an unsaved change raises a prompt. The harness answers
        ' it with OK, which saves.
        Global.VelveRo.My.MyProject.Forms.frmDACmain.QuickLinksToolStripMenuItem.PerformClick()
        Pump()
        Assert.Equal({"Invalid Password", "Changes haven't been saved"}, Messages)
        ' The start screen opens after leaving.
        Assert.True(OpenForm(Of frmCALRODORStart).Visible)
        ' Reloading the settings shows both the site saved earlier and the timeout saved on
        ' leaving.
        gobjSettings = Nothing
        Assert.Equal("localhost", objSettings.strHostFTPSite)
        Assert.Equal("20000", objSettings.strHostCnnTimeout)
    End Sub

    <Fact>
    Public Sub TestConnectionLogsInWithTheLicensedControls()
        Dim frm = OpenScreen()
        Licensed(Sub()
                     ' Methods 3 and 4 must each connect while the library flags are set.
                     For Each intMethod As Integer In {3, 4}
                         frm.cboUploadMethod.SelectedIndex = intMethod
                         frm.btnTestCnn.PerformClick()
                         Assert.Equal("Connection Success.", Status())
                     Next
                     ' With a wrong password, the next test fails with one message that holds both
                     ' texts checked below.
                     frm.txtPassword.Text = "wrong"
                     frm.btnTestCnn.PerformClick()
                 End Sub)
        Assert.StartsWith("Could not send test file to remote server: FTP Control- unlocked.", Messages.Single)
        Assert.Contains("Failed to Connect.", Messages.Single)
    End Sub

    <Fact>
    Public Sub TestUploadSendsTheTestFileToTheHostFolder()
        Dim frm = OpenScreen()
        UseUpperCaseFolder(frm)
        Licensed(Sub()
                     ' Method 0 does not depend on the flags. All three methods must report the
                     ' send.
                     For Each intMethod As Integer In {0, 3, 4}
                         frm.cboUploadMethod.SelectedIndex = intMethod
                         frm.btnTest.PerformClick()
                         Assert.Equal("Test file was sent.", Status())
                     Next
                 End Sub)
        'methods 0 and 3 send it under a new name from the millisecond; 4 under its own name
        Dim colSent = Directory.GetFiles(Host(""), "test*.dat").Select(Function(f) File.ReadAllText(f)).ToList
        ' One or two files: methods 0 and 3 both name the file from the millisecond, so sends in
        ' the same millisecond write the same name.
        Assert.InRange(colSent.Count, 1, 2)
        Assert.All(colSent, Sub(t) Assert.StartsWith("test on ", t))
        ' Method 4's file keeps its own name and its plain content.
        Assert.Equal("test", File.ReadAllText(Host("Test.DAT")))
    End Sub

    <Fact>
    Public Sub TestDownloadFetchesCustomerIniIntoTheImportFolder()
        Dim frm = OpenScreen()
        UseUpperCaseFolder(frm)
        ' The two copies hold different text, so the result shows which folder each method read.
        PutOnHost("CUSTOMER.INI", "[Host Settings]" & vbCrLf & "FTP^folder")
        PutOnHost("DEVICES/CUSTOMER.INI", "[Host Settings]" & vbCrLf & "FTP^devices")
        Dim strLocal As String = objSettings.strLocalImportPath & "\CUSTOMER.INI"
        Licensed(Sub()
                     For Each intMethod As Integer In {0, 1, 2, 3, 5, 6}
                         ' Deleting the local copy first means each pass must download it afresh.
                         File.Delete(strLocal)
                         frm.cboDownloadMethod.SelectedIndex = intMethod
                         frm.btnTestDL.PerformClick()
                         Assert.Equal("Downloaded DAT file. ", Status())
                         'the framework's methods take it from the host folder, the controls from its DEVICES folder
                         Assert.EndsWith(If(intMethod < 5, "FTP^folder", "FTP^devices"), File.ReadAllText(strLocal).Trim)
                     Next
                 End Sub)
        ' No method raised a message box.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub UsageAndDeviceReportsListEveryHostFileOverPages()
        Dim frm = OpenScreen(False)
        ' Eighty files in COPY make the usage report run past one page.
        For intFile As Integer = 1 To 80
            PutOnHost("COPY/U" & intFile.ToString("00") & ".CSV", "x")
        Next
        ' Two files for one customer in DEVICES feed the device report.
        PutOnHost("DEVICES/C001234A.DAT", "x")
        PutOnHost("DEVICES/C001234A.INI", "x")
        objSettings.blnSuperAdmin = True 'as the SAdmin login does
        objSettings.blnAdminMode = True
        frm.btnEdit.PerformClick()
        frm.btnUsage.PerformClick()
        ' With the default download method, the usage report fails with this single message.
        Assert.Equal({"Problem obtaining usage report. Could not download settings, check with distributor. "}, Messages)

        Messages.Clear()
        ' Method 5, run under Licensed below, lets both reports succeed.
        frm.cboDownloadMethod.SelectedIndex = 5
        Licensed(Sub()
                     frm.btnUsage.PerformClick()
                     frm.btnDevice.PerformClick()
                 End Sub)
        ' Other messages may appear; only those ending in "created." are compared.
        Assert.Equal({"Usage report created.", "Device report created."}, Messages.Where(Function(m) m.EndsWith("created.")))
        Dim colUsage = PdfTexts(gstrCALRODORPath & "\Usage.pdf")
        ' The 80 file names take exactly two pages.
        Assert.Equal(2, PdfPages(gstrCALRODORPath & "\Usage.pdf"))
        Assert.Contains("Usage Report: 127.0.0.1", colUsage)
        Assert.All(Enumerable.Range(1, 80), Sub(i) Assert.Contains("U" & i.ToString("00"), colUsage))
        Dim colDevice = PdfTexts(gstrCALRODORPath & "\Device.pdf")
        Assert.Contains("Device Report: 127.0.0.1", colDevice)
        ' In the device report, the entry two places after C001234A must be "2".
        Assert.Equal("2", colDevice(colDevice.IndexOf("C001234A") + 2))
    End Sub

    <Fact>
    Public Sub MessagesShowTheLastTransferLog()
        Dim frm = OpenScreen(False)
        ' Method 5 without the library flags fails and leaves a log that says so.
        frm.cboDownloadMethod.SelectedIndex = 5
        frm.btnTestDL.PerformClick()
        Dim strShown As String = Nothing
        ' Records the log dialog's text and closes the dialog so the click can return.
        WhenShown(Of diaDELog)(Sub(f)
                                   strShown = f.rtbMessage.Text
                                   f.Close()
                               End Sub)
        frm.btnLogfile.PerformClick()
        Assert.StartsWith("Download File From CALRODOR", strShown)
        Assert.Contains("Attempting to connect to 127.0.0.1. FTPConnection is not licensed", strShown)
    End Sub

    <Fact>
    Public Sub IniAddWritesTheDeviceIniForTheSuperAdmin()
        Dim frm = OpenScreen()
        ' The button stays hidden until the super admin flag is set.
        Assert.False(frm.btnIniAdd.Visible)
        ' Cancel followed by Edit makes the screen apply the new flags. The admin mode that
        ' OpenScreen set spares the login.
        frm.btnCancel.PerformClick()
        objSettings.strCustNo = "001234"
        objSettings.blnSuperAdmin = True 'as the SAdmin login does
        frm.btnEdit.PerformClick()
        frm.btnIniAdd.PerformClick()
        ' The file is named C, the customer number, A and .INI, and is written to the data folder.
        Dim colLines = File.ReadAllLines(gstrCALRODORPath & "\C001234A.INI")
        Assert.Equal("File Created. ", Status())
        ' The three section headers must appear in this order.
        Assert.Equal({"[Host Settings]", "[Collection Device Settings]", "[Mode Settings]"}, colLines.Where(Function(l) l.StartsWith("[")))
        ' Each setting is written as name^value, with the port taken from the local host.
        Assert.Contains("FTPPort^" & FtpPort, colLines)
        Assert.Contains("CustNo^001234", colLines)
    End Sub

    <Fact>
    Public Sub HelpOpensTheHostConnectPdf()
        Dim frm = OpenScreen(False)
        frm.btnHelp.PerformClick()
        ' Opening is checked through the desktop-open log, waiting up to 20 seconds because it may
        ' happen after the click returns.
        Assert.True(WaitFor(Function() Opened().Any(Function(f) f.EndsWith("/DEHelp/DEHostConnect.pdf"))))
    End Sub

    <Fact>
    Public Sub DosMethodRunsItsFtpScriptThroughCmdAgainstTheHost()
        Dim frm = OpenScreen()
        Dim strImportLog As String = objSettings.strLocalImportPath & "\DEftp.log"
        Dim strExportLog As String = objSettings.strLocalExportPath & "\DEftp.log"
        ' Upload method 2 and download method 4 run the FTP script through cmd.
        frm.cboUploadMethod.SelectedIndex = 2
        frm.cboDownloadMethod.SelectedIndex = 4
        'the host refuses the script's fixed login lines, so nothing is transferred; the transcript shows the exchange
        Environment.SetEnvironmentVariable("FTP_PORT", FtpPort.ToString)
        Try
            frm.btnTestCnn.PerformClick()
            Assert.Equal("Connection Success.", Status())
            ' The import log shows that the connection reached pyftpdlib.
            Assert.Contains("Connected to 127.0.0.1." & vbLf & "220 pyftpdlib", File.ReadAllText(strImportLog))

            frm.btnTest.PerformClick()
            Assert.Equal("Test file was sent.", Status())
            Assert.Contains("ftp> put " & objSettings.strTestPathFile, File.ReadAllText(strExportLog))
            ' The test file is removed once it has been sent.
            Assert.False(File.Exists(objSettings.strTestPathFile))

            'a file for IN is put into OUT, then renamed into IN
            Dim strOrder As String = objSettings.strLocalExportPath & "\C001234A.100"
            File.WriteAllText(strOrder, "order")
            ' Calls the upload directly, aimed at the IN folder.
            Assert.True(UploadViaFTP("ftp://127.0.0.1/QDLS/CALRODORExp/IN/", strOrder, "C001234A.100", ""))
            ' Skip(3) passes over the first three ftp> lines. The rest must be exactly this
            ' sequence, including the rename target under /QDLS/DACEXP/IN.
            Assert.Equal({"ftp> cd OUT", "ftp> binary", "ftp> put " & strOrder, "ftp> QUOTE RNFR C001234A.100", "ftp> QUOTE RNTO /QDLS/DACEXP/IN/C001234A.100", "ftp> bye"},
                         File.ReadAllLines(strExportLog).Where(Function(l) l.StartsWith("ftp> ")).Skip(3))

            frm.btnTestDL.PerformClick()
            ' The download fails with one message, while the log still shows the get.
            Assert.StartsWith("Could not download DAT file.", Messages.Single)
            Assert.Contains("ftp> get CUSTOMER.INI", File.ReadAllText(strImportLog))

            'a local copy is kept beside the file, also when a folder name holds a dot
            File.WriteAllText(objSettings.strLocalImportPath & "\CUSTS.DAT", "old")
            DownloadViaFTP("ftp://127.0.0.1/QDLS/CALRODORExp/OUT/", objSettings.strLocalImportPath & "\CUSTS.DAT", "CUSTS.DAT", "")
            ' The earlier CUSTS.DAT is kept as CUSTS.CDAT beside it, even though the download
            ' itself fails.
            Assert.Equal("old", File.ReadAllText(objSettings.strLocalImportPath & "\CUSTS.CDAT"))
        Finally
            Environment.SetEnvironmentVariable("FTP_PORT", Nothing)
        End Try

        'only with the host's own account
        frm.txtUsername.Text = "someone"
        ' A user name other than the host account makes the script upload refuse.
        frm.btnTest.PerformClick()
        Assert.Contains("Invalid Upload method, the method can only be used with a CALRODOR server and CALRODOR FTP stie.", Messages)
    End Sub

    <Fact>
    Public Sub ChilkatListsAndDeletesLabelBatchesAndFtpControlGivesTheRealError()
        UseUpperCaseFolder(OpenScreen())
        ' Two batches belong to customer 001234 and one to 009999.
        For Each strName As String In {"001234A.LBL", "001234B.LBL", "009999A.LBL"}
            PutOnHost("OUT/" & strName, "labels")
        Next
        Dim dtBatches As New DataTable, strLog As String = "", strError As String = ""
        Dim blnDownloaded As Boolean
        Licensed(Sub()
                     ' Only the batches whose names start with 001234 end up in dtBatches.
                     Assert.True(DownloadBatches("001234", dtBatches, strLog, strError), strError)
                     Assert.True(DeleteBatch("001234A.LBL", strLog, strError), strError)
                     ' Download method 5 is used for the missing-file download that follows.
                     objSettings.intDownloadMethodIndex = 5
                     blnDownloaded = DownloadViaFTP("", objSettings.strLocalImportPath & "\NOSUCH.DAT", "NOSUCH.DAT", strError)
                 End Sub)
        ' Rows are sorted by name, so the check does not depend on listing order.
        Dim colRows = dtBatches.Rows.Cast(Of DataRow).OrderBy(Function(r) CStr(r("Filename"))).ToList
        Assert.Equal({"001234A.LBL", "001234B.LBL"}, colRows.Select(Function(r) CStr(r("Filename"))))
        ' Each Created time must lie within 61 seconds of the host file's write time.
        Assert.All(colRows, Sub(r) Assert.InRange((CDate(r("Created")) - File.GetLastWriteTime(Host("OUT/001234B.LBL"))).TotalSeconds, -61, 61))
        Assert.False(File.Exists(Host("OUT/001234A.LBL")))
        Assert.True(File.Exists(Host("OUT/001234B.LBL")))
        Assert.False(blnDownloaded)
        ' The error names the missing file under the upper-case folder path.
        Assert.StartsWith("Download of /QDLS/CALRODOREXP/OUT/NOSUCH.DAT", strError)

        ' Without an OUT folder, the file of that name in the folder above it stays.
        Run("mv", Host("OUT") & " " & Host("OUT.gone"))
        PutOnHost("001234B.LBL", "labels")
        ' DeleteBatch returns False when there is no OUT folder.
        Licensed(Sub() Assert.False(DeleteBatch("001234B.LBL", strLog, strError)))
        Assert.True(File.Exists(Host("001234B.LBL")))
    End Sub

    <Fact>
    Public Sub LicensedControlsAndTheRetiredMethodStayRefused()
        OpenScreen(False)
        PutOnHost("OUT/ITEMS.DAT", "items")
        PutOnHost("OUT/001234A.LBL", "labels")
        ' URL of the host's OUT folder, with the local host's port written out.
        Dim strUrl As String = "ftp://127.0.0.1:" & FtpPort & "/" & objSettings.strHostCALRODORFolderOut & "/"
        Dim strLocal As String = objSettings.strLocalImportPath & "\ITEMS.DAT"
        Dim strError As String = "", strLog As String = ""
        Dim colErrors As New List(Of String)
        ' Upload methods 3 and 4 are paired with download methods 5 and 6.
        For Each intMethod As Integer In {3, 4}
            objSettings.intUploadMethodIndex = intMethod
            objSettings.intDownloadMethodIndex = intMethod + 2
            ' No Licensed wrapper here, so every call must fail and report licensing.
            Assert.False(TestCnnViaFTP(strError))
            colErrors.Add(strError)
            Assert.False(UploadViaFTP(strUrl, objSettings.strTestPathFile, "Test.DAT", strError))
            colErrors.Add(strError)
            Assert.False(DownloadViaFTP(strUrl, strLocal, "ITEMS.DAT", strError))
            colErrors.Add(strError)
        Next
        Assert.False(DownloadBatches("001234", New DataTable, strLog, strError))
        colErrors.Add(strError)
        Assert.False(DeleteBatch("001234A.LBL", strLog, strError))
        colErrors.Add(strError)
        ' Every collected error contains "licens", which covers both "licensed" and "licensing".
        Assert.All(colErrors, Sub(e) Assert.Contains("licens", e))
        ' Nothing was downloaded, the label batch was not deleted, and no file reached the host
        ' outside OUT.
        Assert.False(File.Exists(strLocal))
        Assert.True(File.Exists(Host("OUT/001234A.LBL")))
        Assert.Empty(Directory.GetFiles(Host(""), "*", SearchOption.AllDirectories).Where(Function(f) Not f.Contains("/OUT/")))

        ' Upload method 1 is refused with a fixed message.
        objSettings.intUploadMethodIndex = 1
        Assert.False(UploadViaFTP(strUrl, objSettings.strTestPathFile, "Test.DAT", strError))
        Assert.Equal("Method not available at this time.", strError)
    End Sub
End Class
