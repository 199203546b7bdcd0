' Shows the mode settings held on the shared objSettings object and lets an administrator edit,
' save, test and activate them. On every activation LoadUI copies objSettings into the controls
' while mblnInitialLoad is True, then SetButtons(False) locks the groups and clears the two change
' flags that the control events set during loading. Some handlers push their value into
' objSettings at once; the others only set mblnChanged or mblnModeChanged, and SaveUI later copies
' the controls back. Deactivating with either flag set asks whether to save. Status text goes to
' item 2 of mStatusBar, and each non-blank message is also written to the log through objEvents.
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports System.Diagnostics

Public Class frmCALRODORModeSettings
    Dim mstrError As String = ""
    ''' <summary>
    ''' Must be assigned by the owning code before the form shows, because strMessage writes to item
    ''' index 2 of this strip on load and activation.
    ''' </summary>
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Set by edits to mode, customer number or salesman number; PerformSave checks it to offer a
    ''' fresh customer file download.
    ''' </summary>
    Dim mblnModeChanged As Boolean = False
    ''' <summary>
    ''' Set by edits to any other setting; together with mblnModeChanged it decides whether
    ''' Deactivate prompts to save.
    ''' </summary>
    Dim mblnChanged As Boolean = False
    ''' <summary>
    ''' True while LoadUI fills the controls, so checkbox handlers can tell programmatic changes
    ''' from user edits before raising blnOrderTypesChanged.
    ''' </summary>
    Dim mblnInitialLoad As Boolean = True
