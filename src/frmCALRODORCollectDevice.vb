' Lets a user view, edit and save the settings of a barcode collection device (comm port, scan
' type index and a load file path), and test-read or clear that device. Each activation reloads
' the settings from objSettings through LoadUI. Edit unlocks the controls through SetButtons, Save
' writes them back through SaveUI, and deactivating the form with unsaved changes asks whether to
' save or cancel. Test and Clear branch on the scan type combo index to one helper per device
' family, and each helper writes progress lines to lbxCommMessages. ReceiveDataTelxon starts
' Timer1, whose ticks poll mclsTelxon until it reports its port closed, while strMessage shows
' every status and logs non-empty ones.
Option Explicit On

Public Class frmCALRODORCollectDevice

    ''' <summary>
    ''' Holds the last error text; LoadUI and SaveUI set it and return False so that callers can
    ''' rethrow it as an exception.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Must be assigned from outside, with at least three items, before any message appears,
    ''' because strMessage writes every message to Items(2).
    ''' </summary>
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Replaced by each successful receive; LoadUI creates an empty instance only when none exists
    ''' yet.
    ''' </summary>
    Private mclsBarCodes As clsCALRODORBarCodes
    ''' <summary>
    ''' Stays -1 until a test or clear parses txtCommPort; Val gives 0 for text that does not start
    ''' with a number, so "COM3" becomes port 0 while "3" becomes port 3.
    ''' </summary>
    Private mlngCommPort As Long = -1
    ''' <summary>
    ''' Set only through SetButtons; True means edit mode, which the Deactivate handler checks
    ''' before prompting.
    ''' </summary>
    Private mblnChanged As Boolean = False
    Private mintVersion As Integer = Nothing

    ''' <summary>
    ''' Fills the scan type combo once; if that fails, only mstrError is set and no message is
    ''' shown.
    ''' </summary>
    Private Sub frmCALRODORCollectDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            strMessage()
            If Not LoadScanTypesCBO(cboScanTypes) Then mstrError = "Could not load scan types."
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, not just the first showing, so the controls reflect stored
    ''' settings; any unsaved edits were already settled by the Deactivate handler.
    ''' </summary>
    Private Sub frmCALRODORCollectDevice_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            strMessage()

            If Not LoadUI() Then
                Throw New Exception(mstrError)
            End If

            strMessage("Collection Device settings loaded.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' OK saves through PerformSave; Cancel calls PerformCancel, which in edit mode only leaves
    ''' edit mode and writes nothing. ViewSummary on the main form runs whether or not anything
    ''' changed.
    ''' </summary>
    Private Sub frmCALRODORCollectDevice_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
            strMessage()

            If mblnChanged Then
                If MsgBox("Changes haven't been saved", MsgBoxStyle.OkCancel, "Save Changes?") = MsgBoxResult.Ok Then
                    PerformSave()
                Else
                    PerformCancel()
                End If
            End If
            frmDACmain.ViewSummary()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function LoadUI() As Boolean
        Try
            strMessage()

            ' The combo is set before txtFilename because a changed SelectedIndex fires
            ' cboScanTypes_SelectedIndexChanged, which overwrites txtFilename and calls
            ' SetButtons(True). The filename assignment and the SetButtons(False) that follow undo
            ' those side effects.
            If Not objSettings.LoadCollectionDeviceSettings Then Throw New Exception(objSettings.strError)

            'CommPort
            txtCommPort.Text = objSettings.strColDevPort
            'TYPE
            cboScanTypes.SelectedIndex = objSettings.intScanType
            'file
            txtFilename.Text = objSettings.strPathFileLoadCS3070

            If mclsBarCodes Is Nothing Then mclsBarCodes = New clsCALRODORBarCodes

            strMessage(objSettings.strMessage)
            Call SetButtons(False)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One flag drives every control. In edit mode the scanner groups are enabled only for combo
    ''' indexes 0, 3, 5, 6 and 7; for example, index 2 leaves them disabled.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            mblnChanged = pblnChange

            If mblnChanged Then
                grpMethod.Enabled = True
                Select Case cboScanTypes.SelectedIndex
                    Case 0, 3, 5, 6, 7
                        grpScannerSettings.Enabled = True
                        grpScannerDAta.Enabled = True
                    Case Else
                        grpScannerSettings.Enabled = False
                        grpScannerDAta.Enabled = False
                End Select

                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                ' The button text doubles as the mode marker that PerformCancel reads.
                btnCancel.Text = "&Cancel"
            Else
                grpMethod.Enabled = False
                grpScannerSettings.Enabled = False
                grpScannerDAta.Enabled = False

                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                ' PerformCancel compares against exactly "E&xit" to decide whether to hide the
                ' form, so the two strings must change together.
                btnCancel.Text = "E&xit"
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnDeviceMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click
        Try
            Dim strAppScan As String = "C:\Windows\System32\devmgmt.msc"
            ' If the console file is not at this fixed path, the click does nothing and shows no
            ' message.
            If IO.File.Exists(strAppScan) Then Process.Start(strAppScan)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage()

            Call SaveUI(False) 'keep changes for initializations, but faster operation then writing DB
            ' Index 3 goes to ReceiveDataCS1504, 5 to ReceiveDataTelxon and 7 to
            ' ReceiveDataCS3070, while 6 only shows a message. Indexes 0, 1, 2 and 4, and -1 when
            ' nothing is selected, fall through to ReceiveData.
            Select Case cboScanTypes.SelectedIndex
                Case 3
                    Call ReceiveDataCS1504()
                Case 5
                    Call ReceiveDataTelxon()
                Case 6
                    strMessage("Download version 1.1.38 to use this method. Contact the vendor at support@vendor.example for more information.")
                Case 7
                    Call ReceiveDataCS3070()
                Case Else
                    Call ReceiveData()
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same dispatch as btnTest_Click but does not call SaveUI first. ClearDataCS3070
    ''' therefore deletes the path already stored in objSettings, even when txtFilename holds an
    ''' unsaved different path.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage()

            Select Case cboScanTypes.SelectedIndex
                Case 3
                    Call ClearDataCS1504()
                Case 5
                    Call ClearDataTelxon()
                Case 6
                    strMessage("Download version 1.1.38 to use this method. Contact the vendor at support@vendor.example for more information.")
                Case 7
                    Call ClearDataCS3070()
                Case Else
                    Call ClearData()
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the modOpticon sequence, listing each returned step text. TestInitialize opens the
    ''' port, and the method stops if blnValidPort is False. Four diagnostic steps follow, then
    ''' getBarcodes, whose lngTestResult selects the outcome: 1 means initialization failed, 2 means
    ''' no data, and anything else lists each barcode with its symbology.
    ''' </summary>
    Private Sub ReceiveData()
        Dim i As Integer
        Dim lngTestResult As Long

        Try
            lngTestResult = -1
            Me.Cursor = Cursors.WaitCursor
            strMessage()
            lbxCommMessages.Items.Clear()

            mlngCommPort = CLng(Val(txtCommPort.Text))

            lbxCommMessages.Items.Add(modOpticon.TestInitialize(CInt(mlngCommPort)))

            ' Leaving here shows only the initialization line in the list and no status message.
            If Not modOpticon.blnValidPort Then
                Exit Sub
            End If

            lbxCommMessages.Items.Add(modOpticon.TestDebugMode)
            lbxCommMessages.Items.Add(modOpticon.TestDLLVersion)
            lbxCommMessages.Items.Add(modOpticon.TestGetTime)
            lbxCommMessages.Items.Add(modOpticon.TestSetTime)

            mclsBarCodes = modOpticon.getBarcodes(CInt(mlngCommPort), lngTestResult)

            Select Case lngTestResult
                Case 1
                    Beep()
                    strMessage("Could not initialize the device at comm port " & mlngCommPort)
                Case 2
                    Beep()
                    strMessage("No data was found on the device at comm port " & mlngCommPort)
                Case Else
                    ' The loop reads indexes 1 through Count, so barCodes must be indexed from 1.
                    For i = 1 To mclsBarCodes.barCodes.Count
                        lbxCommMessages.Items.Add(mclsBarCodes.barCodes(i).barcode & "  " & mclsBarCodes.barCodes(i).readableSymbology)
                    Next

                    strMessage("Test successful.")
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Returns through clearDevice's code: 0 means success, 1 means initialization failed, and 2 or
    ''' any other value shows the same "could not clear" text. The message list is not cleared here.
    ''' </summary>
    Private Sub ClearData()
        Dim lngTestResult As Long

        Try
            lngTestResult = -1
            strMessage()
            Me.Cursor = Cursors.WaitCursor
            mlngCommPort = CLng(Val(txtCommPort.Text))

            lngTestResult = modOpticon.clearDevice(mlngCommPort)

            Select Case lngTestResult
                Case 0
                    strMessage("Data cleared successfully!")
                Case 1
                    strMessage("Could not initialize the device at comm port " & mlngCommPort)
                Case 2
                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)
                Case Else
                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)
            End Select

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "CS1504"

    ''' <summary>Adds each line of a step's text as its own list item: under Mono a list item shows only its first line.</summary>
    Private Sub ListLines(ByVal pstrText As String)
        ' Splits on vbNewLine (CR LF) and drops empty pieces, so "a" CR LF CR LF "b" gives two
        ' items; a lone LF does not split.
        lbxCommMessages.Items.AddRange(pstrText.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ''' <summary>
    ''' The four steps run in a fixed order with no check between them; success or failure shows
    ''' only in the text each step returns. The outer Try catches errors raised by the inner Catch
    ''' itself, such as strMessage failing, and writes them into the list instead.
    ''' </summary>
    Private Sub ReceiveDataCS1504()
        Try
            Try
                Dim lngTestResult As Long = -1
                Dim clsCS1504 As clsSymbol
                Dim strData As String

                Me.Cursor = Cursors.WaitCursor
                strMessage()
                lbxCommMessages.Items.Clear()

                mlngCommPort = CLng(Val(txtCommPort.Text))

                'create custom object and reference library.
                clsCS1504 = New clsSymbol

                strData = ""
                ' strData is passed to each step and its lines are listed after it: Load, OpenCom,
                ' ReadBarCode (one line per scan), CloseCom.
                clsCS1504.Load(strData)
                ListLines(strData)
                'open the comport
                clsCS1504.OpenCom(CInt(mlngCommPort), strData)
                ListLines(strData)
                'this method opens the comport and initializes it.
                'if successfull then it reads each barcode individually from the device.
                clsCS1504.ReadBarCode(strData)
                ListLines(strData)

                'this method closes the comport opened in the prev method.
                clsCS1504.CloseCom(strData)
                ListLines(strData)

                Me.Cursor = Cursors.Arrow
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                mstrError = ex.Message
                strMessage(mstrError, 1)
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same Load, OpenCom, step, CloseCom order as ReceiveDataCS1504, with
    ''' ClearBarcodes as the step. The list is not cleared first, so new lines append to earlier
    ''' output.
    ''' </summary>
    Private Sub ClearDataCS1504()
        Try
            Dim lngTestResult As Long = -1
            Dim clsCS1504 As clsSymbol
            Dim strData As String

            strMessage()
            Me.Cursor = Cursors.WaitCursor

            mlngCommPort = CLng(Val(txtCommPort.Text))

            'create custom object and reference library.
            clsCS1504 = New clsSymbol

            strData = ""
            clsCS1504.Load(strData)
            ListLines(strData)
            'open the commport
            clsCS1504.OpenCom(CInt(mlngCommPort), strData)
            ListLines(strData)
            'this method opens the comport and initializes it.
            'if successfull then it clears the barcode memory buffer in the device
            clsCS1504.ClearBarcodes(strData)
            ListLines(strData)
            'this method closes the comport opened in the prev method.
            clsCS1504.CloseCom(strData)
            ListLines(strData)

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#End Region

#Region "Telxon"

    ''' <summary>
    ''' Created together with the form and shared by ReceiveDataTelxon, ClearDataTelxon and the
    ''' timer ticks: one opens the port and another closes it.
    ''' </summary>
    Private WithEvents mclsTelxon As New clsTelxon
    ''' <summary>
    ''' Filled by ReadBarCode on each tick, reset when a receive starts and after a clear, and
    ''' parsed by ProcessTelxonMessage once the port reports closed.
    ''' </summary>
    Private mstrTelxonData As String = ""

    ''' <summary>
    ''' Opens the port, lists OpenCom's text and starts Timer1, then returns at once; reading and
    ''' the final listing happen in timer1_Tick.
    ''' </summary>
    Private Sub ReceiveDataTelxon()
        Dim strTelxonMessage As String
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage()
            lbxCommMessages.Items.Clear()
            mstrTelxonData = ""

            mlngCommPort = CLng(Val(txtCommPort.Text))

            If mclsTelxon Is Nothing Then
                mclsTelxon = New clsTelxon
            End If

            strTelxonMessage = ""
            mclsTelxon.intVersion += 1

            mclsTelxon.OpenCom(CInt(mlngCommPort), strTelxonMessage)
            ProcessTelxonMessage(strTelxonMessage)

            'Start telxon timer
            Timer1.Enabled = True

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is erased on the device; the port is closed and the collected text is discarded.
    ''' </summary>
    Private Sub ClearDataTelxon()
        Try
            Dim strTelxonMessage As String = ""

            Call strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port will be closed.")
            ' Stopping the timer before CloseCom keeps a tick from reading from a port that is
            ' being closed.
            Timer1.Enabled = False

            mclsTelxon.CloseCom(strTelxonMessage)
            ProcessTelxonMessage(strTelxonMessage)
            mstrTelxonData = ""

            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port is closed.")
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the message on '^' and lists each piece. A piece containing both '#' and '!' is
    ''' listed after a blank line, as the text from '#' up to but not including the first '!'. For
    ''' example, "ab#OK 12!x" lists "#OK 12".
    ''' </summary>
    Private Sub ProcessTelxonMessage(ByVal pstrMessage As String)
        'data into array of string
        Dim strArray() As String
        Dim i As Short
        Dim strData As String
        Dim ind As Integer
        Dim ind2 As Integer

        Try
            'Split the string where '^' character is found
            strArray = pstrMessage.Split("^"c)
            strData = ""
            ind = -1
            ind2 = -1

            For i = 0 To CShort(strArray.Count - 1)
                strData = strArray(i)

                'looking for '#' char to begin and '!' to end
                ind = strData.IndexOf("#")
                ind2 = strData.IndexOf("!")

                ' If '!' comes before '#', the length given to Substring is negative and it
                ' throws; the Catch then ends the listing silently, so later pieces are not shown.
                If ind >= 0 And ind2 >= 0 Then
                    lbxCommMessages.Items.Add("")
                    lbxCommMessages.Items.Add(strData.Substring(ind, ind2 - ind))
                Else
                    lbxCommMessages.Items.Add(strData)
                End If
            Next

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

#End Region

#Region "CS3070"

    ''' <summary>
    ''' Shows the path stored in objSettings, which btnTest_Click has just refreshed from
    ''' txtFilename through SaveUI(False). getBarcodes takes no port. An empty collection produces
    ''' the hint line instead of a listing, and the nested Try works as in ReceiveDataCS1504.
    ''' </summary>
    Private Sub ReceiveDataCS3070()
        Dim i As Integer
        Try
            Try
                Me.Cursor = Cursors.WaitCursor
                strMessage()
                lbxCommMessages.Items.Clear()

                lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
                lbxCommMessages.Items.Add("...receiving data...")

                mclsBarCodes = modMotorola.getBarcodes()

                If mclsBarCodes.barCodes.Count = 0 Then
                    lbxCommMessages.Items.Add("...no data on scanner. Unplug, scan some items and try again.")
                Else
                    For i = 1 To mclsBarCodes.barCodes.Count
                        lbxCommMessages.Items.Add(mclsBarCodes.barCodes(i).barcode & "  " & mclsBarCodes.barCodes(i).readableSymbology)
                    Next
                    lbxCommMessages.Items.Add("...data received.")
                End If

                Me.Cursor = Cursors.Arrow
            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
                mstrError = ex.Message
                strMessage(mstrError, 1)
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing means deleting the file at the stored path; existence is checked again after Delete
    ''' to choose between the cleared and could-not-clear lines, and a missing file reports no data.
    ''' </summary>
    Private Sub ClearDataCS3070()
        Try
            strMessage()
            Me.Cursor = Cursors.WaitCursor

            lbxCommMessages.Items.Clear()
            lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)

            lbxCommMessages.Items.Add("...clearing data...")

            If IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                IO.File.Delete(objSettings.strPathFileLoadCS3070)
                If IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                    lbxCommMessages.Items.Add("...could not clear scanner.")
                Else
                    lbxCommMessages.Items.Add("...scanner cleared.")
                End If
            Else
                lbxCommMessages.Items.Add("...no data on the scanner.")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#End Region

    'uses timers becasue important settings must be read
    'from the UI between each timer tick - like the port
    '# begins start message, ! encds confirmation message
    'A. get list of barcodes from port until port is closed
    'b. get confirmation message if port closed
    Private Sub timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim strConfirmationCode As String = ""

            ' The combo is read on every tick; with any index other than 5, a tick does nothing
            ' and Timer1 stays enabled.
            Select Case cboScanTypes.SelectedIndex
                Case 5
                    'this method tries to open comport and receive the barcodes from the telxon device
                    mclsTelxon.ReadBarCode(mstrTelxonData)

                    If mstrTelxonData.Trim.Length <> 0 Then
                    End If

                    'if device has been disconnected, comport closed and data is retrieved.
                    If mclsTelxon.isClosed(strConfirmationCode) Then
                        lbxCommMessages.Items.Add(strConfirmationCode)
                        Timer1.Enabled = False
                        Call ProcessTelxonMessage(mstrTelxonData)
                        Exit Sub
                    End If
                Case 6
                    Exit Sub
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Every path, admin mode or not, enters edit mode through SetButtons(True).
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage()
            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                If objSettings.blnAdminMode Then
                    SetButtons(True)
                Else
                    SetButtons(True)
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Persists through SaveUI(True). On failure the thrown mstrError skips SetButtons(False), so
    ''' the form stays in edit mode and the user can try again.
    ''' </summary>
    Private Sub PerformSave()
        Try
            strMessage()

            If Not SaveUI(True) Then Throw New Exception(mstrError)

            strMessage(objSettings.strMessage)

            SetButtons(False)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Always copies the port text and the combo index, which is -1 when nothing is selected.
    ''' txtFilename is copied only for index 7, so for other types a typed path never reaches
    ''' objSettings. With pblnSaveToRegistry False, objSettings changes only in memory.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage()

            'CommPort
            objSettings.strColDevPort = txtCommPort.Text
            'TYPE
            objSettings.intScanType = cboScanTypes.SelectedIndex

            Select Case cboScanTypes.SelectedIndex
                Case 7 'CS3070
                    objSettings.strPathFileLoadCS3070 = txtFilename.Text
            End Select

            If pblnSaveToRegistry Then
                If Not objSettings.SaveCollectionDeviceSettings Then Throw New Exception(objSettings.strError)
                strMessage(objSettings.strMessage)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' In exit mode the parent caption is reset to gstrAppName and the form is hidden, not closed,
    ''' so this instance and mclsTelxon remain. In edit mode the controls keep their edited values
    ''' until the next activation reloads them through LoadUI.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            strMessage()

            If btnCancel.Text = "E&xit" Then
                ' Needs the form to be an MDI child; without MdiParent this line throws and the
                ' Catch shows the error.
                MdiParent.Text = "" & gstrAppName & ""
                Hide()
            Else
                SetButtons(False)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Called with no arguments at the start of most handlers to clear the previous status in
    ''' black; a pintColor above zero shows red text.
    ''' </summary>
    Private Sub strMessage(Optional ByVal pstrMessage As String = "", _
               Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As Color = Color.Black
        If pintColor > 0 Then
            clrMessage = Color.Red
            ' log error messages only. no need to log clear or normal messages
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            ' log informational messages only
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
        Try
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = clrMessage
        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = clrMessage
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The path is joined with no separator added, so strInstallPath must end with a
            ' backslash: "D:\Prog\" gives "D:\Prog\DEHelp\DEColDevice.pdf".
            Dim strHelpFile As String = objSettings.strInstallPath & "DEHelp\DEColDevice.pdf"

            If IO.File.Exists(strHelpFile) Then
                OpenDocument(strHelpFile)
            Else
                ' A missing file is reported through the Catch as a red status message.
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a hint while the pointer rests on the help button; btnHelp_MouseLeave clears it.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage()
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage()
        Catch ex As Exception
            strMessage()
        End Try
    End Sub

    ''' <summary>
    ''' Maps the index to its stored path: 1 and 4 use strPathFileLoadText, 2 uses
    ''' strPathFileLoadCSV, 6 uses strPathFileLoadOPL9728CSV, 7 uses strPathFileLoadCS3070, and any
    ''' other index clears the box. Any change, including the one LoadUI makes, enters edit mode,
    ''' which is why LoadUI ends with SetButtons(False).
    ''' </summary>
    Private Sub cboScanTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScanTypes.SelectedIndexChanged
        Try
            txtFilename.Enabled = True
            Select Case cboScanTypes.SelectedIndex
                Case 1, 4
                    txtFilename.Text = objSettings.strPathFileLoadText
                Case 2
                    txtFilename.Text = objSettings.strPathFileLoadCSV
                Case 6
                    txtFilename.Text = objSettings.strPathFileLoadOPL9728CSV
                Case 7
                    txtFilename.Text = objSettings.strPathFileLoadCS3070
                    txtFilename.Enabled = True
                Case Else
                    txtFilename.Text = ""
            End Select

            Call SetButtons(True)

        Catch ex As Exception
            ' Errors here are only recorded in mstrError and not shown.
            mstrError = ex.Message
        End Try
    End Sub
End Class
