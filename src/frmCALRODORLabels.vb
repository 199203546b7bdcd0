' Gates retail label printing behind a license check, lets the user pick a label sheet and a
' layout version, and renders labels into a PDF that is then opened in a viewer. Each activation
' runs LoadUI, which either turns every group off through DisableUI or turns them on through
' EnableUI. EnableUI fills the sheet, version, customer and batch combo boxes, and their
' SelectedIndexChanged handlers in turn load grids and previews. A single label flows from the
' item number and price boxes through LoadLabelData into the rows of mobjLabelData, which
' ShowLabel previews and PrintSingleLabel hands to the shared mobjPDF report. Batch files in the
' auto-batches folder are shown in a grid, printed by PrintLabelBatch and then moved to the saved
' folder, while logo placement settings round-trip through a small XML file, with mblnLoading
' holding off reloads and writes while controls are filled in code.
Imports C1.C1Pdf

Public Class frmCALRODORLabels

#Region " Newsletter Variables and Objects "

    ''' <summary>
    ''' Columns for a list of label-sheet positions: page, row, column, item number and printed
    ''' flag. inteCount sits last, so its value, 6, equals the number of members before it.
    ''' </summary>
    Enum enumRtlCLBColumns
        inteIndex
        intePage
        inteRow
        inteCol
        inteItemNum
        intePrinted
        inteCount
    End Enum
    ''' <summary>
    ''' Member positions match the row indices that LoadLabelData writes into mobjLabelData.dtData:
    ''' inteBCItemNum is 0, inteBCUPCNum 4, inteMSRP 8, inteRetail 9, inteDatePrint 12, inteU1UM 13
    ''' through inteU4QM 20, inteSize 21 and inteRtlPak 22. LoadLabelData uses literal numbers, so
    ''' inserting or reordering a member here breaks that match; inteCount is 26.
    ''' </summary>
    Enum enumRtlUIColumns
        inteBCItemNum
        inteBCItem1st
        inteBCItem2nd
        inteBCItemAll
        inteBCUPCNum
        inteBCUPC1st
        inteBCUPC2nd
        inteBCUPCAll
        inteMSRP
        inteRetail
        inteItemNum
        inteItem
        inteDatePrint
        inteU1UM
        inteU1QM
        inteU2UM
        inteU2QM
        inteU3UM
        inteU3QM
        inteU4UM
        inteU4QM
        inteSize
        inteRtlPak
        inteUser1
        inteUser2
        inteUser3
        inteCount
    End Enum
#End Region

#Region " Variables and Object Declarations "
    ''' <summary>
    ''' Status strip supplied from outside the form; strMessage writes to its item at index 2. It is
    ''' only read in this file, so it must be assigned before any message is shown, or the access
    ''' throws.
    ''' </summary>
    Public mStatusBar As StatusStrip

    ''' <summary>
    ''' Default name, replaced with DERetailLabels.pdf at the start of both print routines, which
    ''' rebuild mstrLocalFile from it at the same time.
    ''' </summary>
    Private mstrFilename As String = "000000.jpg"
    ''' <summary>
    ''' Evaluated once when the form object is constructed, so it reads
    ''' objSettings.strLocalImportPath at that moment; both print routines rebuild it before they
    ''' save.
    ''' </summary>
    Private mstrLocalFile As String = objSettings.strLocalImportPath & "\" & mstrFilename
    ''' <summary>
    ''' Last error text. Most handlers only store it here, and the print buttons show it when
    ''' PrintSingleLabel or PrintLabelBatch returns False. MoveToSavedLocation appends to it rather
    ''' than replacing it.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' License state refilled by LoadUI on every call: mblnEnabled copies blnLabelPrinting,
    ''' mdateExpired is parsed from strLabelExpires, and mintDaysExpired counts days from today to
    ''' that date. btnAuthorize_Click refuses to run while mblnEnabled is False.
    ''' </summary>
    Private mblnEnabled As Boolean = False
    Private mdateExpired As Date = dteNull
    Private mintDaysExpired As Int16 = 0
    Private mstrLicenseKey As String = ""

    ''' <summary>
    ''' One PDF report object reused for every print; setting its intItems starts a fresh document,
    ''' so the object itself is not recreated per print.
    ''' </summary>
    Private mobjPDF As New clsDOPDFReport
    Private mdtPDF As New DataTable

    ''' <summary>
    ''' Host connection used only by btnAuthorize_Click. After a successful IsAuthHost or
    ''' IsAuthHostNoFTP call, its company, expiry, license and key properties hold the values that
    ''' get copied into objSettings.
    ''' </summary>
    Private mobjFTP As New clsDEFTPSite
    ''' <summary>
    ''' Backing field of the objLabels property and holder of the selected sheet. FillLabelsCBO and
    ''' objLabels create it on demand, but ShowLabel and both print routines read it directly.
    ''' </summary>
    Private WithEvents mclsLabels As clsDOLabels
    Private mobjLabelVersions As clsDOLabelVersions
    ''' <summary>
    ''' Rows of field name, print flag and example value for the selected layout version.
    ''' cboLabelVersion_SelectedIndexChanged loads it from XML, and LoadLabelData overwrites its
    ''' example column in place.
    ''' </summary>
    Private mobjLabelData As clsDOLabelData
    ''' <summary>
    ''' Item found for the typed item number. It is replaced on every text change in txtItemNumber
    ''' and read by LoadLabelDataGrid, LoadLabelData and cboUnit_SelectedIndexChanged.
    ''' </summary>
    Private mobjSLItem As New clsDEItem
    Private mstrSLItemUPC As String = ""
    Private mstrSLItemDesc As String = ""
    ''' <summary>
    ''' Unit whose UPC goes on the single label, 0 to 4. Set in cboUnit_SelectedIndexChanged and
    ''' passed to LoadLabelData, where 0 or any value outside 1 to 4 falls to the unit-2 UPC.
    ''' </summary>
    Private mintUnitToPrint As Int16 = 0
    ''' <summary>
    ''' Placeholder while txtPrice is empty. PrintSingleLabel rewrites it in N2 form, where "?.??"
    ''' becomes 0.00 because Val reads no digits from it.
    ''' </summary>
    Private mstrPrice As String = "?.??"

    ''' <summary>
    ''' File names of the batch selected in the pending and saved lists. The two
    ''' SelectedIndexChanged handlers set them, and LoadGrid and LoadSavedGrid build paths from
    ''' them.
    ''' </summary>
    Private mstrBatchFilename As String = ""
    Private mstrSavedBatchFilename As String = ""

    ''' <summary>
    ''' Re-entrancy flag shared by two paths. LoadLabelDataGrid sets it while refilling cboUnit so
    ''' cboUnit_SelectedIndexChanged does not rebuild the grid, and LoadLogoSettings sets it while
    ''' filling the logo controls so SaveLogoSettings does not write the file mid-load.
    ''' </summary>
    Private mblnLoading As Boolean = False

    ''' <summary>
    ''' Logo settings as stored in the XML file. The logo handlers keep normalized numeric strings
    ''' here, while the print routines read the text boxes directly, so the two can differ.
    ''' </summary>
    Private mstrLogoFileName As String = ""
    Private mblnLogoPrint As Boolean = False
    Private mstrLogoHeight As String = ""
    Private mstrLogoWidth As String = ""
    Private mstrLogoPosX As String = ""
    Private mstrLogoPosY As String = ""
    Private mstrLogoSpace As String = ""

#End Region

#Region " Form Events "
    ''' <summary>
    ''' Runs on every activation, not only the first, so the license checks, their message boxes and
    ''' the combo refills in LoadUI repeat each time the user returns to the form. A failure to
    ''' create the temp folder is only recorded in mstrError, and LoadUI still runs.
    ''' </summary>
    Private Sub frmCALRODORLabels_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Try
            Try
                If Not System.IO.Directory.Exists(objSettings.strLocalTempPath) Then
                    System.IO.Directory.CreateDirectory(objSettings.strLocalTempPath)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
    ''' <summary>
    ''' Only clears the authorization message; everything else loads in the Activated handler, which
    ''' follows Load.
    ''' </summary>
    Private Sub frmCALRODORLabels_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            lblAuthMsg.Text = ""
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
#End Region