#Region " Form "
    Private Sub frmCALRODORModeSettings_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            'clear out the hourglass set by form-level event Enter()
            strMessage("")

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub frmCALRODORModeSettings_Enter(sender As Object, e As System.EventArgs) Handles Me.Activated
        Try
            'clear out the hourglass set by form-level event Enter()
            strMessage("")
            ' Settings are reloaded each time the form is activated, which also returns it to view
            ' mode and clears both change flags.
            If Not LoadUI() Then Throw New Exception(mstrError)
            strMessage("Mode settings loaded.")
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Deactivate is the point where unsaved edits are caught, because the form may lose focus
    ''' without Save or Cancel being clicked.
    ''' </summary>
    Private Sub frmCALRODORModeSettings_Leave(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        Dim intResult As MsgBoxResult

        Try
            'clear out the hourglass set by form-level event Enter()
            strMessage("")
            'popup if changes were made
            If mblnChanged Or mblnModeChanged Then
                intResult = MsgBox("Changes haven't been saved.  Click OK to save changes now.", _
                                   MsgBoxStyle.OkCancel, "Save Changes?")
                If intResult = MsgBoxResult.Ok Then
                    PerformSave()
                Else
                    PerformCancel()
                End If
            Else
                'for more elegant navigation, force call to bring list form to top
                frmDACmain.ViewSummary()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#Region " Load "
    ''' <summary>
    ''' Order matters: the mode combo must be filled before its index is set, and LoadModeSettings
    ''' must run before the list helpers read blnAllowCR and blnMultipleWarehouse.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            'clear out the hourglass set by form-level event Enter()
            strMessage("")
            ' Raised first so that checkbox events fired by the assignments below do not set
            ' blnOrderTypesChanged.
            mblnInitialLoad = True

            'load mode CBO
            If Not objSettings.LoadModeCBO(cboMode) Then Throw New Exception(objSettings.strError)
            'call to populate required settings
            If Not objSettings.LoadModeSettings() Then Throw New Exception(objSettings.strError)

            ' Setting SelectedIndex raises cboMode_SelectedIndexChanged, which sets
            ' mblnModeChanged and writes the same index back; SetButtons(False) at the end clears
            ' that flag.
            cboMode.SelectedIndex = objSettings.intModeIndex
            'populate the remaining controls
            txtCustNo.Text = objSettings.strCustNo
            txtSlsmnNo.Text = objSettings.strSlsmnNo

            chkAllowedCR.Checked = objSettings.blnAllowCR
            chkDefaultCreditToUM1.Checked = objSettings.blnDefaultCreditsToUM1

            lbxCreditReasons.DataSource = LoadCreditReasons(objSettings.strReasons.Trim)
            lbxCreditReasons.DisplayMember = "Reason"

            chkMultipleWarehouse.Checked = objSettings.blnMultipleWarehouse

            lbxWarehouses.DataSource = LoadWarehouses(objSettings.strWarehouses.Trim)
            lbxWarehouses.DisplayMember = "Warehouse"

            chkAllowLabels.Checked = objSettings.blnAllowLabels
            chkAllowRetailInv.Checked = objSettings.blnAllowRetailInv
            chkAllowPrebooks.Checked = objSettings.blnAllowPrebooks
            chkAllowPriceChg.Checked = objSettings.blnAllowPriceChg
            chkAllowRoutes.Checked = objSettings.blnAllowRoutes
            chkAllowPO.Checked = objSettings.blnAllowPOs
            chkClearScanner.Checked = objSettings.blnClearScanner
            chkAutoUpdateFiles.Checked = objSettings.blnAutoUpdateFiles

            chkUnit1.Checked = objSettings.blnAllowUnit1
            chkUnit2.Checked = objSettings.blnAllowUnit2
            chkUnit3.Checked = objSettings.blnAllowUnit3
            chkUnit4.Checked = objSettings.blnAllowUnit4
            cboDevice.SelectedIndex = objSettings.intDeviceIndex
            ' The string property is converted implicitly to the Decimal Value, so non-numeric
            ' text or a value outside the control's Minimum to Maximum throws and sends LoadUI to
            ' its catch.
            nudSeq.Value = objSettings.strRCVCode

            ' DO reporting is not read from objSettings and SaveUI does not copy it, so it always
            ' starts unchecked.
            chkDOReporting.Checked = False
            chkLabelPrinting.Checked = objSettings.blnLabelPrinting
            txtSheets.Text = objSettings.strSheets
            txtVersions.Text = objSettings.strVersions
            chkAllowAutoLabels.Checked = objSettings.blnAllowAutoLabels

            'set buttons for non-admin mode
            strMessage(objSettings.strMessage)
            ' Must run after all assignments, because SetButtons(False) resets mblnModeChanged and
            ' mblnChanged, which the assignment events have just set.
            SetButtons(False)
            mblnInitialLoad = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            ' Reset on failure too; otherwise later checkbox clicks would never raise
            ' blnOrderTypesChanged.
            mblnInitialLoad = False
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a one-column Reason table from a comma list, with rows only when
    ''' objSettings.blnAllowCR is True. Split keeps empty and unpadded pieces, so "A, B,,C" gives
    ''' four rows: "A", " B", "" and "C". On error it returns whatever rows were added and only
    ''' records mstrError.
    ''' </summary>
    Private Function LoadCreditReasons(ByVal pstrReasons As String) As DataTable

        Dim dtReasons As New DataTable 'table that holds credit reasons
        Dim strParse() As String 'holds array after parse
        Dim intLoop As Integer

        Try
            'load datatable structure
            If dtReasons.Columns.Count = 0 Then
                dtReasons.Columns.Add("Reason")
            End If
            'read reasons delimited by comma
            If objSettings.blnAllowCR Then
                If pstrReasons.Length > 0 Then

                    'parse the list into individual entires
                    strParse = pstrReasons.Split(","c)

                    For intLoop = 0 To strParse.Length - 1
                        dtReasons.Rows.Add().Item("Reason") = CStr(strParse(intLoop))
                    Next

                End If
            End If
            'empty datatable will return if no reasons exist
            Return dtReasons

        Catch ex As Exception
            mstrError = ex.Message
            Return dtReasons
        End Try
    End Function
    ''' <summary>
    ''' Same parsing as LoadCreditReasons, but gated by objSettings.blnMultipleWarehouse and using a
    ''' Warehouse column. For example, "01,02" gives two rows, and an empty or disabled list gives a
    ''' table with the column but no rows.
    ''' </summary>
    Private Function LoadWarehouses(ByVal pstrWarehouses As String) As DataTable

        Dim dtWarehouses As New DataTable 'table that holds warehouses
        Dim strParse() As String 'holds array after parse
        Dim intLoop As Integer

        Try
            'load datatable structure
            If dtWarehouses.Columns.Count = 0 Then
                dtWarehouses.Columns.Add("Warehouse")
            End If
            'read warehouses delineated by comma
            If objSettings.blnMultipleWarehouse Then
                If pstrWarehouses.Length > 0 Then

                    'parse the list into individual entires
                    strParse = pstrWarehouses.Split(","c)

                    For intLoop = 0 To strParse.Length - 1
                        dtWarehouses.Rows.Add().Item("Warehouse") = CStr(strParse(intLoop))
                    Next

                End If
            End If
            'empty datatable will return if no warehouses exist
            Return dtWarehouses

        Catch ex As Exception
            mstrError = ex.Message
            Return dtWarehouses
        End Try
    End Function
    ''' <summary>
    ''' True enters edit mode and False enters view mode. The caption of btnCancel is part of the
    ''' state, because PerformCancel compares it with "E&amp;xit" to decide between hiding the form
    ''' and leaving edit mode.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            If pblnChange Then
                grpMode.Enabled = True
                ' Only a super admin can reach restrictions, units and the mode combo. Other
                ' admins get grpMode with cboMode itself disabled.
                If objSettings.blnSuperAdmin Then
                    grpRestrict.Enabled = True
                    grpMode.Enabled = True
                    grpUnits.Enabled = True
                Else
                    grpRestrict.Enabled = False
                    cboMode.Enabled = False
                    grpUnits.Enabled = False
                End If
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"
            Else
                ' View mode locks every group, switches Cancel to Exit and discards the change
                ' flags. Any save must happen before this call.
                grpMode.Enabled = False
                grpRestrict.Enabled = False
                grpUnits.Enabled = False

                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"

                mblnModeChanged = False
                mblnChanged = False

            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region
#Region " control events "
    ''' <summary>
    ''' Writes straight to objSettings, so btnTest and SaveUI see the new mode without waiting for a
    ''' save.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Try
            mblnModeChanged = True
            objSettings.intModeIndex = cboMode.SelectedIndex
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub txtCustNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCustNo.TextChanged
        Try
            mblnModeChanged = True
            objSettings.strCustNo = txtCustNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub txtSlsmnNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSlsmnNo.TextChanged
        Try
            mblnModeChanged = True
            objSettings.strSlsmnNo = txtSlsmnNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Only credit reasons, labels, retail inventory and prebooks raise the global
    ''' blnOrderTypesChanged. Clicks made during LoadUI are excluded by mblnInitialLoad.
    ''' </summary>
    Private Sub chkAllowedCR_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowedCR.CheckedChanged
        Try
            mblnChanged = True
            'make file revision visible
            If Not mblnInitialLoad Then blnOrderTypesChanged = True
        Catch ex As Exception
            ' Errors here are recorded in mstrError but not shown.
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub chkAllowLabels_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowLabels.CheckedChanged
        Try
            mblnChanged = True
            'make file revision visible
            If Not mblnInitialLoad Then blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkAllowRetailInv_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowRetailInv.CheckedChanged
        Try
            mblnChanged = True
            'make file revision visible
            If Not mblnInitialLoad Then blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkAllowPrebooks_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPrebooks.CheckedChanged
        Try
            mblnChanged = True
            'make file revision visible
            If Not mblnInitialLoad Then blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Unit, price, route, PO, warehouse, scanner and auto-update checkboxes only mark the form
    ''' dirty. Their values reach objSettings through SaveUI.
    ''' </summary>
    Private Sub chkUnit1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit1.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkUnit2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit2.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkUnit3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit3.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkUnit4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit4.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkAllowPriceChg_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPriceChg.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkAllowRoutes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowRoutes.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkAllowPO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPO.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    Private Sub chkMultipleWarehouse_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMultipleWarehouse.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub chkClearScanner_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkClearScanner.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub chkAutoUpdateFiles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoUpdateFiles.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The device is stored both as an index and as its displayed text. SaveUI stores both again
    ''' from the combo.
    ''' </summary>
    Private Sub cboDevice_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDevice.SelectedIndexChanged
        Try
            mblnChanged = True
            objSettings.intDeviceIndex = cboDevice.SelectedIndex
            objSettings.strDeviceCode = cboDevice.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub nudSeq_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudSeq.ValueChanged
        Try
            mblnChanged = True
            ' The Decimal value is stored into a string property by implicit conversion.
            objSettings.strRCVCode = nudSeq.Value
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Auto-labels reaches objSettings only through this handler, because SaveUI does not copy
    ''' chkAllowAutoLabels.
    ''' </summary>
    Private Sub chkAllowAutoLabels_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowAutoLabels.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnAllowAutoLabels = chkAllowAutoLabels.Checked
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#End Region
#Region " Save "
    ''' <summary>
    ''' SaveUI(False) copies the on-screen values into objSettings without persisting them, so the
    ''' device test uses the unsaved settings.
    ''' </summary>
    Private Sub btnTest_Click(sender As System.Object, e As System.EventArgs) Handles btnTest.Click
        Try
            strMessage("")
            Me.Cursor = Cursors.WaitCursor
            'save all data onscreen to public properties
            If Not SaveUI(False) Then Throw New Exception(mstrError)
            If Not objSettings.TestDeviceCnn() Then Throw New Exception(objSettings.strError)
            strMessageBox("Test file sent.")
            ' The cursor is restored on both the success and failure paths, since an exception
            ' skips this line.
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Persists the settings first. Then, only when mode, customer or salesman changed, it offers
    ''' the customer file import, and it returns to view mode afterwards. Any failure leaves the
    ''' form in edit mode.
    ''' </summary>
    Private Sub PerformSave()
        Dim intResult As MsgBoxResult
        Try
            strMessage("")
            'save all data onscreen to public properties
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            If mblnModeChanged Then
                intResult = MsgBox("If you made changes to the customer or salesman number, you'll need to download a fresh customer file.  Would you like to download the customer file now?", MsgBoxStyle.YesNo, "Download Customer File?")
                If intResult = MsgBoxResult.Yes Then
                    If Not objSettings.ImportCustomerFile(False) Then Throw New Exception(objSettings.strError)
                End If

            End If
            ' SetButtons(False) also clears mblnModeChanged, so the assignment after it only
            ' restates that reset.
            strMessage(objSettings.strMessage)
            SetButtons(False)
            mblnModeChanged = False
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' The same routine serves the Cancel and Exit captions. In view mode it restores the parent
    ''' title to gstrAppName and hides the form, and in edit mode it only drops back to view mode.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            strMessage("")
            If btnCancel.Text = "E&xit" Then
                Me.MdiParent.Text = gstrAppName & ""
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
    ''' Copies every editable control into objSettings, and calls SaveModeSettings only when
    ''' pblnSaveToRegistry is True. It returns False after showing the error and leaves mstrError
    ''' set for callers that rethrow it.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage("")
            objSettings.intModeIndex = cboMode.SelectedIndex
            objSettings.strCustNo = txtCustNo.Text
            objSettings.strSlsmnNo = txtSlsmnNo.Text

            objSettings.blnAllowCR = chkAllowedCR.Checked
            objSettings.blnDefaultCreditsToUM1 = chkDefaultCreditToUM1.Checked

            objSettings.blnAllowLabels = chkAllowLabels.Checked
            objSettings.blnAllowRetailInv = chkAllowRetailInv.Checked
            objSettings.blnAllowPrebooks = chkAllowPrebooks.Checked
            objSettings.blnAllowPriceChg = chkAllowPriceChg.Checked
            objSettings.blnAllowRoutes = chkAllowRoutes.Checked
            objSettings.blnAllowPOs = chkAllowPO.Checked

            objSettings.blnMultipleWarehouse = chkMultipleWarehouse.Checked
            objSettings.blnClearScanner = chkClearScanner.Checked
            objSettings.blnAutoUpdateFiles = chkAutoUpdateFiles.Checked

            objSettings.blnAllowUnit1 = chkUnit1.Checked
            objSettings.blnAllowUnit2 = chkUnit2.Checked
            objSettings.blnAllowUnit3 = chkUnit3.Checked
            objSettings.blnAllowUnit4 = chkUnit4.Checked
            objSettings.intDeviceIndex = cboDevice.SelectedIndex
            objSettings.strDeviceCode = cboDevice.Text

            ' The NumericUpDown Decimal is converted implicitly into the string property.
            objSettings.strRCVCode = nudSeq.Value

            'call to persist required settings
            If pblnSaveToRegistry Then
                If Not objSettings.SaveModeSettings() Then Throw New Exception(objSettings.strError)
            End If
            strMessage(objSettings.strMessage)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' An admin who has already logged in during this run skips the login dialog. A successful
    ''' login sets blnAdminMode, so later edits skip it too.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("")
            If objSettings.blnAdminMode Then
                strMessage("Currently in Administrative mode.")
                SetButtons(True)
                ' Exit Try leaves the whole block, so cboMode.Focus below runs only on the login
                ' path.
                Exit Try
            End If

            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                'popup a dialog to prompt for log into admin mode
                Dim objResult = New frmCALRODORLogin
                Dim dlgResult As DialogResult
                dlgResult = objResult.ShowDialog()

                ' Only an OK result from the login form unlocks editing. Any other result returns
                ' to view mode and discards the change flags.
                If dlgResult = System.Windows.Forms.DialogResult.OK Then
                    SetButtons(True)
                    objSettings.blnAdminMode = True
                Else
                    SetButtons(False)
                End If

            End If
            cboMode.Focus()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#End Region
#Region " Message "
    ''' <summary>
    ''' A pintColor above zero shows red text and logs with code 500. Otherwise the text is black
    ''' and logged with code 600. Blank or whitespace text clears the status item without logging.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim NewColor As System.Drawing.Color = System.Drawing.Color.Black

        If pintColor > 0 Then
            NewColor = System.Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try
            Me.mStatusBar.Items(2).Text = pstrMessage
            Me.mStatusBar.Items(2).ForeColor = NewColor

        Catch ex As Exception
            Me.mStatusBar.Items(2).Text = pstrMessage
            Me.mStatusBar.Items(2).ForeColor = NewColor
        End Try
    End Sub
    ''' <summary>
    ''' Blank text shows nothing and is not logged. Both branches use the Information icon, and only
    ''' the title suffix and the log code differ.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim NewColor As System.Drawing.Color = System.Drawing.Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub
#End Region
#Region " Activation "
    ''' <summary>
    ''' Steps run in a fixed order: optional clear, persisted save, account activation, INI
    ''' initialization, then reload. Any failure throws and stops the later steps, and Finally
    ''' restores the cursor.
    ''' </summary>
    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Try
            strMessage("")
            Me.Cursor = Cursors.WaitCursor
            'clear existing settings
            If chkClearExisting.Checked Then If Not ClearExisting() Then Throw New Exception("Couldn't clear existing settings, uncheck and try again")
            'save mode
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            'triggers activate account
            If objSettings.ActivateAccount(False) Then
                strMessage("Account activated.")
            Else
                Throw New Exception("Problem activating account. " & objSettings.strError)
            End If

            'initialize settings
            If objSettings.InitializeINI(False) Then
                strMessageBox("Account activated and settings initialized.")
                'reload settings
                LoadUI()
            Else
                Throw New Exception("Problem initializing your account, contact the distributor for options. " & objSettings.strError)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Unchecks options and empties fields and lists. The checkbox events still fire, so
    ''' mblnChanged is set, and four of them raise blnOrderTypesChanged because mblnInitialLoad is
    ''' False here.
    ''' </summary>
    Private Function ClearExisting() As Boolean

        Try
            'uncheck all check boxes
            chkUnit1.Checked = False
            chkUnit2.Checked = False
            chkUnit3.Checked = False
            chkUnit4.Checked = False
            chkLabelPrinting.Checked = False
            chkAllowAutoLabels.Checked = False
            chkDOReporting.Checked = False
            txtSheets.Text = ""
            txtVersions.Text = ""
            'reasons and warehouses
            chkAllowedCR.Checked = False
            ' Binding a new, column-less DataTable empties the list box.
            lbxCreditReasons.DataSource = New DataTable
            chkDefaultCreditToUM1.Checked = False

            chkMultipleWarehouse.Checked = False
            lbxWarehouses.DataSource = New DataTable
            'restrictions
            chkAllowPriceChg.Checked = False
            chkAllowRoutes.Checked = False
            chkAllowLabels.Checked = False
            chkAllowPO.Checked = False
            chkAllowPrebooks.Checked = False
            chkAllowRetailInv.Checked = False
            chkClearScanner.Checked = False
            chkAutoUpdateFiles.Checked = False

            ' The item import name and host connection settings are written immediately,
            ' separately from SaveUI.
            objSettings.strImportItemFile = "ITEMS"
            objSettings.SaveHostConnectSettings()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region
#Region " Help "
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            ' The install path is concatenated directly, so strInstallPath must end with a path
            ' separator.
            Dim strHelpFile As String = objSettings.strInstallPath & "DEHelp\DEModeSettings.pdf"
            If File.Exists(strHelpFile) Then
                OpenDocument(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            ' Help errors go to the status bar in red instead of a message box.
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a hint while hovering over the help button, and MouseLeave clears it.
    ''' </summary>
    Private Sub btnHelp_MouseHover(sender As Object, e As EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    Private Sub btnHelp_MouseLeave(sender As Object, e As EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

#End Region
End Class
