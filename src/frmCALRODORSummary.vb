''' <summary>
''' Shows a summary screen for order data: the connection state, the paths and last-write times of
''' the item, customer and UPC import files, and counts of held, export-pending and saved order
''' files. Load reads the settings and then either tests the connection or marks the form offline
''' with the update buttons disabled. Every activation recounts files from disk through RefreshUI.
''' The update buttons call the shared objSettings import routines and then refresh the matching
''' date label. Errors go to the objEvents log and to the status bar or a message box. mstrError
''' holds the latest error, and mblnDebug is carried into later connection and import calls.
''' </summary>
Public Class frmCALRODORSummary
    Dim mstrError As String = ""
    ''' <summary>
    ''' Status strip supplied by the owner; it must be assigned with at least three items before any
    ''' message is written, because strMessage writes to Items(2).
    ''' </summary>
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Starts False and becomes True after the first failed connection test; from then on it is
    ''' passed to every connection test and import call for the life of the form.
    ''' </summary>
    Dim mblnDebug As Boolean = False

    Private Sub frmCALRODORSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A False result is turned into an exception carrying mstrError, so it is logged under
            ' the Load heading.
            If LoadUI() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary Load : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Function LoadUI() As Boolean
        Try
            strMessage("")
            ' A failed reload is only logged, and the form goes on with whatever values
            ' objSettings already holds.
            If Not objSettings.LoadSettings Then
                'since settings were already loaded at start up, and if running create should be called, then 
                ' this could be a critical error.  At start up, settings did not load.  
                objEvents.WriteToLog(400, "Problem Loading Settings before")
            End If
            ' With blnTestCnnOnStart set, RefreshCnn sets the status label, icon and buttons.
            ' Otherwise the form starts offline without a test, and the three update buttons stay
            ' disabled until Test Connection runs RefreshCnn.
            If objSettings.blnTestCnnOnStart Then
                If Not RefreshCnn() Then
                    objEvents.WriteToLog(400, "Problem when testing connection. ")
                End If
            Else
                lblCnnStatus.Text = "Offline"
                Try
                    ' An icon that cannot be loaded is only logged, so a missing image does not
                    ' stop the form from opening.
                    pboxCnn.Load(objSettings.strRedDot)
                Catch ex As Exception
                    mstrError = ex.Message
                    objEvents.WriteToLog(500, "Problem loading Red Dot. " & mstrError)
                End Try
                btnItemUpdate.Enabled = False
                btnCustUpdate.Enabled = False
                btnUPCUpdate.Enabled = False
            End If
            strMessage("Settings loaded.")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - LoadUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Handles Activated despite its name, so the labels are rebuilt each time the form regains
    ''' focus, including the first activation after Load. This picks up file changes made while the
    ''' form was inactive.
    ''' </summary>
    Private Sub frmCALRODORSummary_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            strMessage("")
            RefreshUI()
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - Enter : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Each source is read in its own Try, so one bad path only resets its own labels to a fallback
    ''' and the other labels still refresh. The outer catch is reached only if something outside
    ''' those blocks fails.
    ''' </summary>
    Private Function RefreshUI() As Boolean
        Try
            strMessage("")
            Try
                ' FileInfo throws on an invalid path, which is shown as import files not being
                ' defined. A valid path to a file that does not exist instead shows the path with
                ' the date Never.
                Dim FI As New System.IO.FileInfo(objSettings.strItemPathFile)
                lblItemPathFile.Text = objSettings.strItemPathFile
                If FI.Exists Then
                    lblItemDate.Text = FI.LastWriteTime.ToString
                Else
                    lblItemDate.Text = "Never"
                End If
            Catch ex As Exception
                lblItemPathFile.Text = "Administrator needs to define import files."
                lblItemDate.Text = "Never"
            End Try
            Try
                Dim FI As New System.IO.FileInfo(objSettings.strCustomerPathFile)
                lblCustPathFile.Text = objSettings.strCustomerPathFile
                If FI.Exists Then
                    lblCustDate.Text = FI.LastWriteTime.ToString
                Else
                    lblCustDate.Text = "Never"
                End If
            Catch ex As Exception
                lblCustPathFile.Text = "Administrator needs to define import files."
                lblCustDate.Text = "Never"
            End Try
            Try
                Dim FI As New System.IO.FileInfo(objSettings.strUPCPathFile)
                lblUPCPathFile.Text = objSettings.strUPCPathFile
                If FI.Exists Then
                    lblUpcDate.Text = FI.LastWriteTime.ToString
                Else
                    lblUpcDate.Text = "Never"
                End If
            Catch ex As Exception
                lblUPCPathFile.Text = "Administrator needs to define import files."
                lblUpcDate.Text = "Never"
            End Try
            Try
                Dim oDir As New System.IO.DirectoryInfo(objSettings.strLocalExportPath)
                ' Order files are told apart by their first letter: H for on hold and X for
                ' waiting to export. For example, an export folder holding H1.ORD, H2.ORD and
                ' X7.ORD shows 2 on hold and 1 to export. If the folder is missing, GetFiles
                ' throws and the count falls back to 0.
                Dim oFiles() As System.IO.FileInfo = oDir.GetFiles("H*.ORD")
                lblOrdersOnHold.Text = oFiles.Count
            Catch ex As Exception
                lblOrdersOnHold.Text = "0"
            End Try
            Try
                Dim oDir As New System.IO.DirectoryInfo(objSettings.strLocalExportPath)
                Dim oFiles() As System.IO.FileInfo = oDir.GetFiles("X*.ORD")
                lblOrderToExport.Text = oFiles.Count
            Catch ex As Exception
                lblOrderToExport.Text = "0"
            End Try
            Try
                Dim oDir As New System.IO.DirectoryInfo(objSettings.strLocalSavePath)
                ' Saved orders are counted in a different folder, strLocalSavePath, so the S
                ' prefix is matched only there.
                Dim oFiles() As System.IO.FileInfo = oDir.GetFiles("S*.ORD")
                lblOrdersSaved.Text = oFiles.Count
            Catch ex As Exception
                lblOrdersSaved.Text = "0"
            End Try
            strMessage("")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - RefreshUI : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The wait cursor is set on the button only, and Finally restores the arrow whether the test
    ''' passes or throws.
    ''' </summary>
    Private Sub btnTestCnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click
        Dim blnShown As Boolean = False
        Try
            strMessage("")
            btnTestCnn.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If RefreshCnn() = False Then
                ' RefreshCnn has already shown the failure in a message box.
                blnShown = True
                ' When TestFTPConnection returns False, RefreshCnn leaves the reason in
                ' objSettings.strError rather than in mstrError, so that text is carried into the
                ' catch.
                Throw New Exception(objSettings.strError)
            End If
            strMessage("Connection established.")

        Catch ex As Exception
            ' Any failure switches debug mode on, so later RefreshCnn and import calls pass True
            ' to objSettings.
            mblnDebug = True
            mstrError = ex.Message
            strMessage("Connection could not be established. " & mstrError)
            objEvents.WriteToLog(500, "Summary - TestCnn : " & mstrError)
            If Not blnShown Then strMessageBox(mstrError, 1)
        Finally

            btnTestCnn.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when objSettings.TestFTPConnection succeeds. Both branches update the
    ''' status label and icon and enable the three update buttons. Only the failure branches raise a
    ''' message box, which is why btnTestCnn_Click tracks blnShown.
    ''' </summary>
    Private Function RefreshCnn() As Boolean
        Try
            If objSettings.TestFTPConnection(mblnDebug) Then
                lblCnnStatus.Text = "Online"
                Try
                    pboxCnn.Load(objSettings.strGreenDot)
                Catch ex As Exception
                    mstrError = ex.Message
                    objEvents.WriteToLog(500, "Could not load Green Dot : " & mstrError)
                End Try

                btnItemUpdate.Enabled = True
                btnCustUpdate.Enabled = True
                btnUPCUpdate.Enabled = True
                ' Shows whatever status text the settings object left after the test.
                strMessage(objSettings.strMessage)
                Return True

            Else
                lblCnnStatus.Text = "Offline"
                Try
                    pboxCnn.Load(objSettings.strRedDot)
                Catch ex As Exception
                    mstrError = ex.Message
                    objEvents.WriteToLog(500, "Summary - Could not load Red Dot : " & mstrError)
                End Try
                btnItemUpdate.Enabled = True
                btnCustUpdate.Enabled = True
                btnUPCUpdate.Enabled = True
                strMessageBox(objSettings.strError, 1)
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - RefreshCNN E : " & mstrError)
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads through objSettings.ImportItemFile and, on success, reads the new last-write time
    ''' of strItemPathFile. The outer Try lets Finally restore the cursor after the inner catch has
    ''' reported any error.
    ''' </summary>
    Private Sub btnItemUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemUpdate.Click
        Try

            Try
                strMessage("Downloading file... please wait.")
                btnItemUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor
                If objSettings.ImportItemFile(mblnDebug) = False Then Throw New Exception(objSettings.strError)

                Try
                    ' If the date cannot be read after a successful import, the import still
                    ' counts as done and the label just shows Never.
                    Dim FI As New System.IO.FileInfo(objSettings.strItemPathFile)
                    lblItemDate.Text = FI.LastWriteTime.ToString
                Catch ex As Exception
                    lblItemDate.Text = "Never"
                End Try

                strMessage("Item file updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("Item file update failed. " & mstrError)
                objEvents.WriteToLog(500, "Summary - Item Update : " & mstrError)
                strMessageBox(mstrError, 1)
            End Try
        Finally

            btnItemUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the item update, but for the customer file through ImportCustomerFile. On
    ''' failure the status text leaves out the error, which still reaches the log and the message
    ''' box.
    ''' </summary>
    Private Sub btnCustUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustUpdate.Click
        Try
            Try
                Dim oCust As New clsCALRODORCustomers

                strMessage("Downloading file... please wait.")
                btnCustUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor
                If objSettings.ImportCustomerFile(mblnDebug) = False Then Throw New Exception(objSettings.strError)

                Try
                    Dim FI As New System.IO.FileInfo(objSettings.strCustomerPathFile)
                    lblCustDate.Text = FI.LastWriteTime.ToString
                Catch ex As Exception
                    lblCustDate.Text = "Never"
                End Try

                strMessage("Customer file updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("Customer file update failed.")
                objEvents.WriteToLog(500, "Summary - Customer Update : " & mstrError)
                strMessageBox(mstrError, 1)

            End Try
        Finally

            btnCustUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Same flow again for the UPC file, through ImportUPCFile and strUPCPathFile.
    ''' </summary>
    Private Sub btnUPCUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUPCUpdate.Click
        Try
            Try
                strMessage("Downloading file... please wait.")
                btnUPCUpdate.Cursor = System.Windows.Forms.Cursors.WaitCursor
                If objSettings.ImportUPCFile(mblnDebug) = False Then Throw New Exception(objSettings.strError)

                Try
                    Dim FI As New System.IO.FileInfo(objSettings.strUPCPathFile)
                    lblUpcDate.Text = FI.LastWriteTime.ToString
                Catch ex As Exception
                    lblUpcDate.Text = "Never"
                End Try

                strMessage("UPC file updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("UPC file update failed.")
                objEvents.WriteToLog(500, "Summary - UPCUpdate : " & mstrError)
                strMessageBox(mstrError, 1)
            End Try
        Finally

            btnUPCUpdate.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' A pintColor above zero shows the text in red and logs it at level 500; otherwise the text is
    ''' black and logged at level 600. Blank or whitespace text is written to the bar but not
    ''' logged, which is how callers clear the status bar. pstrMessage must not be Nothing, since
    ''' Trim is called on it.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'Write message to status bar.
        Dim oColor As Color = Color.Black
        If pintColor > 0 Then
            oColor = Color.Red
            'red messages need to be logged
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If
        Try
            ' The third item of the status strip is the message slot.
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = oColor

        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = oColor
        End Try
    End Sub
    ''' <summary>
    ''' Both styles use the Information icon; a pintColor above zero only switches the title to the
    ''' error caption and the log level to 500. Whitespace-only text returns before any box or log
    ''' entry.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim oColor As Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "CALRODOR Express - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "CALRODOR Express - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub
    ''' <summary>
    ''' Looks for a help PDF under the install path. A missing file raises an exception, so the
    ''' notice goes through the red status message, which also logs it.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strFile As String
            strFile = objSettings.strInstallPath & "\DEHelp\DEStart.pdf"
            If System.IO.File.Exists(strFile) Then
                OpenDocument(strFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Hovering shows a hint on the status bar, and MouseLeave clears it again.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Clearing with an empty string writes nothing to the log.
    ''' </summary>
    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
End Class