#Region " Page Control Events "
    ''' <summary>
    ''' Reruns the whole license check and reload, which also puts the sheet and version combos back
    ''' on their first entries.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
#End Region

#Region " Control and Populate Web UI Elements "
    ''' <summary>
    ''' Gatekeeper for the form: each failed check shows a message, calls DisableUI and leaves
    ''' before EnableUI. The order is expiry, then the enabled flag, then an empty license key. Any
    ''' exception in the check block, such as an unparsable strLabelExpires, is treated like an
    ''' expired license.
    ''' </summary>
    Private Sub LoadUI()
        Try
            '-- check the configuration settings...

            Try
                '-- check whether the feature is even turned on...
                mblnEnabled = objSettings.blnLabelPrinting

                mstrLicenseKey = objSettings.strLicenseKey

                mdateExpired = FormatCALRODORDateToDate(objSettings.strLabelExpires)
                ' DateDiff with "d" counts whole days from today to the expiry. An expiry of today
                ' gives 0 and is refused by the next test, while tomorrow gives 1 and passes.
                mintDaysExpired = DateDiff("d", Today, mdateExpired)
                If mintDaysExpired <= 0 Then
                    MsgBox("Label Printing is licensed functionality within CALRODOR Express.  Contact SELTAVO at 555.010.0100 x100 to update your license agreement. ", MsgBoxStyle.OkCancel, "License Expired")
                    DisableUI()
                    Exit Sub
                End If

                If Not mblnEnabled Then
                    MsgBox("The user has not been enabled to use this functionality. The host will need to modify the INI file and reactivate the account.", MsgBoxStyle.OkCancel, "Unauthorized User")
                    DisableUI()
                    Exit Sub
                End If

                If mstrLicenseKey = "" Then
                    MsgBox("Please click the Authorize button to get the latest license key.", MsgBoxStyle.OkCancel, "Invalid License Key")
                    DisableUI()
                    Exit Sub
                End If

                ' Reached only after the three blocking checks pass; values 1 through 14 show the
                ' warning and then carry on to enable the form.
                If mintDaysExpired < 15 Then
                    MsgBox("Label Printing is licensed functionality within CALRODOR Express.  Your license expires on " & mdateExpired.ToString & ". Contact SELTAVO at 555.010.0100 x100 to update your license agreement. ", MsgBoxStyle.OkCancel, "License Expired")
                End If
            Catch ex As Exception
                MsgBox("Label Printing is licensed functionality within CALRODOR Express.  Contact SELTAVO at 555.010.0100 x100 to update your license agreement. ", MsgBoxStyle.OkCancel, "License Expired")
                DisableUI()
                Exit Sub
            End Try

            '-- load the configuration settings...
            txtCALRODORServer.Text = objSettings.strLabelServer
            ' Settings are shown only after the checks pass. txtLicApp and txtLicWin start blank
            ' and are filled only by a successful btnAuthorize_Click.
            txtCALRODORExpiration.Text = objSettings.strLabelExpires

            txtAuthUser.Text = objSettings.strAuthUser
            txtAuthPass.Text = objSettings.strAuthPass
            txtLicApp.Text = ""
            txtLicWin.Text = ""
            txtLicenseKey.Text = objSettings.strLicenseKey


            '-- after checking everything else, enable all of the controls...
            EnableUI()

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try

    End Sub
    ''' <summary>
    ''' Disables all six group boxes and blanks the server, expiry, message and license fields;
    ''' txtAuthUser and txtAuthPass keep their text. Any error ends the method without a message.
    ''' </summary>
    Private Sub DisableUI()
        Try
            grpServerSettings.Enabled = False
            grpLabelSheets.Enabled = False
            grpSingle.Enabled = False
            grpBatches.Enabled = False
            grpPrinted.Enabled = False
            grpLabelLogo.Enabled = False

            '-- clear the configuration settings...
            txtCALRODORServer.Text = ""
            txtCALRODORExpiration.Text = ""
            lblAuthMsg.Text = ""
            txtLicApp.Text = ""
            txtLicWin.Text = ""
            txtLicenseKey.Text = ""
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Validates locally, asks the host, checks the returned company and dates, and only then
    ''' writes the new values into objSettings, saves them and calls LoadUI, so the new license
    ''' passes through the same checks as at start-up. Every early Exit Sub leaves the saved
    ''' settings untouched and reports only in lblAuthMsg; thrown exceptions appear in a message
    ''' box.
    ''' </summary>
    Private Sub btnAuthorize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuthorize.Click
        Try
            If Not mblnEnabled Then
                Throw New Exception("The user has not been enabled to use this functionality. " & _
                                    "The distributor will need to modify the users settings file. " & _
                                    "Once that is done, go to Mode Setting and reactivate the account.")
            End If

            If txtAuthUser.Text.Trim.Length = 0 Then
                Throw New Exception("Enter a valid username.")
            End If

            If txtAuthPass.Text.Trim.Length = 0 Then
                Throw New Exception("Enter a valid password.")
            End If

            lblAuthMsg.Text = ""
            txtCALRODORServer.Text = ""
            txtCALRODORExpiration.Text = ""


            '-- check whether the host authorizes the user...
            If Not mobjFTP.IsAuthHost(txtAuthUser.Text, txtAuthPass.Text) AndAlso Not mobjFTP.IsAuthHostNoFTP(txtAuthUser.Text, txtAuthPass.Text) Then
                ' AndAlso means the no-FTP check runs only when the first check fails. When both
                ' fail, the message is mobjFTP.strError as the second call left it.
                Throw New Exception(mobjFTP.strError)
            End If

            txtCALRODORServer.Text = mobjFTP.strCompany
            txtCALRODORExpiration.Text = mobjFTP.strExpirationDate

            '-- check whether it's an authorized company...
            If mobjFTP.intCompany <> Val(mobjFTP.strAuthorization) Then
                ' Val turns the authorization text into a number, so text with no leading digits
                ' becomes 0 and matches only a company number of 0.
                lblAuthMsg.Text = "This company is not authorized.  Contact SELTAVO at 555.010.0100 x100 for more information."
                Exit Sub
            End If

            '-- check whether the expiration dates match...
            If mobjFTP.dteExpired <> mobjFTP.dteExpiredConfirm Then
                ' The dates are first compared exactly. On a mismatch both become text, and any
                ' occurrence of next year's number in the first is replaced with this year's, so a
                ' pair that differs only by next year versus this year still passes. The
                ' past-expiry test in the ElseIf runs only when the two dates are equal.
                Dim str1 As String = mobjFTP.dteExpired
                Dim str2 As String = mobjFTP.dteExpiredConfirm

                str1 = str1.Replace(Year(Today) + 1, Year(Today))
                If str1 <> str2 Then
                    lblAuthMsg.Text = "Invalid expiration date. Contact SELTAVO at 555.010.0100 x100 for more information."
                    Exit Sub
                End If

                '-- check whether the authorization date has expired...
            ElseIf mobjFTP.dteExpired < Today.Date Then
                lblAuthMsg.Text = "Authorization has expired. Contact SELTAVO at 555.010.0100 x100 for more information."
                Exit Sub
            End If

            txtLicApp.Text = mobjFTP.strLicApp
            txtLicWin.Text = mobjFTP.strLicWin

            lblAuthMsg.Text = "Authorized :" & Now


            ' Persisted only after every check passes. SaveModeSettings writes them, and LoadUI
            ' then rereads blnLabelPrinting, strLabelExpires and strLicenseKey from objSettings.
            objSettings.blnLabelPrinting = True
            objSettings.strLabelExpires = mobjFTP.strExpirationDate
            objSettings.strLabelServer = txtCALRODORServer.Text
            objSettings.strAuthUser = txtAuthUser.Text
            objSettings.strAuthPass = txtAuthPass.Text
            objSettings.strLicenseKey = mobjFTP.strLicenseKey

            objSettings.SaveModeSettings()

            LoadUI()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enables the groups, then fills the sheet and version combos. Setting SelectedIndex to 0
    ''' fires their SelectedIndexChanged handlers, which load the sheet preview and the version's
    ''' label data; with an empty list the assignment throws and is ignored. Any other exception in
    ''' the method is swallowed, and the steps after it do not run.
    ''' </summary>
    Private Sub EnableUI()
        Try
            grpServerSettings.Enabled = True
            grpLabelSheets.Enabled = True

            grpSingle.Enabled = True
            grpBatches.Enabled = True
            grpPrinted.Enabled = True
            grpLabelLogo.Enabled = True


            '-- fill the label sheet combobox...
            If FillLabelsCBO(cboLabelSheet) Then
                Try
                    cboLabelSheet.SelectedIndex = 0
                Catch ex As Exception
                End Try
            End If
            If FillVersionCBO(cboLabelVersion) Then
                Try
                    cboLabelVersion.SelectedIndex = 0
                Catch ex As Exception
                End Try
            End If


            '-- control the corporate customer selection combobox...
            txtCustNum.Enabled = False
            ' Salesman and corporate modes let the user type the customer; otherwise the box is
            ' locked to strCustNo. loadCustomersWithAutoBatches runs afterwards and, when it finds
            ' order files, selects the last customer, whose handler overwrites this text.
            If objSettings.blnSalesmanMode Then
                '-- enable the customer dropdown, too...
                txtCustNum.Enabled = True
                '-- refresh the headings...
                txtCustNum.Text = ""
            ElseIf objSettings.blnCorporateMode Then
                '-- enable the customer dropdown, too...
                txtCustNum.Enabled = True
                '-- refresh the new headings...
                txtCustNum.Text = ""
            Else
                txtCustNum.Enabled = False
                '-- refresh the new headings...
                txtCustNum.Text = objSettings.strCustNo
            End If

            ' Each of these lists selects its last entry, which fires the matching
            ' SelectedIndexChanged handler and loads the pending or saved grid.
            loadCustomersWithAutoBatches()
            loadBatches()
            loadSavedBatches()

            '-- Load Logo Settings
            LoadLogoSettings()

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Support Functions and Subs "
    ''' <summary>
    ''' A nonzero pintColor marks an error, giving red text and log level 500; zero gives black text
    ''' and level 600. Blank or whitespace messages are displayed but not logged, which is how
    ''' callers clear the bar with "".
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        '--   Purpose:   Show a status message with the option of changing the foreground color
        '--   Accepts:   pstrMessage - String - message to display on the message bar.
        '--              pintColor - Integer - determines foreground
        '--   Returns:   None.

        Dim intColor As Color = Color.Black
        If pintColor > 0 Then
            intColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                '-- Errors must always be written to the log file...
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                '-- Messages can be written to the log file depending on the selected event notification level
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try
            ' mStatusBar must have an item at index 2, or the assignment throws to the caller.
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = intColor
        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = intColor
        End Try

    End Sub
    ''' <summary>
    ''' No separator is added between strInstallPath and the help path, so strInstallPath has to end
    ''' with one. A missing file is reported in red on the status bar.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        '--   Purpose:   Display documentation for the active form.

        Try

            Dim str1 As String = objSettings.strInstallPath & "DEHelp\DELabelPrinting.pdf"

            If System.IO.File.Exists(str1) Then
                OpenDocument(str1)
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
    ''' Only hides the form, so its fields and selections survive; the next time it is shown,
    ''' Activated runs LoadUI again. The MDI parent's caption goes back to gstrAppName, and a form
    ''' with no MDI parent throws here, which strMessage then reports.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '--   Purpose:   Hide the label printing form.

        Try
            strMessage("", 0)
            Me.MdiParent.Text = "" & gstrAppName & ""

            Me.Hide()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub
