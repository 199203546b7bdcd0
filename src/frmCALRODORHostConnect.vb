' Shows and edits the host FTP connection, import file and local path settings held in the shared
' objSettings object, and runs connection, upload and download tests against them. Values flow one
' way at a time: LoadUI copies objSettings into the controls each time the form is activated, and
' SaveUI copies the controls back, either only into memory for tests or also persisted through
' SaveHostConnectSettings. SetButtons switches between a read-only view mode and an edit mode, and
' mblnChanged records which mode is active. When the form is deactivated in edit mode, the user is
' asked to save or cancel before the main form's summary is refreshed. Status and error text goes
' to the third item of the parent's status bar and to the event log.
Option Explicit On
Option Strict On

Imports System.IO

Public Class frmCALRODORHostConnect
    ''' <summary>
    ''' Supplied by the owner of the form; it must be assigned and hold at least three items before
    ''' any handler runs, because every message writes to Items(2).
    ''' </summary>
    Public mStatusBar As System.Windows.Forms.StatusStrip
    Public mstrTitle As String = modDACglobals.gstrAppName
    ''' <summary>
    ''' Last error text; helpers store it before returning False so callers can rethrow it with the
    ''' same message.
    ''' </summary>
    Private mstrError As String = ""

    ''' <summary>
    ''' Set only by SetButtons; True means edit mode, which makes the Deactivate handler prompt to
    ''' save or cancel.
    ''' </summary>
    Private mblnChanged As Boolean = False

