' Collects the FTP host, customer or salesrep number, download method, device and port, then lets
' the user test, activate and initialize against the host before saving. SaveUI copies the fields
' into the shared objSettings object and is called first by the Test, Activate, Initialize and OK
' handlers. Only SaveUI(True) persists the settings and clears blnNewVersion. Load reads
' objSettings back into the fields, and when the form was not opened from the main screen and real
' values are already stored, it goes straight to the main form. Test, Activate and Initialize each
' enable the next control in their Finally blocks, ending with OK.
Option Strict On
Option Explicit On
Public Class frmCALRODORSettings
    ''' <summary>
    ''' Set by the caller before the form is shown. True means the main screen is already open, so
    ''' Load does not jump to it and OK only returns DialogResult.OK instead of opening the main
    ''' form.
    ''' </summary>
    Public mblnComingFromMain As Boolean = False
    ''' <summary>
    ''' Holds the last error text. SaveUI leaves its failure message here so that callers can
    ''' rethrow it.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Passed to the settings test, activate and initialize calls. A failed test clears it and a
    ''' failed activate or initialize sets it, so the next attempt runs with the new value.
    ''' </summary>
    Private mblnDebug As Boolean = False

    Private Sub frmCALRODORSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Set the form icon
            Try
                Me.Icon = objSettings.ico
            Catch ex As Exception
                'ignore missing icon
            End Try
            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End Try
    End Sub

    ''' <summary>
    ''' Copies objSettings into the fields and shows the placeholders "000000" and "None" as blank
    ''' boxes. It returns False after showing any error.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            Me.lblMessage.Text = ""
            If mblnComingFromMain Then

            Else
            'Already set
                If objSettings.blnNewVersion = False AndAlso (objSettings.strHostFTPSite.Length > 0 And objSettings.strHostFTPSite <> "0.0.0.0") Then
                    If objSettings.strCustNo.Length > 0 And objSettings.strCustNo <> "000000" Then
                        ' LoadMain opens the main form modally and closes this one afterward. The
                        ' field loading below still runs once it returns.
                        Me.LoadMain()
                    ElseIf objSettings.strSlsmnNo.Length > 0 And objSettings.strSlsmnNo <> "None" Then
                        Me.LoadMain()
                    End If

                End If
            End If


            Me.txtFTPSite.Text = objSettings.strHostFTPSite
            Me.chkUsePassive.Checked = objSettings.blnHostUsePassive

            Try
                ' A NumericUpDown throws when given a value outside its Minimum to Maximum range,
                ' so an out-of-range stored index falls back to 0.
                Me.nudMethod.Value = objSettings.intDownloadMethodIndex
            Catch ex As Exception
                Me.nudMethod.Value = 0
            End Try

            If objSettings.strCustNo = "000000" Then
                Me.txtCustNo.Text = ""
            Else
                Me.txtCustNo.Text = objSettings.strCustNo
            End If

            If objSettings.strSlsmnNo = "None" Then
                Me.txtSRNo.Text = ""
            Else
                Me.txtSRNo.Text = objSettings.strSlsmnNo
            End If

            ' An index outside the combo's items throws. The outer handler reports it, and the
            ' comm port field is then left unset.
            Me.cboDevice.SelectedIndex = objSettings.intDeviceIndex

            Me.txtCommPort.Text = objSettings.strColDevPort

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the main form modally, so this returns only after the main form closes. It then marks
    ''' this dialog OK and closes it.
    ''' </summary>
    Private Sub LoadMain()
        Try
            Dim frm As frmDACmain = My.Forms.frmDACmain
            frm.ShowDialog()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the host, copies the fields into objSettings without the persisting save calls,
    ''' and tests the connection up to twice.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Dim strHost As String
            strHost = Me.txtFTPSite.Text.Trim()
            If strHost.Length = 0 Then
                Throw New Exception("Enter the domain or FTP IP address before testing the connection.")
            ElseIf strHost = "0.0.0.0" Then
                Throw New Exception("Enter a valid domain or FTP IP address.")
            End If

            'Security stuff
            If Me.SaveUI(False) = False Then
                Throw New Exception("Could not save. " & Me.mstrError)
            End If

            ' The first attempt uses the stored timeout and the debug flag. The retry raises
            ' strHostCnnTimeout to "20000" and runs without debug. After a successful retry the
            ' timeout stays at 20000. Only a second failure resets it to "30000" before
            ' objSettings.strError is reported.
            If objSettings.TestFTPConnection(mblnDebug) Then
                Me.lblMessage.Text = "Connection established."
            Else
                '20 seconds is slow, but sometimes necessary.
                objSettings.strHostCnnTimeout = "20000"
                If objSettings.TestFTPConnection(False) Then
                    Me.lblMessage.Text = "Connection established (2nd try)."
                Else
                    'Reset the conection timeout
                    objSettings.strHostCnnTimeout = "30000"
                    Throw New Exception("Problem with connection: " & _
                                        "Click the Use Passive check box, and try again. " & _
                                        "Error:" & objSettings.strError)

                End If
            End If
        Catch ex As Exception
            'Hold off on debuging
            mblnDebug = False
            Me.Cursor = Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Windows.Forms.Cursors.Arrow
            ' grpMode is enabled in Finally, so it opens after any test attempt, whether it passed
            ' or failed.
            Me.grpMode.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Needs exactly one of the salesrep code and the customer number. For example, both filled or
    ''' both blank raise the matching message. The fields are then copied into memory and the
    ''' account is activated.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Dim strSRNo, strCustNo As String
            strSRNo = Me.txtSRNo.Text.Trim()
            strCustNo = Me.txtCustNo.Text.Trim()
            If strSRNo.Length > 0 And strCustNo.Length > 0 Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            ElseIf strSRNo.Length = 0 And strCustNo.Length = 0 Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If
            'Should not test the entry at this point -
            'the user should have already used the test button.

            'Security stuff
            If Me.SaveUI(False) = False Then
                Throw New Exception(Me.mstrError)
            End If
            'Don't initialize, just activate the account
            If objSettings.ActivateAccount(mblnDebug) Then
                ' An empty gstrAppName falls back to generic text so the message does not start
                ' with a blank name.
                If gstrAppName.Length = 0 Then
                    Me.lblMessage.Text = "Account has been activated."
                Else
                    Me.lblMessage.Text = "" & gstrAppName & " has been activated."
                End If
            Else
                ' After a failed activation the timeout goes back to "30000", replacing any 20000
                ' left by a second test try.
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Problem activating account.  " & _
                        "Make sure your customer and device code are correct and try again. " & _
                        "Adjust your method to 3 if passive mode is used. " & _
                        "Error:" & objSettings.strError)
            End If
        Catch ex As Exception
            'Need to validate
            mblnDebug = True
            ' Because mblnDebug was just set, the next Test, Activate or Initialize call passes
            ' True.
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Windows.Forms.Cursors.Arrow
            ' Initialize is enabled in Finally, so it opens after any activation attempt.
            Me.btnInitialize.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same one-of-two check and in-memory copy as Activate, then calls InitializeINI with
    ''' the current debug flag.
    ''' </summary>
    Private Sub btnInitialize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitialize.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Dim strSRNo, strCustNo As String
            strSRNo = Me.txtSRNo.Text.Trim()
            strCustNo = Me.txtCustNo.Text.Trim()
            If strSRNo.Length > 0 And strCustNo.Length > 0 Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            ElseIf strSRNo.Length = 0 And strCustNo.Length = 0 Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If
            'Should not test the entry at this point -
            'the user should have already used the test button.

            'Security stuff
            If Me.SaveUI(False) = False Then
                Throw New Exception(Me.mstrError)
            End If

            If objSettings.InitializeINI(Me.mblnDebug) Then
                Me.lblMessage.Text = "" & gstrAppName & " has been initialized."
            Else
                ' A failed initialize also resets the host timeout to "30000" before the error is
                ' reported.
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Could not initialize settings, " & _
                                    "try again or defaults will be used. " & _
                                    objSettings.strError)
            End If
        Catch ex As Exception
            'Need to validate
            mblnDebug = True
            Me.Cursor = Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Windows.Forms.Cursors.Arrow
            ' OK is enabled in Finally, after any initialize attempt.
            Me.OK_Button.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Opens the Windows Device Manager console if it exists at this fixed System32 path, and does
    ''' nothing otherwise. Errors from starting it go to the message label instead of a message box.
    ''' </summary>
    Private Sub btnDeviceMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click
        Try
            Dim strFile As String
            strFile = "C:\Windows\System32\devmgmt.msc"

            If System.IO.File.Exists(strFile) Then
                System.Diagnostics.Process.Start(strFile)
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' The hover handlers use lblMessage as a hint line, and the leave handlers clear it.
    ''' </summary>
    Private Sub btnDeviceMan_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseHover
        lblMessage.Text = "Connect your scanner, click and expand the Ports section to find the port used by your scanner."
    End Sub

    Private Sub btnDeviceMan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseLeave
        lblMessage.Text = ""
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            ' These checks compare the untrimmed text as typed. Customer and salesrep are rejected
            ' only when both are empty; having both filled is allowed here.
            If Me.txtFTPSite.Text = "0.0.0.0" Then
                Throw New Exception("Enter your FTP Site information before saving.")
            End If

            If Me.txtCustNo.Text = "000000" Then
                Throw New Exception("Enter your customer or sales number before saving.")
            End If

            If Me.txtCustNo.TextLength = 0 And Me.txtSRNo.TextLength = 0 Then
                Throw New Exception("Enter your customer or sales number before saving.")
            End If

            ' SaveUI(True) persists the settings and clears blnNewVersion, which lets the next
            ' Load skip this form.
            If Me.SaveUI(True) = False Then
                Throw New Exception(Me.mstrError)
            End If

            ' Opened from the main screen, which is still showing: OK tells it to load the new
            ' settings.
            If Not mblnComingFromMain Then Me.LoadMain() Else Me.DialogResult = Windows.Forms.DialogResult.OK

            ' When LoadMain has run, the form has already been closed, and this Close follows it.
            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
        Finally
            Me.Cursor = Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Copies every field into objSettings and returns True. Only when pblnSaveToRegistry is True
    ''' does it also run the four persisting save calls. On failure it shows the message itself,
    ''' keeps it in mstrError, and returns False.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try

            ' The typed text is stored first. The preset branches below may replace it with a
            ' fixed host.
            objSettings.strHostFTPSite = Me.txtFTPSite.Text
            Try
                ' Any exception in the preset branches is swallowed, including one from
                ' SaveHostConnectSettings, so the remaining fields are still copied.
                Dim strSSO() As String
                strSSO = objSettings.strHostFTPSite.Split(New Char() {CChar(":")})
                ' The length of the part before the first colon picks a preset host, credentials
                ' and local paths. For example, "ABCDEFGHI:xyz" selects the 9-character branch
                ' with username ABCDEFGHI. A plain host with no colon, such as "ftp.a.com",
                ' matches neither branch and is kept as typed.
                If strSSO.Length > 1 AndAlso strSSO(0).Trim().Length = 9 Then
                    'Hack for distributors that don't have their own login
                    objSettings.strHostFTPSite = "ftp.alpha.example"
                    objSettings.strHostCALRODORFolder = "/SLExpress"
                    objSettings.strHostUsername = strSSO(0).Trim()
                    objSettings.strHostPassword = strSSO(1).Trim()
                    objSettings.strLocalExportPath = "C:\SL\OrdersToExport"
                    objSettings.strLocalImportPath = "C:\SL\FilesToImport"
                    ' Each preset branch saves the host connect settings immediately, even when
                    ' pblnSaveToRegistry is False. So a Test, Activate or Initialize click already
                    ' stores the preset credentials.
                    objSettings.strLocalSavePath = "C:\SL\SavedOrders"
                    'This is private
                    objSettings.SaveHostConnectSettings()
                ElseIf strSSO.Length > 1 AndAlso strSSO(0).Trim().Length = 7 Then
                    'Hack for distributors that don't have their own login
                    objSettings.strHostFTPSite = "ftp.beta.example"
                    ' Unlike the 9-character branch, this one leaves strHostCALRODORFolder as
                    ' already stored.
                    objSettings.strHostUsername = strSSO(0).Trim()
                    objSettings.strHostPassword = strSSO(1).Trim()
                    ' The local folders are built under gstrCALRODORPath rather than fixed drive
                    ' paths.
                    objSettings.strLocalExportPath = gstrCALRODORPath & "\OrdersToExport"
                    objSettings.strLocalImportPath = gstrCALRODORPath & "\FilesToImport"
                    objSettings.strLocalSavePath = gstrCALRODORPath & "\SavedOrders"
                    'This is private
                    objSettings.SaveHostConnectSettings()
                End If
            Catch ex As Exception
                'ignore error
            End Try
            ' CInt rounds a fractional control value using banker's rounding. For example, 2.5
            ' becomes 2 and 3.5 becomes 4.
            objSettings.intDownloadMethodIndex = CInt(Me.nudMethod.Value)
            ' Blank fields are stored as the placeholders "000000" and "None". LoadUI turns these
            ' back into blanks and treats them as unset.
            If Me.txtCustNo.Text = "" Then
                objSettings.strCustNo = "000000"
            Else
                objSettings.strCustNo = Me.txtCustNo.Text
            End If
            If Me.txtSRNo.Text = "" Then
                objSettings.strSlsmnNo = "None"
            Else
                objSettings.strSlsmnNo = Me.txtSRNo.Text
            End If

            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.blnHostUsePassive = Me.chkUsePassive.Checked
            'This is a hidden feature...Collection Port
            objSettings.strColDevPort = Me.txtCommPort.Text
            ' The four saves run in order, and the first one that returns False stops the rest.
            ' Its strError becomes the exception text. blnNewVersion is cleared before any of them
            ' run.
            If pblnSaveToRegistry Then
                'New version #3
                objSettings.blnNewVersion = False
                If objSettings.SaveHostConnectSettings() = False Then
                    Throw New Exception(objSettings.strError)
                End If
                If objSettings.SaveModeSettings() = False Then
                    Throw New Exception(objSettings.strError)
                End If
                If objSettings.SaveLibrarySettings() = False Then
                    Throw New Exception(objSettings.strError)
                End If
                If objSettings.SaveCollectionDeviceSettings() = False Then
                    Throw New Exception(objSettings.strError)
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, "" & gstrAppName & " - Message")
            Return False
        End Try
    End Function

    Private Sub txtFTPSite_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseHover
        Try
            lblMessage.Text = "Enter the domain name of your CALRODOR Server FTP site (ftp.Distributor.com or 203.0.113.55)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtFTPSite_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only digits and Backspace, up to six characters, and swallows Enter.
    ''' </summary>
    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try
            Dim strStr, strLabel As String
            Dim intLen As Integer
            strStr = Me.txtCustNo.Text.Trim()
            strLabel = "Customer Number"
            intLen = 6

            Select Case e.KeyChar
                Case Microsoft.VisualBasic.ChrW(Keys.Return)
                    e.Handled = True
                Case Microsoft.VisualBasic.ChrW(Keys.Back)
                    'can clear
                Case Microsoft.VisualBasic.Chr(48) To Microsoft.VisualBasic.Chr(57) '0-9
                    ' Selected text counts as replaceable. For example, "123456" with two digits
                    ' selected gives 6 - 2 = 4, so a digit is accepted. With nothing selected, 6 -
                    ' 0 = 6 and the key is blocked.
                    If strStr.Length - txtCustNo.SelectionLength >= intLen Then
                        ' A full "000000" placeholder gets a hint to delete it instead of the
                        ' length message.
                        If strStr = "000000" Then
                            Beep()
                            e.Handled = True
                            lblMessage.Text = "Delete before entering in more numbers."
                        Else
                            'cannot change
                            Beep()
                            e.Handled = True
                            lblMessage.Text = "" & strLabel & " cannot be greater than " & intLen.ToString() & " numbers."
                        End If
                    Else
                        'can add another character
                    End If
                ' Any other character, such as a letter or punctuation, is blocked and echoed in
                ' the message.
                Case Else
                    'Not acceptable number
                    Beep()
                    e.Handled = True
                    lblMessage.Text = "Not a valid number (" & CStr(e.KeyChar) & ")"
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, "" & gstrAppName & " - Error")

        End Try
    End Sub

    Private Sub txtCustNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseHover
        Try
            lblMessage.Text = "Enter your customer number (6 digits, such as 001234)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtCustNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the customer field, any character is accepted. Only the six-character length rule
    ''' applies, with the same allowance for selected text.
    ''' </summary>
    Private Sub txtSRNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSRNo.KeyPress
        Try
            Dim strStr, strLabel As String
            Dim intLen As Integer
            strStr = Me.txtSRNo.Text.Trim()
            strLabel = "Salesrep Code"
            intLen = 6

            Select Case e.KeyChar
                Case Microsoft.VisualBasic.ChrW(Keys.Return)
                    e.Handled = True
                Case Microsoft.VisualBasic.ChrW(Keys.Back)
                    'can clear
                Case Else
                    If strStr.Length - txtSRNo.SelectionLength >= intLen Then
                        'cannot change
                        Beep()
                        e.Handled = True
                        lblMessage.Text = "" & strLabel & " cannot be greater than " & intLen.ToString() & " characters."
                    Else
                        'can add another character
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, "" & gstrAppName & " - Error")

        End Try
    End Sub

    Private Sub txtSRNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseHover
        Try
            lblMessage.Text = "Enter your employee code for sales representative installations (6 characters)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub txtSRNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub cboDevice_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseHover
        Try
            lblMessage.Text = "Enter the device code assigned by your CALRODOR distributor (A-Z or 0-9)."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub cboDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strFile As String
            ' strInstallPath is joined with no separator, so it must end in a backslash for this
            ' path to resolve.
            strFile = objSettings.strInstallPath & "DEHelp\DEActivate.pdf"

            If System.IO.File.Exists(strFile) Then
                OpenDocument(strFile)
            Else
                ' A missing help file is reported in lblMessage, not in a message box.
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            lblMessage.Text = "Click to display help in PDF format.  Adobe reader will be needed to view the help file."
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            lblMessage.Text = ""
        Catch ex As Exception
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The host field can hold "user:password" for the preset branches in SaveUI. Checking the box
    ''' shows the text plainly through Chr(0), and unchecking it masks the text with asterisks.
    ''' </summary>
    Private Sub chkShowPrivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowPrivate.CheckedChanged
        If Me.chkShowPrivate.Checked Then
            Me.txtFTPSite.PasswordChar = Chr(0)
        Else
            Me.txtFTPSite.PasswordChar = "*"C
        End If
    End Sub
End Class