#End Region

#Region " Label Configuration Variables, Objects, etc "
    ''' <summary>
    ''' Lazy accessor over mclsLabels, so reads through objLabels never get Nothing, unlike direct
    ''' reads of mclsLabels.
    ''' </summary>
    Public Property objLabels() As clsDOLabels
        Get
            If mclsLabels Is Nothing Then
                mclsLabels = New clsDOLabels
            End If
            Return mclsLabels
        End Get
        Set(ByVal Value As clsDOLabels)
            mclsLabels = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears the combo and lets clsDOLabels fill it. Any exception returns False with mstrError
    ''' set, and EnableUI and btnDLSheets_Click set SelectedIndex only on True.
    ''' </summary>
    Public Function FillLabelsCBO(ByRef pcbx As ComboBox) As Boolean
        '--   Purpose:   Load the combo box with the files in the archive database
        '--    Access:   Public
        '--   Accepts:   pcbx - combobox to place items in
        '--   Returns:   Boolean, True=data loaded successfully.

        Try

            '-- create the object if it doesn't exist...
            If IsNothing(mclsLabels) Then
                mclsLabels = New clsDOLabels
            End If


            '-- Clear the contents of the combo box
            pcbx.Items.Clear()

            '-- now, populate the combo box...
            mclsLabels.PopulateCBO(pcbx)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
#End Region