#Region "Form Events"
    Private Sub frmCALRODORHostConnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' An empty message clears the status bar text and is not logged.
            Call strMessage("")

            'Load drop downs
            Call objSettings.LoadDownloadMethodCBO(cboDownloadMethod)
            Call objSettings.LoadUploadMethodCBO(cboUploadMethod)

            'Set index in drop downs
            Try
                ' Assigning SelectedIndex raises the SelectedIndexChanged handlers, which write
                ' the index straight back to objSettings.
                cboDownloadMethod.SelectedIndex = objSettings.intDownloadMethodIndex
                cboUploadMethod.SelectedIndex = objSettings.intUploadMethodIndex
            Catch ex As Exception
                mstrError = ex.Message
                ' A stored index outside the list's range lands here, and the fallback to 0 is
                ' then also written back to objSettings through the change handlers.
                cboDownloadMethod.SelectedIndex = 0
                cboUploadMethod.SelectedIndex = 0
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, not only the first, so any unsaved edits left in the controls are
    ''' replaced by the current objSettings values.
    ''' </summary>
    Private Sub frmCALRODORHostConnect_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            Call strMessage("")

            mstrTitle = gstrAppName & " - Host Connection"

            ' load current settings
            If Not LoadUI() Then
                Throw New Exception(mstrError)
            End If

            strMessage("Host Connection settings loaded.", 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' With pending edits, OK persists them; Cancel only returns to view mode, and the controls
    ''' keep the unsaved text until the next activation reloads them.
    ''' </summary>
    Private Sub frmCALRODORHostConnect_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try

            Call strMessage("")

            If mblnChanged Then
                If MsgBox("Changes haven't been saved", MsgBoxStyle.OkCancel, "Save Changes?") = MsgBoxResult.Ok Then
                    PerformSave()
                Else
                    PerformCancel()
                End If

            End If

            ' Runs on every deactivation, whether or not anything was changed.
            My.Forms.frmDACmain.ViewSummary()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False instead of throwing so the Activated handler can turn the stored mstrError
    ''' into one exception; it also puts the form back into view mode.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            Call strMessage("")

            chkWriteToLog.Checked = objSettings.blnWriteToLog
            chkTestCnnOnStart.Checked = objSettings.blnTestCnnOnStart

            txtFTPSite.Text = objSettings.strHostFTPSite
            txtFTPPort.Text = objSettings.strHostFTPPort
            txtCnnTimeout.Text = objSettings.strHostCnnTimeout
            txtCALRODORFolder.Text = objSettings.strHostCALRODORFolder
            txtUsername.Text = objSettings.strHostUsername
            txtPassword.Text = objSettings.strHostPassword
            chkUsePassive.Checked = objSettings.blnHostUsePassive
            chkUseBinary.Checked = objSettings.blnHostUseBinary
            chkKeepAlive.Checked = objSettings.blnHostKeepAlive
            chkEnableSSL.Checked = objSettings.blnHostEnableSSL

            txtAppName.Text = objSettings.strAppName
            txtLocalImportPath.Text = objSettings.strLocalImportPath
            txtItemFile.Text = objSettings.strImportItemFile
            txtItemFileExt.Text = objSettings.strImportItemFileExt
            txtCustFile.Text = objSettings.strImportCustFile
            txtCustFileExt.Text = objSettings.strImportCustFileExt
            txtUPCFile.Text = objSettings.strImportUPCFile
            txtUPCFileExt.Text = objSettings.strImportUPCFileExt
            txtLocalExportPath.Text = objSettings.strLocalExportPath
            txtLocalSavePath.Text = objSettings.strLocalSavePath

            cboDownloadMethod.SelectedIndex = objSettings.intDownloadMethodIndex
            cboUploadMethod.SelectedIndex = objSettings.intUploadMethodIndex

            SetButtons(False)
            strMessage(objSettings.strMessage, 0)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies every control into objSettings; with False the values stay only in memory, which lets
    ''' the test buttons use what is on screen, but they remain in objSettings even if the user
    ''' later cancels.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            Call strMessage("")

            objSettings.blnWriteToLog = chkWriteToLog.Checked
            objSettings.blnTestCnnOnStart = chkTestCnnOnStart.Checked
            objSettings.strHostFTPSite = txtFTPSite.Text
            objSettings.strHostFTPPort = txtFTPPort.Text
            objSettings.strHostCnnTimeout = txtCnnTimeout.Text
            objSettings.strHostUsername = txtUsername.Text
            objSettings.strHostPassword = txtPassword.Text
            objSettings.strHostCALRODORFolder = txtCALRODORFolder.Text
            objSettings.blnHostUsePassive = chkUsePassive.Checked
            objSettings.blnHostUseBinary = chkUseBinary.Checked
            objSettings.blnHostKeepAlive = chkKeepAlive.Checked
            objSettings.blnHostEnableSSL = chkEnableSSL.Checked
            objSettings.strLocalExportPath = txtLocalExportPath.Text
            objSettings.strAppName = txtAppName.Text
            ' The global application name changes right away, before anything is persisted.
            gstrAppName = objSettings.strAppName
            objSettings.strLocalImportPath = txtLocalImportPath.Text
            objSettings.strLocalSavePath = txtLocalSavePath.Text
            objSettings.strImportItemFile = txtItemFile.Text
            objSettings.strImportItemFileExt = txtItemFileExt.Text
            objSettings.strImportCustFile = txtCustFile.Text
            objSettings.strImportCustFileExt = txtCustFileExt.Text
            objSettings.strImportUPCFile = txtUPCFile.Text
            objSettings.strImportUPCFileExt = txtUPCFileExt.Text
            objSettings.intDownloadMethodIndex = cboDownloadMethod.SelectedIndex
            objSettings.intUploadMethodIndex = cboUploadMethod.SelectedIndex

            If pblnSaveToRegistry Then
                ' A failed save reports objSettings.strError, which is rethrown here and shown in
                ' a message box by the Catch below.
                If Not objSettings.SaveHostConnectSettings Then
                    Throw New Exception(objSettings.strError)
                End If
                strMessage(objSettings.strMessage, 0)
            Else
                strMessage("Click the Save button to save your changes.", 0)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True enters edit mode and False enters view mode; the Cancel caption set here doubles as the
    ''' mode flag that PerformCancel tests.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try

            mblnChanged = pblnChange
            If mblnChanged Then
                grpCALRODORServer.Enabled = True
                ' Only a super administrator can edit the import group and see the INI file
                ' button.
                If objSettings.blnSuperAdmin Then
                    grpImport.Enabled = True
                    btnIniAdd.Visible = True
                Else
                    grpImport.Enabled = False
                    btnIniAdd.Visible = False
                End If
                chkTestAll.Enabled = True
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                ' PerformCancel compares against the literal "E&xit", so changing either caption
                ' changes how Cancel behaves.
                btnCancel.Text = "&Cancel"
            Else
                grpCALRODORServer.Enabled = False
                grpImport.Enabled = False
                btnIniAdd.Visible = False
                chkTestAll.Enabled = False
                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Button Events"
    Private Sub btnTestCnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click
        Try
            Call strMessage("")
            Me.Cursor = Cursors.WaitCursor

            ' Pushes the on-screen values into objSettings first so the test runs against unsaved
            ' edits.
            If Not SaveUI(False) Then
                Throw New Exception(mstrError)
            End If

            If Not objSettings.TestFTPConnection(False) Then
                ' The connection test reports its detail in strMessage, while the upload and
                ' download tests use strMessageDetail.
                Throw New Exception(objSettings.strError & vbCrLf & objSettings.strMessage)
            End If
            strMessage(objSettings.strMessage, 0)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            ' Restores the cursor whether the test passed or threw.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Call strMessage("")
            Me.Cursor = Cursors.WaitCursor

            If Not SaveUI(False) Then
                Throw New Exception(mstrError)
            End If

            If Not objSettings.TestFTPUpload(False) Then
                Throw New Exception(objSettings.strError & vbCrLf & objSettings.strMessageDetail)
            End If
            strMessage(objSettings.strMessage, 0)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnTestDL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestDL.Click
        Try
            Call strMessage("")
            Me.Cursor = Cursors.WaitCursor

            If Not SaveUI(False) Then
                Throw New Exception(mstrError)
            End If

            If Not objSettings.TestFTPDownload(False) Then
                Throw New Exception(objSettings.strError & vbCrLf & objSettings.strMessageDetail)
            End If
            strMessage(objSettings.strMessage, 0)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            Call strMessage("")

            ' Once a login has succeeded, admin mode stays set, so later Edit clicks skip the
            ' login dialog.
            If objSettings.blnAdminMode Then
                strMessage("Currently in Administrative mode.", 0)
                SetButtons(True)
                Exit Sub
            End If

            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                Dim objLogin As New frmCALRODORLogin

                'if ok - enable buttons
                Dim dr As Windows.Forms.DialogResult
                ' Only an OK result from the login dialog enables editing and records admin mode;
                ' any other result leaves the form in view mode.
                dr = objLogin.ShowDialog()
                If dr = Windows.Forms.DialogResult.OK Then
                    SetButtons(True)
                    objSettings.blnAdminMode = True
                Else
                    SetButtons(False)
                End If
            End If
            txtFTPSite.Focus()
            ' Selects the whole site text so typing replaces it.
            txtFTPSite.Select(0, txtFTPSite.Text.Length)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub PerformSave()
        Try
            strMessage("")
            Me.Cursor = Cursors.WaitCursor

            ' Persists the values; a failure keeps the form in edit mode because SetButtons(False)
            ' below is skipped.
            If Not SaveUI(True) Then
                Throw New Exception(mstrError)
            End If
            strMessage(objSettings.strMessage, 0)
            SetButtons(False)

            ' If no item collection exists, it stays Nothing; otherwise it is replaced by a new,
            ' empty clsDEItems after the save.
            If objSettings.objItems Is Nothing Then
                Exit Sub
            End If

            objSettings.objItems = Nothing
            objSettings.objItems = New clsDEItems
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' In view mode the caption reads "E&amp;xit" and the form hides; in edit mode it only returns
    ''' to view mode without reloading the controls.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            Call strMessage("")

            If Me.btnCancel.Text = "E&xit" Then
                ' MdiParent must be set, or this line throws and the Catch reports it.
                MdiParent.Text = gstrAppName
                Me.Hide()
            Else
                SetButtons(False)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Any pintColor above 0 shows the text in red and logs it with code 500; 0 or less shows it in
    ''' black and logs it with code 600. Blank or whitespace text updates the status bar but is not
    ''' logged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objColor As Color = Color.Black

        'labels had trouble keeping the font color so labels will keep MDI StatusBar in sync with it
        If pintColor > 0 Then
            objColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try
            ' Needs mStatusBar assigned with at least three items; the Catch runs the same two
            ' assignments, so any exception raised there reaches the caller.
            mStatusBar.Items.Item(2).Text = pstrMessage
            mStatusBar.Items.Item(2).ForeColor = objColor
        Catch ex As Exception
            mStatusBar.Items.Item(2).Text = pstrMessage
            mStatusBar.Items.Item(2).ForeColor = objColor
        End Try
    End Sub

    ''' <summary>
    ''' Blank text is ignored; both branches use the Information icon and differ only in the title
    ''' suffix and the log code (500 or 600).
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objColor As Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then
            Exit Sub
        End If

        'labels had trouble keeping the font color so messagebox will keep MDI StatusBar in sync with it
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub

    Private Sub btnIniAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIniAdd.Click
        Try
            ' Only reachable in edit mode as a super administrator, since SetButtons shows this
            ' button only then.
            If Not objSettings.CreateLocalINIFile() Then
                Throw New Exception(objSettings.strError)
            End If
            strMessage(objSettings.strMessage, 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub cboDownloadMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDownloadMethod.SelectedIndexChanged
        Try
            ' Writes the new index to objSettings immediately, whether or not the form is in edit
            ' mode or later saved.
            objSettings.intDownloadMethodIndex = cboDownloadMethod.SelectedIndex

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub lblUpdates_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUpdates.LinkClicked
        Try

            ' Opens a fixed web page through the shell's default handler for the address.
            System.Diagnostics.Process.Start("http://support.vendor.example:2006/support/CALRODORExpressInstall.html")


        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub cboUploadMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUploadMethod.SelectedIndexChanged
        Try
            ' Like the download list, updates objSettings on every selection change, including
            ' changes made in code during load.
            objSettings.intUploadMethodIndex = cboUploadMethod.SelectedIndex

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strPath As String = ""

            ' Plain string concatenation, so strInstallPath must already end with a path
            ' separator.
            strPath = objSettings.strInstallPath & "DEHelp\DEHostConnect.pdf"

            If File.Exists(strPath) Then
                OpenDocument(strPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            ' Help errors go to the status bar in red, not to a message box.
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnUsage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsage.Click
        Try
            ' The permission check reads gobjSettings, while the report itself is run through
            ' objSettings.
            If Not gobjSettings.blnSuperAdmin Then
                Throw New Exception("You need to log on as Super Administrator to view the usage log.")
            End If

            If objSettings.UsageReport(False) Then
                strMessageBox("Usage report created.", 0)
            Else
                ' objSettings.strError is appended to explain the failure.
                Throw New Exception("Problem obtaining usage report. " & objSettings.strError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDevice.Click
        Try
            If Not gobjSettings.blnSuperAdmin Then
                Throw New Exception("You need to log on as Super Administrator to view the usage log.")
            End If

            ' Gated by the same super administrator check as the usage report.
            If objSettings.DeviceReport(False) Then
                strMessageBox("Device report created.", 0)
            Else
                Throw New Exception("Problem obtaining device report. " & objSettings.strError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogfile.Click
        ' Passes the detail text from the most recent objSettings operation to the log dialog;
        ' unlike the other handlers, this one has no Try block.
        Dim objLog As New diaDELog
        objLog.dialog_load(objSettings.strMessageDetail)
        objLog.ShowDialog()
    End Sub
#End Region


End Class