#Region " Label Sheets Tab "
    ''' <summary>
    ''' No Try here, so an exception from the labels object or ShowLabel reaches the event caller.
    ''' The file name and index are set first, then objSelectedLabel's description is read and the
    ''' preview redrawn.
    ''' </summary>
    Private Sub cboLabelSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelSheet.SelectedIndexChanged

        objLabels.strFilename = cboLabelSheet.SelectedItem
        objLabels.intSelectedLabel = cboLabelSheet.SelectedIndex
        lblLSsize.Text = objLabels.objSelectedLabel.strDescription

        ShowLabel()

    End Sub
    ''' <summary>
    ''' Rereads the list of sheet files and imports each one. The first failed import throws, so
    ''' later files are not fetched and the combo is not refilled. Failures are shown on the status
    ''' bar and logged at level 500, and the Finally restores the cursor in every case.
    ''' </summary>
    Private Sub btnDLSheets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDLSheets.Click
        Try

            Try
                strMessage("Downloading file... please wait.")
                btnDLSheets.Cursor = Cursors.WaitCursor
                Dim x As Int16

                ' An existing collection is dropped and replaced with a new clsDESheets before
                ' Load, so the loop walks only the freshly loaded entries.
                If objSettings.objSheets Is Nothing Then
                Else
                    objSettings.objSheets = Nothing
                    objSettings.objSheets = New clsDESheets
                End If


                '-- load the items into the table
                objSettings.objSheets.Load()

                '-- download each file in the collection...
                For x = 0 To objSettings.objSheets.intCount - 1
                    Dim objSheet As clsDESheet = objSettings.objSheets.Item(x)

                    If Not objSettings.ImportSheetsFile(objSheet.strName, False) Then
                        Throw New Exception(objSettings.strError)
                    End If
                Next


                If FillLabelsCBO(cboLabelSheet) Then
                    cboLabelSheet.SelectedIndex = 0
                End If

                strMessage("Sheets updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("Sheets file update failed. " & mstrError)
                objEvents.WriteToLog(500, "Labels - Sheets Update : " & mstrError)
            End Try
        Finally
            btnDLSheets.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region

#Region " Label Versions Tab "
    ''' <summary>
    ''' Same contract as FillLabelsCBO, for layout versions: creates mobjLabelVersions on first use,
    ''' refills the combo, and returns False with mstrError set on failure.
    ''' </summary>
    Public Function FillVersionCBO(ByRef pcbx As ComboBox) As Boolean
        '--   Purpose:   Load the combo box with the files in the archive database
        '--    Access:   Public
        '--   Accepts:   pcbx - combobox to place items in
        '--   Returns:   Boolean, True=data loaded successfully.

        Try

            '-- create the object if it doesn't exist...
            If IsNothing(mobjLabelVersions) Then
                mobjLabelVersions = New clsDOLabelVersions
            End If

            '-- Clear the contents of the combo box
            pcbx.Items.Clear()

            '-- now, populate the combo box...
            mobjLabelVersions.PopulateCBO(pcbx)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fires when EnableUI or btnDLVersions_Click sets SelectedIndex to 0 and on a user choice;
    ''' FillVersionCBO has created mobjLabelVersions before either. Loads the chosen version's XML
    ''' into mobjLabelData, creating it on first use, then rebuilds the field grid and the preview.
    ''' Errors are only kept in mstrError.
    ''' </summary>
    Private Sub cboLabelVersion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelVersion.SelectedIndexChanged
        Try
            mobjLabelVersions.intSelectedVersion = cboLabelVersion.SelectedIndex
            mobjLabelVersions.strSelectedVersion = cboLabelVersion.Text

            If mobjLabelData Is Nothing Then
                mobjLabelData = New clsDOLabelData
            End If

            mobjLabelData.LoadFromXMLFile(cboLabelVersion.Text)

            LoadLabelDataGrid()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of btnDLSheets_Click for version files, with the same stop-at-first-failure loop and
    ''' a combo refill only after every import succeeds.
    ''' </summary>
    Private Sub btnDLVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDLVersions.Click
        Try

            Try
                strMessage("Downloading file... please wait.")
                btnDLVersions.Cursor = Cursors.WaitCursor
                Dim x As Int16

                If objSettings.objVersions Is Nothing Then
                Else
                    objSettings.objVersions = Nothing
                    objSettings.objVersions = New clsDEVersions
                End If


                '-- load the items into the table
                objSettings.objVersions.Load()

                '-- download each file in the collection...
                For x = 0 To objSettings.objVersions.intCount - 1
                    Dim objVersion As clsDEVersion = objSettings.objVersions.Item(x)

                    If Not objSettings.ImportVersionsFile(objVersion.strName, False) Then
                        Throw New Exception(objSettings.strError)
                    End If
                Next


                If FillVersionCBO(cboLabelVersion) Then
                    cboLabelVersion.SelectedIndex = 0
                End If

                strMessage("Versions updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("Versions file update failed. " & mstrError)
                objEvents.WriteToLog(500, "Labels - Versions Update : " & mstrError)
            End Try
        Finally
            btnDLVersions.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region

#Region " Single Label Tab "
    ''' <summary>
    ''' Enter moves focus to txtPrice with its whole text selected, so typing replaces the old
    ''' price; other keys are left alone.
    ''' </summary>
    Private Sub txtItemNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNumber.KeyDown
        Try
            Dim str As String, strBCPrice As String

            str = txtItemNumber.Text.Trim
            strBCPrice = txtPrice.Text

            Select Case e.KeyCode
                Case Keys.Enter
                    '-- Select all of the contents of the box...
                    txtPrice.Focus()
                    txtPrice.Select(0, strBCPrice.Length)

                Case Else

            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Looks the item up on every text change, so after each change mobjSLItem matches the current
    ''' text. For an item flagged new, the unit list is cut down to the standard unit;
    ''' LoadLabelDataGrid rebuilds it later.
    ''' </summary>
    Private Sub txtItemNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNumber.TextChanged
        Try
            mstrSLItemUPC = txtItemNumber.Text
            mobjSLItem = objSettings.objItems.FindViaCALRODORLogic(mstrSLItemUPC, "None")

            If mobjSLItem.blnNewItem Then
                cboUnit.Items.Clear()
                cboUnit.Items.Add("0-Standard Selling Unit")
                cboUnit.SelectedIndex = 0
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Validated fires when focus leaves the box, and the grid and preview are then rebuilt from
    ''' the final item number.
    ''' </summary>
    Private Sub txtItemNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNumber.Validated
        Try
            LoadLabelDataGrid()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Fills mobjLabelData from the current item, unit and price, then builds a two-column
    ''' Field/Value table of every row whose colPrint is "True" and binds it to dgSingleItem. Row 0
    ''' never enters the table because the loop starts at 1. The unit combo is shown only when the
    ''' BC-UPC# row is marked for printing.
    ''' </summary>
    Private Function LoadLabelDataGrid() As Boolean
        Try
            Try
                ' A failure here only records mstrError; the grid is still built from whatever
                ' mobjLabelData already holds.
                LoadLabelData(mobjSLItem, mobjLabelData, mintUnitToPrint, txtPrice.Text)
            Catch ex As Exception
                mstrError = ex.Message
            End Try


            Dim dt As New DataTable
            If dt.Columns.Count = 0 Then
                dt.Columns.Add("Field")
                dt.Columns.Add("Value")
            End If
            lblSCPrint.Visible = False
            cboUnit.Visible = False

            ' mobjLabelData must be loaded by now; if no version was ever selected, the Nothing
            ' reference throws and the function returns False.
            For x As Integer = 1 To mobjLabelData.dtData.Rows.Count - 1
                Dim dr As DataRow = mobjLabelData.dtData.Rows(x)

                If dr("colName") = "BC-UPC#" AndAlso dr("colPrint") = "True" Then
                    lblSCPrint.Visible = True
                    cboUnit.Visible = True
                End If

                ' Once the combo is visible, every later row in the loop rebuilds the unit list
                ' and reloads the data. Units 1 to 4 are offered only when their ss flag is "Y"
                ' and they are not the standard selling unit, which item 0 stands for.
                If cboUnit.Visible Then
                    ' The old index is kept and clamped to the new list: index 3 with only two
                    ' items becomes 1, and -1 becomes 0.
                    Dim intUnitIndex As Integer = Math.Max(cboUnit.SelectedIndex, 0)
                    mblnLoading = True
                    cboUnit.Items.Clear()
                    cboUnit.Items.Add("0-Standard Selling Unit")
                    ' With a standard selling unit of "2" and U1ss and U2ss both "Y", the list
                    ' ends up as item 0 and unit 1 only.
                    If mobjSLItem.strU1ss = "Y" And mobjSLItem.strStdSell <> "1" Then
                        cboUnit.Items.Add("1-" & mobjSLItem.strUM1 & "-" & mobjSLItem.strUPC1)
                    End If

                    If mobjSLItem.strU2ss = "Y" And mobjSLItem.strStdSell <> "2" Then
                        cboUnit.Items.Add("2-" & mobjSLItem.strUM2 & "-" & mobjSLItem.strUPC2)
                    End If

                    If mobjSLItem.strU3ss = "Y" And mobjSLItem.strStdSell <> "3" Then
                        cboUnit.Items.Add("3-" & mobjSLItem.strUM3 & "-" & mobjSLItem.strUPC3)
                    End If

                    If mobjSLItem.strU4ss = "Y" And mobjSLItem.strStdSell <> "4" Then
                        cboUnit.Items.Add("4-" & mobjSLItem.strUM4 & "-" & mobjSLItem.strUPC4)
                    End If

                    ' The choice is kept; while mblnLoading is set, cboUnit_SelectedIndexChanged
                    ' does not call LoadLabelDataGrid again, so the label takes this item's unit here.
                    cboUnit.SelectedIndex = Math.Min(intUnitIndex, cboUnit.Items.Count - 1)
                    mblnLoading = False
                    ' Reloads with mintUnitToPrint, which cboUnit_SelectedIndexChanged updated
                    ' even while mblnLoading kept it from rebuilding the grid.
                    LoadLabelData(mobjSLItem, mobjLabelData, mintUnitToPrint, txtPrice.Text)
                End If

                Try

                    ' colPrint is compared as text, so only the exact value "True" adds a row; a
                    ' failure on one row is kept in mstrError and the loop goes on.
                    If dr("colPrint") = "True" Then
                        Dim drA As DataRow = dt.NewRow
                        drA("Field") = dr("colName")
                        drA("Value") = dr("colExample")
                        dt.Rows.Add(drA)
                    End If
                Catch ex As Exception
                    mstrError = ex.Message


                End Try
            Next

            ' A new table is bound on every call, so edits made in the grid are not kept.
            dgSingleItem.DataSource = dt

            ' ShowLabel draws from the same mobjLabelData just filled.
            ShowLabel()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes example values into fixed row positions of the form's mobjLabelData; it uses that
    ''' field rather than pdl and points pdl at it at the end. The table must hold at least 23 rows,
    ''' since indices up to 22 are written. pstrBCUnit arrives as mintUnitToPrint converted to text.
    ''' </summary>
    Private Function LoadLabelData(ByVal pobjItem As clsDEItem, ByRef pdl As clsDOLabelData, _
                                   ByVal pstrBCUnit As String, ByVal pstrPrice As String) As Boolean
        Try

            Dim dl As clsDOLabelData
            dl = mobjLabelData
            Dim strItemNum As String = pobjItem.strItemNum
            Dim strItemDesc As String = pobjItem.strItemDesc
            ' An item missing from the file keeps the typed number and gets a fixed description.
            If pobjItem.strItemNum = strNull Then
                strItemNum = txtItemNumber.Text
                strItemDesc = "New Item Not In File"
            Else
                strItemNum = pobjItem.strItemNum
                strItemDesc = pobjItem.strItemDesc
            End If

            ' Numbers shorter than six characters are left-padded with zeros, so "123" becomes
            ' "000123"; empty or longer numbers pass unchanged.
            Select Case strItemNum.Length
                Case 5
                    strItemNum = "0" & strItemNum
                Case 4
                    strItemNum = "00" & strItemNum
                Case 3
                    strItemNum = "000" & strItemNum
                Case 2
                    strItemNum = "0000" & strItemNum
                Case 1
                    strItemNum = "00000" & strItemNum
            End Select


            '-- item...
            dl.dtData.Rows(0)("colExample") = strItemNum

            Try
                ' Rows 1 and 2 split the padded number: "000123" gives "0001" and "23". Mid
                ' returns a shorter or empty string for short input rather than throwing.
                dl.dtData.Rows(1)("colExample") = Mid(strItemNum, 1, 4)
            Catch ex As Exception
                dl.dtData.Rows(1)("colExample") = "0000"
            End Try
            Try
                dl.dtData.Rows(2)("colExample") = Mid(strItemNum, 5, 2)
            Catch ex As Exception
                dl.dtData.Rows(2)("colExample") = "0000"
            End Try
            dl.dtData.Rows(3)("colExample") = strItemNum

            '-- msrp (only show a value if it's not zero...)
            If Val(pstrPrice) = 0 Then
                ' Val reads leading digits, so "12.5" prints as 12.50, while empty text or text
                ' such as "abc" gives 0 and leaves a single space. MSRP and retail rows always get
                ' the same value.
                dl.dtData.Rows(8)("colExample") = " "
            Else
                dl.dtData.Rows(8)("colExample") = Format(Val(pstrPrice), "0.00")
            End If

            '-- retail...
            If Val(pstrPrice) = 0 Then
                dl.dtData.Rows(9)("colExample") = " "
            Else
                dl.dtData.Rows(9)("colExample") = Format(Val(pstrPrice), "0.00")
            End If


            '-- repeat of item number...
            dl.dtData.Rows(10)("colExample") = strItemNum

            '-- item line 1...
            dl.dtData.Rows(11)("colExample") = strItemDesc

            '-- date created...
            dl.dtData.Rows(12)("colExample") = Format(Today, "MM/dd/yyyy")

            '-- UM's...
            dl.dtData.Rows(13)("colExample") = IIf(pobjItem.strUM1 = strNull, "UM1", pobjItem.strUM1)
            ' Each unit and quantity field falls back to its own placeholder, such as "UM1", when
            ' the item value equals strNull, so a new item still fills every row.
            dl.dtData.Rows(14)("colExample") = IIf(pobjItem.strQM1 = strNull, "QM1", pobjItem.strQM1)

            dl.dtData.Rows(15)("colExample") = IIf(pobjItem.strUM2 = strNull, "UM2", pobjItem.strUM2)
            dl.dtData.Rows(16)("colExample") = IIf(pobjItem.strQM2 = strNull, "QM2", pobjItem.strQM2)

            dl.dtData.Rows(17)("colExample") = IIf(pobjItem.strUM3 = strNull, "UM3", pobjItem.strUM3)
            dl.dtData.Rows(18)("colExample") = IIf(pobjItem.strQM3 = strNull, "QM3", pobjItem.strQM3)

            dl.dtData.Rows(19)("colExample") = IIf(pobjItem.strUM4 = strNull, "UM4", pobjItem.strUM4)
            dl.dtData.Rows(20)("colExample") = IIf(pobjItem.strQM4 = strNull, "QM4", pobjItem.strQM4)


            '-- blank line...
            dl.dtData.Rows(21)("colExample") = " "

            '-- retail pack description...
            dl.dtData.Rows(22)("colExample") = IIf(pobjItem.strRtlPakDesc = strNull, " ", pobjItem.strRtlPakDesc)


            '-- Conditional to determine SC UPC to print...
            'Note- for singles, this value is not stored on the ini file.  Therefore, the options will 
            'Default to the standard selling unit.  SO, if 1 is chosen, the scan code shouldn't change...

            Select Case Val(pstrBCUnit)

                ' Units 1 to 4 choose that unit's UPC: rows 4 and 7 get the whole code, and rows 5
                ' and 6 get characters 1 to 5 and 6 to 10, so "01234567890" splits into "01234"
                ' and "56789". Unit 0 or any other value uses UPC2.
                Case 1

                    '-- upc's and scancodes...
                    dl.dtData.Rows(4)("colExample") = pobjItem.strUPC1
                    dl.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC1, 1, 5)
                    dl.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC1, 6, 5)
                    dl.dtData.Rows(7)("colExample") = pobjItem.strUPC1

                Case 2

                    '-- upc's and scancodes...
                    dl.dtData.Rows(4)("colExample") = pobjItem.strUPC2
                    dl.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC2, 1, 5)
                    dl.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC2, 6, 5)
                    dl.dtData.Rows(7)("colExample") = pobjItem.strUPC2

                Case 3

                    '-- upc's and scancodes...
                    dl.dtData.Rows(4)("colExample") = pobjItem.strUPC3
                    dl.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC3, 1, 5)
                    dl.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC3, 6, 5)
                    dl.dtData.Rows(7)("colExample") = pobjItem.strUPC3

                Case 4

                    '-- upc's and scancodes...
                    dl.dtData.Rows(4)("colExample") = pobjItem.strUPC4
                    dl.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC4, 1, 5)
                    dl.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC4, 6, 5)
                    dl.dtData.Rows(7)("colExample") = pobjItem.strUPC4

                Case Else

                    '-- upc's and scancodes...
                    dl.dtData.Rows(4)("colExample") = pobjItem.strUPC2
                    dl.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC2, 1, 5)
                    dl.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC2, 6, 5)
                    dl.dtData.Rows(7)("colExample") = pobjItem.strUPC2

            End Select

            ' Returns False only when a row write throws, with mstrError set; the rows written
            ' before the failure keep their new values.
            pdl = dl

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Val on an item such as "3-..." reads 3; the standard item "0-..." reads 0 and is replaced by
    ''' strStdSell, so with a standard unit of "2" the label uses UPC2. The value is stored before
    ''' the mblnLoading check so that LoadLabelDataGrid's own reload picks it up.
    ''' </summary>
    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            mintUnitToPrint = Val(cboUnit.SelectedItem)
            If mintUnitToPrint = 0 Then
                If mobjSLItem.strStdSell <> strNull Then
                    mintUnitToPrint = Val(mobjSLItem.strStdSell)
                End If
            End If

            If mblnLoading Then Exit Sub
            LoadLabelDataGrid()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Enter moves focus to btnPrint; any other key is ignored.
    ''' </summary>
    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrice.KeyDown
        Try
            Dim str As String, strBCPrice As String

            str = txtItemNumber.Text.Trim
            strBCPrice = txtPrice.Text

            Select Case e.KeyCode
                Case Keys.Enter
                    btnPrint.Focus()
                    Exit Sub


                Case Else

            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' mstrPrice is read only by PrintSingleLabel; LoadLabelData takes txtPrice.Text directly.
    ''' </summary>
    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try

            mstrPrice = txtPrice.Text
            If mstrPrice.Length = 0 Then
                mstrPrice = "?.??"
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Leaving the price box rebuilds the grid and preview so the MSRP and retail rows show the new
    ''' price.
    ''' </summary>
    Private Sub txtPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Validated
        Try
            LoadLabelDataGrid()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub dgSingleItem_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSingleItem.CellValueChanged
        Try

        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Needs an item number of at least six characters and a selected sheet; shorter numbers leave
    ''' the previous picture in place. clsDOBarcodeRetail renders the example to a file, whose path
    ''' has backslashes swapped for the platform separator before loading. Any failure is kept in
    ''' mstrError or swallowed, and the preview simply stays as it was.
    ''' </summary>
    Private Sub ShowLabel()
        Try
            Dim clsSL As clsDOLabel = mclsLabels.objSelectedLabel

            If txtItemNumber.Text.Trim.Length < 6 Then
                Exit Sub
            End If

            Dim strFile As String = ""
            Dim cBC As New clsDOBarcodeRetail
            Dim dl As clsDOLabelData
            dl = mobjLabelData

            Try
                strFile = cBC.PrintRetailLabelExample(clsSL, dl, True)

                Dim img As Image
                Dim str1 As String = strFile.Replace("\"c, IO.Path.DirectorySeparatorChar)

                img = Image.FromFile(str1)
                picExample.Image = img
                ' The picture box is resized to the image's pixel size on every redraw.
                picExample.Width = img.Width
                Me.picExample.Height = img.Height
            Catch ex As Exception
                mstrError = ex.Message
            End Try

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " PDF Printing Routines for Twain type labels - Single Label"
    ''' <summary>
    ''' Same six-character minimum as ShowLabel; when PrintSingleLabel fails, its mstrError is
    ''' shown.
    ''' </summary>
    Private Sub btnPrintSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintSingle.Click
        Try

            If txtItemNumber.Text.Trim.Length < 6 Then
                MsgBox("Enter a six-digit item number before printing")
                Exit Sub
            End If

            If Not PrintSingleLabel() Then MsgBox(mstrError)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a one-page PDF from mobjLabelData and the selected sheet, saves it as
    ''' DERetailLabels.pdf under the import path and opens it. The earlier file is deleted first,
    ''' and a failed delete is ignored. PrintLabelBatch writes the same file name, so each print
    ''' replaces the last.
    ''' </summary>
    Private Function PrintSingleLabel() As Boolean
        Try
            mstrFilename = "DERetailLabels.pdf"
            mstrLocalFile = objSettings.strLocalImportPath & "\" & mstrFilename

            Try
                If System.IO.File.Exists(mstrLocalFile) Then
                    System.IO.File.Delete(mstrLocalFile)
                End If
            Catch ex As Exception
            End Try

            ' Setting intItems starts a new document, so it comes before the document settings.
            mobjPDF.intItems = 1
            mobjPDF.PrintDocmentInfo()
            '-- set the report properties...

            mobjPDF.objSheet = mclsLabels.objSelectedLabel
            ' Landscape is chosen when the sheet's page is wider than tall, or else when the
            ' label is.
            mobjPDF.SetPageSize(objLabels.objSelectedLabel.sngPgWidth, objLabels.objSelectedLabel.sngPgHeight)

            '--  Note:   This allows for customizations where the page width set is less
            '--          than the page height.  The orientation will be changed to landscape.
            If mobjPDF.sngPageHeight < mobjPDF.sngPageWidth Then
                mobjPDF.objDoc.Landscape = True

                '-- now, check for a change in page size...
            ElseIf objLabels.objSelectedLabel.sngLabHeight < objLabels.objSelectedLabel.sngLabWidth Then
                mobjPDF.objDoc.Landscape = True
            End If

            Dim x As Integer
            ' Single pass with x = 1, which PrintLabelData, PrintLabelLogo and PrintFooter receive
            ' as the page number.
            For x = 1 To 1

                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader()
                mobjPDF.PrintMarginBorder()
                mobjPDF.PrintLabelBorders()


                If mobjLabelData.dtData.Rows.Count = 0 Then
                End If
                mobjPDF.objLabelData = mobjLabelData

                ' Val("?.??") is 0, so an empty price becomes "0.00", and "12.5" becomes "12.50".
                ' mstrPrice is rewritten here but not handed to mobjPDF in this routine.
                Dim dblMSRP As Double
                dblMSRP = Val(mstrPrice)
                mstrPrice = dblMSRP.ToString("N2")
                mobjPDF.PrintLabelData(x)

                ' Logo position and size are converted from the raw text boxes, not from the
                ' normalized values the logo handlers store.
                Try
                    If chkPrintLogo.Checked Then
                        mobjPDF.strLogoFile = txtLogoFilename.Text
                        mobjPDF.blnPrintLogo = chkPrintLogo.Checked
                        mobjPDF.sngLogoX = txtLogoPosX.Text
                        mobjPDF.sngLogoY = txtLogoPosY.Text
                        mobjPDF.sngLogoW = txtLogoWidth.Text
                        mobjPDF.sngLogoH = txtLogoHeight.Text
                        mobjPDF.PrintLabelLogo(x, mobjPDF.intItems)
                    End If

                Catch ex As Exception

                End Try


                mobjPDF.blnFooterPageOf = False
                mobjPDF.PrintFooter(x)
            Next x

            mobjPDF.objDoc.Save(mstrLocalFile)

            '-- now, open the file into the viewer...
            OpenDocument(mstrLocalFile)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
#End Region

#Region " Batch Filtering "
    ''' <summary>
    ''' Fills cboCustomers from order files matching *A*.ORD in the auto-batches folder, creating
    ''' the folder if it is missing. Characters 2 through 7 of each name become the entry, so
    ''' "X123456A.ORD" gives "123456"; a matching name shorter than seven characters throws and ends
    ''' the listing without a message. The last entry in GetFiles order is selected, which copies it
    ''' into txtCustNum.
    ''' </summary>
    Private Sub loadCustomersWithAutoBatches()
        Try
            Dim directory As System.IO.DirectoryInfo
            Dim fileList() As System.IO.FileInfo
            Dim file As System.IO.FileInfo
            Dim sourceDir As String
            sourceDir = objSettings.strLabelAutoBatchesPath
            cboCustomers.Items.Clear()
            cboCustomers.Text = ""
            Try
                If Not System.IO.Directory.Exists(sourceDir) Then
                    System.IO.Directory.CreateDirectory(sourceDir)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            directory = New System.IO.DirectoryInfo(sourceDir)
            fileList = directory.GetFiles("*A*.ORD")
            For Each file In fileList
                If file.Name.Length > 0 Then
                    cboCustomers.Items.Add(file.Name.Substring(1, 6))
                End If
            Next
            If cboCustomers.Items.Count >= 1 Then
                cboCustomers.SelectedIndex = cboCustomers.Items.Count - 1

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lists every .LBL file in the auto-batches folder. Selecting the last one fires
    ''' cboLabelBatches_SelectedIndexChanged, which loads that batch into dgItems; with no files the
    ''' combo stays empty and the grid is not touched.
    ''' </summary>
    Private Sub loadBatches()
        Try
            Dim directory As System.IO.DirectoryInfo
            Dim fileList() As System.IO.FileInfo
            Dim file As System.IO.FileInfo
            Dim sourceDir As String
            sourceDir = objSettings.strLabelAutoBatchesPath
            cboLabelBatches.Items.Clear()

            Try
                If Not System.IO.Directory.Exists(sourceDir) Then
                    System.IO.Directory.CreateDirectory(sourceDir)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            directory = New System.IO.DirectoryInfo(sourceDir)
            fileList = directory.GetFiles("*.LBL")
            For Each file In fileList

                If file.Name.Length > 0 Then
                    cboLabelBatches.Items.Add(file.Name)
                End If
            Next
            If cboLabelBatches.Items.Count >= 1 Then

                cboLabelBatches.SelectedIndex = cboLabelBatches.Items.Count - 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Requires exactly six characters in txtCustNum. ImportAutoBatches fills DLtable with one row
    ''' per batch file, and each is then imported; after each successful import every file matching
    ''' *custnum*A*.ORD in the folder is deleted, dropping that customer from the list
    ''' loadCustomersWithAutoBatches builds. A failed import only shows a message and the loop goes
    ''' on.
    ''' </summary>
    Private Sub btnDLBatches_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDLBatches.Click
        Try
            Dim custnum As String
            Dim DLtable As DataTable
            Dim Directory As System.IO.DirectoryInfo
            Dim fileList() As System.IO.FileInfo
            Dim file As System.IO.FileInfo

            Dim XREFsourceDir As String
            Dim ownerDir As String

            Dim mintCount As Integer
            custnum = ""
            Dim fileError As String

            custnum = txtCustNum.Text.Trim

            If custnum.Length <> 6 Then
                Throw New Exception("Enter a valid 6 digit customer number and click the Download button to retrieve the auto batches from the host server.")
            End If

            DLtable = New DataTable
            fileError = ""

            '-- Now we import XREF files (for updating)

            XREFsourceDir = ""
            ownerDir = objSettings.strLabelAutoBatchesPath


            Try
                strMessage("Downloading file... please wait.")
                btnDLBatches.Cursor = Cursors.WaitCursor
                If objSettings.ImportAutoBatches(custnum, DLtable, XREFsourceDir, False) = True Then
                    If DLtable.Rows.Count > 0 Then
                        For mintCount = 0 To DLtable.Rows.Count - 1
                            If objSettings.ImportAutoBatchesFile(DLtable.Rows(mintCount)("Filename"), True) Then
                                Directory = New System.IO.DirectoryInfo(ownerDir)
                                fileList = Directory.GetFiles("*" & custnum & "*A*.ORD")
                                For Each file In fileList
                                    If file.Name.Length > 0 Then
                                        System.IO.File.Delete(ownerDir & "\" & file.Name)
                                    End If
                                Next
                            Else
                                MsgBox("couldn't download file")
                            End If
                        Next
                    Else
                        MsgBox("No label batches found for that customer")

                    End If
                Else
                    Throw New Exception(objSettings.strError)
                End If
                ' Only the pending batch list is refreshed here; cboCustomers keeps the deleted
                ' customers until EnableUI runs again.
                loadBatches()
                strMessage("Batches updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("Batches update failed. " & mstrError)
                objEvents.WriteToLog(500, "Batches - Update : " & mstrError)
            Finally
                btnDLBatches.Cursor = Cursors.Arrow
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' The ".LBL" test is case-sensitive and also skips the empty text left after a delete or
    ''' clear.
    ''' </summary>
    Private Sub cboLabelBatches_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelBatches.SelectedIndexChanged
        Dim str As String

        str = cboLabelBatches.Text
        mstrBatchFilename = str
        If mstrBatchFilename.IndexOf(".LBL") >= 0 Then
            LoadGrid()
        End If

    End Sub
    ''' <summary>
    ''' The grid is emptied first, so a batch that fails to load leaves nothing shown; failure
    ''' returns False without a message. PrintLabelBatch later takes its rows from this grid's
    ''' DataSource.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            Dim DLTable As New DataTable

            dgItems.DataSource = New DataTable

            Dim oBatches As New clsDEBatches

            Dim fileName As String = objSettings.strLabelAutoBatchesPath & "\" & mstrBatchFilename
            oBatches.Load(fileName)

            dgItems.DataSource = oBatches.dt

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Deletes the file named by the combo text and reports a missing one. loadBatches then selects
    ''' the new last batch, which loads its grid.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim strDir As String
            Dim strFilename As String
            strDir = objSettings.strLabelAutoBatchesPath
            strFilename = cboLabelBatches.Text
            Dim fullFilename As String = strDir & "\" & strFilename
            If System.IO.File.Exists(fullFilename) Then
                System.IO.File.Delete(fullFilename)
                cboLabelBatches.Text = ""
                dgItems.DataSource = New DataTable
            Else
                Throw New Exception("File doesn't exist: " & fullFilename)
            End If
            loadBatches()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' MoveToSavedLocation follows whatever PrintLabelBatch returned, once any error box is closed.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            If Not PrintLabelBatch(dgItems) Then MsgBox(mstrError)
            MoveToSavedLocation()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prints every row of pdg's bound table across as many pages as the sheet needs, saves it to
    ''' DERetailLabels.pdf and opens it. pdg.Rows.Count sets both the page count and
    ''' mobjPDF.intItems, and an empty grid still yields one page because intPages is raised to 1.
    ''' </summary>
    Private Function PrintLabelBatch(ByVal pdg As DataGridView) As Boolean
        Try

            Dim i1 As Integer
            Dim x As Integer
            Dim intPages As Integer

            mstrFilename = "DERetailLabels.pdf"
            mstrLocalFile = objSettings.strLocalImportPath & "\" & mstrFilename

            '-- Initialize some variables and objects
            i1 = 1
            intPages = 0
            i1 = pdg.Rows.Count

            x = objLabels.objSelectedLabel.intCols * objLabels.objSelectedLabel.intRows

            ' Pages needed is the row count divided by labels per sheet, rounded up: 25 rows on a
            ' 10-label sheet gives 3 pages. A sheet with 0 rows or 0 columns gives Infinity, the
            ' conversion throws, and the function returns False.
            intPages = Math.Ceiling(i1 / x)
            If intPages < 1 Then
                intPages = 1
            End If

            ' i1 is reused as the page counter below, so the row count is saved here first.
            ' Setting intItems starts a new document, so it comes before the document settings.
            mobjPDF.intItems = i1
            mobjPDF.PrintDocmentInfo()
            '-- set the report properties...

            mobjPDF.objSheet = mclsLabels.objSelectedLabel
            mobjPDF.SetPageSize(objLabels.objSelectedLabel.sngPgWidth, objLabels.objSelectedLabel.sngPgHeight)

            '--  Note:   This allows for customizations where the page width set is less
            '--          than the page height.  The orientation will be changed to landscape.
            If mobjPDF.sngPageHeight < mobjPDF.sngPageWidth Then
                mobjPDF.objDoc.Landscape = True

                '-- now, check for a change in page size...
            End If

            ' Here both orientation tests run independently, and either one sets landscape.
            If objLabels.objSelectedLabel.sngLabHeight < objLabels.objSelectedLabel.sngLabWidth Then
                mobjPDF.objDoc.Landscape = True
            End If

            For i1 = 1 To intPages

                ' Page 1 uses the page the new document starts with; each further page is added
                ' before its header is drawn.
                If i1 > 1 Then
                    '-- if printing on labels, we have to manually insert page breaks...
                    mobjPDF.NewPage()
                End If

                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader()
                mobjPDF.PrintMarginBorder()

                mobjPDF.PrintLabelBorders()

                mobjPDF.objLabelData = mobjLabelData

                ' Page i1 fills its labels from the next rows of the grid's table (item number in
                ' column 1, price in column 3). Every batch row prints the unit-2 barcode.
                mobjPDF.PrintLabelData(i1, pdg.DataSource, 2)

                ' These logo settings are outside any Try. When the logo is printed, a text box
                ' value that does not convert to Single ends the whole batch with False, whereas
                ' the single-label path skips only the logo.
                mobjPDF.strLogoFile = txtLogoFilename.Text
                mobjPDF.blnPrintLogo = chkPrintLogo.Checked
                If chkPrintLogo.Checked Then
                    mobjPDF.sngLogoX = txtLogoPosX.Text
                    mobjPDF.sngLogoY = txtLogoPosY.Text
                    mobjPDF.sngLogoW = txtLogoWidth.Text
                    mobjPDF.sngLogoH = txtLogoHeight.Text
                End If
                mobjPDF.PrintLabelLogo(i1, mobjPDF.intItems)

                mobjPDF.blnFooterPageOf = False
                mobjPDF.PrintFooter(i1)

            Next i1

            mobjPDF.objDoc.Save(mstrLocalFile)

            '-- now, open the file into the viewer...
            OpenDocument(mstrLocalFile)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the selected batch into the saved folder, replacing a file of the same name, and
    ''' deletes the original only after the copy succeeds. Copy or delete errors are appended to
    ''' mstrError and the function still returns True. It then clears the customer number, pending
    ''' list and grid and reloads the pending list; cboSaved is not reloaded here.
    ''' </summary>
    Private Function MoveToSavedLocation() As Boolean
        Try
            '-- first, make sure the saved directory exists...
            Dim destinationSaveFile As String
            Dim destinationSaveDir As String

            destinationSaveDir = objSettings.strLabelAutoBatchesSavePath
            If Not System.IO.Directory.Exists(destinationSaveDir) Then
                mstrMessage &= ("Creating Directory: " & destinationSaveDir)

                System.IO.Directory.CreateDirectory(destinationSaveDir)
            End If

            Dim strFilename As String = cboLabelBatches.Text
            Dim fullFilename As String = objSettings.strLabelAutoBatchesPath & "\" & strFilename

            destinationSaveFile = destinationSaveDir & "\" & cboLabelBatches.Text

            Try
                System.IO.File.Copy(fullFilename, destinationSaveFile, True)

                '-- next, delete the main file...
                Try
                    System.IO.File.Delete(fullFilename)

                Catch ex As Exception
                    mstrError &= ex.Message
                End Try

            Catch ex As Exception
                mstrError &= ex.Message
            End Try

            txtCustNum.Text = ""
            cboLabelBatches.Items.Clear()
            dgItems.DataSource = New DataTable
            loadBatches()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Having a handler for DataError keeps DataGridView from showing its default error dialog when
    ''' a cell value cannot be displayed.
    ''' </summary>
    Private Sub dgItems_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgItems.DataError
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as loadBatches but for the saved folder and cboSaved; selecting the last entry loads
    ''' dgSaved.
    ''' </summary>
    Private Sub loadSavedBatches()
        Try
            Dim directory As System.IO.DirectoryInfo
            Dim fileList() As System.IO.FileInfo
            Dim file As System.IO.FileInfo
            Dim sourceDir As String
            sourceDir = objSettings.strLabelAutoBatchesSavePath
            cboSaved.Items.Clear()

            Try
                If Not System.IO.Directory.Exists(sourceDir) Then
                    System.IO.Directory.CreateDirectory(sourceDir)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            directory = New System.IO.DirectoryInfo(sourceDir)
            fileList = directory.GetFiles("*.LBL")
            For Each file In fileList

                If file.Name.Length > 0 Then
                    cboSaved.Items.Add(file.Name)
                End If
            Next
            If cboSaved.Items.Count >= 1 Then

                cboSaved.SelectedIndex = cboSaved.Items.Count - 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnSaveFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try


        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub
    ''' <summary>
    ''' Same case-sensitive ".LBL" test as the pending list.
    ''' </summary>
    Private Sub cboSaved_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSaved.SelectedIndexChanged
        Dim str As String

        str = cboSaved.Text
        mstrSavedBatchFilename = str
        If mstrSavedBatchFilename.IndexOf(".LBL") >= 0 Then
            LoadSavedGrid()
        End If

    End Sub
    ''' <summary>
    ''' Mirror of LoadGrid, reading from the saved folder into dgSaved.
    ''' </summary>
    Private Function LoadSavedGrid() As Boolean
        Try
            Dim DLTable As New DataTable

            dgSaved.DataSource = New DataTable

            Dim oBatches As New clsDEBatches

            Dim fileName As String = objSettings.strLabelAutoBatchesSavePath & "\" & mstrSavedBatchFilename
            oBatches.Load(fileName)

            dgSaved.DataSource = oBatches.dt

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Deletes the saved batch named by cboSaved's text and reloads the list, which selects and
    ''' shows the new last entry; if the folder is now empty, dgSaved keeps the deleted batch's
    ''' rows.
    ''' </summary>
    Private Sub btnDelSaved_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelSaved.Click
        Try

            Dim strDir As String
            Dim strFilename As String
            strDir = objSettings.strLabelAutoBatchesSavePath
            strFilename = cboSaved.Text
            Dim fullFilename As String = strDir & "\" & strFilename
            If System.IO.File.Exists(fullFilename) Then
                System.IO.File.Delete(fullFilename)
            Else
                Throw New Exception("File doesn't exist: " & fullFilename)
            End If
            loadSavedBatches()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reprints a saved batch from dgSaved; unlike btnPrint_Click, the file stays where it is.
    ''' </summary>
    Private Sub btnPrintSaved_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintSaved.Click
        Try
            If Not PrintLabelBatch(dgSaved) Then MsgBox(mstrError)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' As with dgItems, this handler keeps the default DataError dialog from appearing.
    ''' </summary>
    Private Sub dgSaved_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgSaved.DataError

    End Sub
    ''' <summary>
    ''' Only corporate mode checks the number against strCorpCustNos, and a rejected number is
    ''' blanked before the message. Other modes accept any text here, and btnDLBatches_Click checks
    ''' only its length.
    ''' </summary>
    Private Sub txtCustNum_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNum.Validated
        Try
            If objSettings.blnCorporateMode Then
                If objSettings.strCorpCustNos.Contains(txtCustNum.Text.Trim) Then
                    Exit Sub
                Else
                    txtCustNum.Text = ""
                    MsgBox("You are not authorized to send in orders for that customer.")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picking a customer from the order-file list fills txtCustNum for btnDLBatches_Click.
    ''' </summary>
    Private Sub cboCustomers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomers.SelectedIndexChanged
        Try
            txtCustNum.Text = cboCustomers.Text
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Loads the image only to preview it, sizing picLogo to its pixels. If the file cannot be read
    ''' as an image, SaveLogoSettings is not reached and the name is kept only in mstrLogoFileName.
    ''' </summary>
    Private Sub txtLogoFilename_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogoFilename.Validated
        Try

            Try
                mstrLogoFileName = txtLogoFilename.Text
                Dim img As Image
                Dim str1 As String = mstrLogoFileName

                img = Image.FromFile(str1)
                picLogo.Image = img
                picLogo.Width = img.Width
                Me.picLogo.Height = img.Height

                SaveLogoSettings()
            Catch ex As Exception
                mstrError = ex.Message
            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' During LoadLogoSettings this fires with mblnLoading set, so the flag updates but nothing is
    ''' written.
    ''' </summary>
    Private Sub chkPrintLogo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintLogo.CheckedChanged
        Try
            mblnLogoPrint = chkPrintLogo.Checked
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Height is taken on Validated, while width, X, Y and spacing are taken on every text change.
    ''' Val followed by Integer conversion rounds, so "12.7" stores 13; zero, negative or
    ''' non-numeric text stores the default 20, but the text box keeps what was typed.
    ''' </summary>
    Private Sub txtLogoHeight_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogoHeight.Validated
        Try
            Dim NewVal As Integer = 20
            NewVal = Val(txtLogoHeight.Text)
            If NewVal <= 0 Then
                NewVal = 20
            End If

            mstrLogoHeight = NewVal.ToString
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke rewrites the settings file once a logo file name is present; "0" or an empty
    ''' box stores 20.
    ''' </summary>
    Private Sub txtLogoWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogoWidth.TextChanged
        Try
            Dim NewVal As Integer = 20
            NewVal = Val(txtLogoWidth.Text)
            If NewVal <= 0 Then
                NewVal = 20
            End If

            mstrLogoWidth = NewVal.ToString
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Position defaults to 5 for zero, negative or non-numeric text. During LoadLogoSettings the
    ''' stored string is normalized here but not saved.
    ''' </summary>
    Private Sub txtLogoPosX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogoPosX.TextChanged
        Try
            Dim NewVal As Integer = 5
            NewVal = Val(txtLogoPosX.Text)
            If NewVal <= 0 Then
                NewVal = 5
            End If

            mstrLogoPosX = NewVal.ToString
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub txtLogoPosY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogoPosY.TextChanged
        Try
            Dim NewVal As Integer = 5
            NewVal = Val(txtLogoPosY.Text)
            If NewVal <= 0 Then
                NewVal = 5
            End If

            mstrLogoPosY = NewVal.ToString
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Spacing is stored and saved, but neither print routine passes it to mobjPDF.
    ''' </summary>
    Private Sub txtLogoSpace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogoSpace.TextChanged
        Try
            Dim NewVal As Integer = 5
            NewVal = Val(txtLogoSpace.Text)
            If NewVal <= 0 Then
                NewVal = 5
            End If

            mstrLogoSpace = NewVal.ToString
            SaveLogoSettings()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reads xLogoSettings.xml from strCALRODORPath into the logo fields and then into the
    ''' controls. A missing or unreadable file returns False with the controls untouched.
    ''' Descendants includes the root element itself, so a file with one root runs the loop once,
    ''' and a missing child element leaves its string field Nothing.
    ''' </summary>
    Private Function LoadLogoSettings() As Boolean

        Dim strFile As String
        Dim xmlStream As System.Xml.Linq.XDocument

        Dim nsSettings As XNamespace = XNamespace.Get("")
        Dim elcRoot As XName = nsSettings.GetName("root")
        Dim nlcLogoFileName As XName = nsSettings.GetName("LogoFileName")
        Dim nlcLogoPrint As XName = nsSettings.GetName("LogoPrint")
        Dim nlcLogoHeight As XName = nsSettings.GetName("LogoHeight")
        Dim nlcLogoWidth As XName = nsSettings.GetName("LogoWidth")
        Dim nlcLogoPosX As XName = nsSettings.GetName("LogoPosX")
        Dim nlcLogoPosY As XName = nsSettings.GetName("LogoPosY")
        Dim nlcLogoSpace As XName = nsSettings.GetName("LogoSpace")

        Try

            strFile = "LogoSettings"
            strFile = objSettings.strCALRODORPath & "\" & "x" & strFile & ".xml"

            xmlStream = New XDocument

            Try
                xmlStream = XDocument.Load(strFile)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try

            Try
                For Each nodes As XElement In xmlStream.Descendants(elcRoot)

                    mstrLogoFileName = nodes.Elements(nlcLogoFileName).Value
                    mblnLogoPrint = nodes.Elements(nlcLogoPrint).Value
                    mstrLogoHeight = nodes.Elements(nlcLogoHeight).Value
                    mstrLogoWidth = nodes.Elements(nlcLogoWidth).Value
                    mstrLogoPosX = nodes.Elements(nlcLogoPosX).Value
                    mstrLogoPosY = nodes.Elements(nlcLogoPosY).Value
                    mstrLogoSpace = nodes.Elements(nlcLogoSpace).Value

                Next

                '-- Now, Set the UI...
                mblnLoading = True
                ' Setting the controls fires their TextChanged and CheckedChanged handlers; with
                ' mblnLoading set they normalize the fields but SaveLogoSettings returns at once,
                ' so the file is not rewritten while it is being read. txtLogoFilename and
                ' txtLogoHeight react only to Validated, so nothing fires for them here.
                txtLogoFilename.Text = mstrLogoFileName
                chkPrintLogo.Checked = mblnLogoPrint
                txtLogoHeight.Text = mstrLogoHeight
                txtLogoWidth.Text = mstrLogoWidth
                txtLogoPosX.Text = mstrLogoPosX
                txtLogoPosY.Text = mstrLogoPosY
                txtLogoSpace.Text = mstrLogoSpace
                mblnLoading = False

                Return True
            Catch ex As Exception
                mstrError = ex.Message
                Return False
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Writes all seven values from the member fields, not the text boxes, replacing the whole file
    ''' on each call. Nothing is written while loading or when no logo file name is entered.
    ''' </summary>
    Private Function SaveLogoSettings() As Boolean

        Dim strFile As String
        Dim xmlStream As XDocument

        Dim nsSettings As XNamespace = XNamespace.Get("")
        Dim elcRoot As XName = nsSettings.GetName("root")
        Dim nlcLogoFileName As XName = nsSettings.GetName("LogoFileName")
        Dim nlcLogoPrint As XName = nsSettings.GetName("LogoPrint")
        Dim nlcLogoHeight As XName = nsSettings.GetName("LogoHeight")
        Dim nlcLogoWidth As XName = nsSettings.GetName("LogoWidth")
        Dim nlcLogoPosX As XName = nsSettings.GetName("LogoPosX")
        Dim nlcLogoPosY As XName = nsSettings.GetName("LogoPosY")
        Dim nlcLogoSpace As XName = nsSettings.GetName("LogoSpace")

        Try

            '-- don't save the setting as they are loading...
            If mblnLoading Then
                Return True
            End If

            '-- also don't save the setting if the logo filename is not provided
            If txtLogoFilename.Text.Trim.Length = 0 Then
                Return True
            End If


            Dim strFile1 As String = "LogoSettings"
            strFile = objSettings.strCALRODORPath & "\" & "x" & strFile1 & ".xml"

            xmlStream = New XDocument(New XDeclaration("1.0", Nothing, Nothing))

            ' The Boolean is written as "true" or "false" in the element text, which
            ' LoadLogoSettings converts back into mblnLogoPrint.
            xmlStream.Add(New XElement(elcRoot, _
                              New XElement(nlcLogoFileName, mstrLogoFileName), _
                              New XElement(nlcLogoPrint, mblnLogoPrint), _
                              New XElement(nlcLogoHeight, mstrLogoHeight), _
                              New XElement(nlcLogoWidth, mstrLogoWidth), _
                              New XElement(nlcLogoPosX, mstrLogoPosX), _
                              New XElement(nlcLogoPosY, mstrLogoPosY), _
                              New XElement(nlcLogoSpace, mstrLogoSpace) _
                              ))

            ' XDocument.ToString leaves out the declaration, so the file begins at the root
            ' element; XDocument.Load in LoadLogoSettings reads it either way.
            My.Computer.FileSystem.WriteAllText(strFile, xmlStream.ToString, False)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
