''' <summary>
''' Edits one order line's quantity, unit, price and credit reason in a modal dialog. Dialog_Load
''' fills the controls from the item through LoadUI and PopulateUnitCBO, then blocks on ShowDialog.
''' While the dialog is open, each field's Validated handler writes its control's text back into the
''' shared mobjItem. PerformSave writes every field again and sets the saved flag before closing. If
''' the dialog closes without that flag, Dialog_Load restores the four original values, so a
''' cancelled edit leaves the item as it was.
''' </summary>
Public Class frmCALRODOROrderLine

#Region "Declaration"
    ''' <summary>
    ''' Holds the last exception message; LoadUI sets it on failure and Dialog_Load rethrows it as a
    ''' new exception.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Shared across every instance of the form, so it holds whichever item was most recently
    ''' passed to Dialog_Load.
    ''' </summary>
    Public Shared mobjItem As clsDESelItem
    Private mstrOrderType As String = ""
    ''' <summary>
    ''' Set to True only in PerformSave; Dialog_Load reads it after ShowDialog returns to decide
    ''' between keeping the edits and restoring the originals.
    ''' </summary>
    Private mblnSAved As Boolean = False
#End Region

    ''' <summary>
    ''' Callers should use this entry point, not Show: it sets up the controls and then runs the
    ''' dialog itself. pobjItem is ByRef so a saved item is handed back through it.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pstrOrderType As String, ByRef pobjItem As clsDESelItem)


        Try
            Try
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            lblMessage.Text = ""
            lblPriceFormat.Text = ""
            mobjItem = pobjItem
            mstrOrderType = pstrOrderType

            ' LoadUI catches its own errors and returns False; throwing here skips ShowDialog and
            ' sends the message to the outer handler.
            If Not LoadUI() Then
                Throw New Exception(mstrError)
            End If

            ' The snapshot is taken after LoadUI, which only reads the item, and before
            ' ShowDialog, because the Validated handlers overwrite these fields while the user
            ' moves between controls.
            Dim strOrigQty As String = mobjItem.strQty
            Dim strOrigUnit As String = mobjItem.strUnit
            Dim strOrigPrice As String = mobjItem.strPrice
            Dim strOrigCR As String = mobjItem.strCR

            ' Blocks until PerformSave or btnCancel_Click calls Close.
            Me.ShowDialog()

            If mblnSAved = True Then
                pobjItem = mobjItem
            Else
                ' Undoes whatever the Validated handlers already stored for fields the user left
                ' before cancelling or closing the window.
                mobjItem.strQty = strOrigQty
                mobjItem.strUnit = strOrigUnit
                mobjItem.strPrice = strOrigPrice
                mobjItem.strCR = strOrigCR
            End If

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub

    Private Function LoadUI() As Boolean
        Try
            ' Val drops leading zeros and anything after the number, e.g. "007" shows as 7; an
            ' empty quantity shows as 0.
            txtQty.Text = Val(mobjItem.strQty)

            'populate alternate unit
            If mstrOrderType = "C" Then
                ' Order types "C" and "R" both list units in credit mode, which ignores the
                ' per-unit Y flags; every other type uses those flags.
                PopulateUnitCBO(mobjItem, True)
            ElseIf mstrOrderType = "R" Then
                PopulateUnitCBO(mobjItem, True)
            Else
                PopulateUnitCBO(mobjItem)
            End If

            'item has alternate unit
            If cboUnit.Items.Count < 2 Then
                ' Fewer than two entries means only "None" is in the list, so there is no
                ' alternate unit to offer.
                cboUnit.Visible = False
                lblUnit.Visible = False
            Else
                cboUnit.Visible = True
                lblUnit.Visible = True
            End If

            'preset the unit
            Select Case Val(mobjItem.strUnit)
                Case 1
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM1
                Case 2
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM2
                Case 3
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM3
                Case 4
                    cboUnit.SelectedItem = Val(mobjItem.strUnit) & "-" & mobjItem.objDEItem.strUM4
                Case Else
                    cboUnit.SelectedIndex = 0
            End Select

            'output's std sell unit
            Select Case mobjItem.objDEItem.strStdSell
                Case 1
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM1
                Case 2
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM2
                Case 3
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM3
                Case 4
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM4
                Case Else
                    lblStdSellUnit.Text = "Unknown"
            End Select

            'price
            'only shows selling price if AllowPriceChg = yes
            If objSettings.blnAllowPriceChg Then
                grpPrice.Visible = True
                ' Price is held as whole digits with no decimal point; txtPrice_TextChanged shows
                ' the formatted value.
                txtPrice.Text = Val(mobjItem.strPrice)
            Else
                grpPrice.Visible = False
            End If

            'credit reason
            If mstrOrderType = "C" Then
                grpCR.Visible = True
                ' An item whose reason equals strNull starts with an empty box, and any other
                ' value is trimmed.
                If mobjItem.strCR = strNull Then
                    txtCR.Text = ""
                Else
                    txtCR.Text = mobjItem.strCR.Trim
                End If
            Else
                grpCR.Visible = False
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Index 0 is always "None", and Val of "None" gives 0, so choosing it stores unit 0. The
    ''' return value is never set, and callers ignore it.
    ''' </summary>
    Private Function PopulateUnitCBO(ByVal pobjItem As clsDESelItem, Optional ByVal pblnCredit As Boolean = False) As Boolean
        Try
            lblMessage.Text = ""
            cboUnit.Items.Clear()
            cboUnit.Items.Add("None")
            ' Credit mode adds every non-blank unit except the standard sell unit. For example,
            ' StdSell "2" with UM1 "EA", UM2 "BX", UM3 blank and UM4 "CS" gives None, 1-EA, 4-CS.
            If pblnCredit Then
                If pobjItem.objDEItem.strStdSell <> "1" _
                    AndAlso pobjItem.objDEItem.strUM1.Trim.Length > 0 Then cboUnit.Items.Add("1" & "-" & pobjItem.objDEItem.strUM1)
                If pobjItem.objDEItem.strStdSell <> "2" _
                    AndAlso pobjItem.objDEItem.strUM2.Trim.Length > 0 Then cboUnit.Items.Add("2" & "-" & pobjItem.objDEItem.strUM2)
                If pobjItem.objDEItem.strStdSell <> "3" _
                    AndAlso pobjItem.objDEItem.strUM3.Trim.Length > 0 Then cboUnit.Items.Add("3" & "-" & pobjItem.objDEItem.strUM3)
                ' When the standard sell unit is 4, the jump skips unit 4, giving the same result
                ' as the "<>" tests used for units 1 to 3.
                If pobjItem.objDEItem.strStdSell = "4" _
                    Then GoTo Found
                If pobjItem.objDEItem.strUM4.Trim.Length > 0 Then cboUnit.Items.Add("4" & "-" & pobjItem.objDEItem.strUM4)
            Else
                ' Outside credit mode, a unit also needs its own Y flag, so the example above
                ' without strU4ss "Y" would list only None and 1-EA.
                If pobjItem.objDEItem.strU1ss = "Y" _
                    AndAlso pobjItem.objDEItem.strStdSell <> "1" _
                    AndAlso pobjItem.objDEItem.strUM1.Trim.Length > 0 Then cboUnit.Items.Add("1" & "-" & pobjItem.objDEItem.strUM1)
                If pobjItem.objDEItem.strU2ss = "Y" _
                    AndAlso pobjItem.objDEItem.strStdSell <> "2" _
                    AndAlso pobjItem.objDEItem.strUM2.Trim.Length > 0 Then cboUnit.Items.Add("2" & "-" & pobjItem.objDEItem.strUM2)
                If pobjItem.objDEItem.strU3ss = "Y" _
                    AndAlso pobjItem.objDEItem.strStdSell <> "3" _
                    AndAlso pobjItem.objDEItem.strUM3.Trim.Length > 0 Then cboUnit.Items.Add("3" & "-" & pobjItem.objDEItem.strUM3)
                If pobjItem.objDEItem.strU4ss = "Y" _
                    AndAlso pobjItem.objDEItem.strStdSell <> "4" _
                    AndAlso pobjItem.objDEItem.strUM4.Trim.Length > 0 Then cboUnit.Items.Add("4" & "-" & pobjItem.objDEItem.strUM4)
            End If
Found:
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Function

    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        Try
            Dim strQty As String = txtQty.Text.Trim

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter on an empty box does nothing. Digits that come to zero, such as "000",
                    ' are rejected, and any other quantity saves at once.
                    If strQty.Length > 0 Then
                        If Val(strQty) = 0 Then
                            Beep()
                            strMessage("Invalid quantity")
                            txtQty.Focus()
                            ' Selecting the whole text lets the next keystroke replace the
                            ' rejected value.
                            txtQty.Select(0, strQty.Length)
                        Else
                            PerformSave()
                        End If
                        Exit Sub
                    End If
                Case Else
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        Try
            'Return True if field is validated.
            Dim intLen As Integer
            Dim strText As String = txtQty.Text.Trim
            Dim strTitle As String = "Quantity"

            intLen = 3
            Select Case e.KeyChar
                ' Enter is marked handled so the text box does not process it as a character;
                ' KeyDown has already acted on it.
                Case ChrW(Keys.Return)
                    e.Handled = True
                    Exit Sub
                Case ChrW(Keys.Back)
                    Exit Sub
                Case "0" To "9"
                    ' Selected text is discounted because typing replaces it. For example, "123"
                    ' with one digit selected counts as 2, so the key is allowed; with nothing
                    ' selected the limit of 3 blocks it.
                    If strText.Length - txtQty.SelectionLength >= intLen Then
                        Beep()
                        e.Handled = True
                        strMessage(strTitle & " cannot be greater than " & intLen.ToString & " digits.")
                        Exit Sub
                    End If
                ' Any key that is not a digit, Enter or Backspace is suppressed, so the box
                ' accepts only whole numbers.
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtQty_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Validated
        Try
            lblMessage.Text = ""
            ' Stores the raw text; PerformSave writes the same value again on save.
            mobjItem.strQty = txtQty.Text
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub cboUnit_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.Validated
        Try
            lblMessage.Text = ""
            ' Val reads the leading number of the entry, e.g. "3-CS" stores 3 and "None" stores 0.
            mobjItem.strUnit = Val(cboUnit.Text)
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrice.KeyDown
        Try
            Dim strPrice As String = txtPrice.Text.Trim

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Unlike quantity, a non-zero price on Enter does not save. Only a zero price
                    ' is rejected, and the dialog stays open.
                    If strPrice.Length > 0 Then
                        If Val(strPrice) = 0 Then
                            Beep()
                            strMessage("Invalid Price")
                            txtPrice.Focus()
                            txtPrice.Select(0, strPrice.Length)
                        End If
                        Exit Sub
                    End If
                Case Else
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrice.KeyPress
        Try
            'Return True if field is validated.
            Dim intLen As Integer
            Dim strText As String = txtPrice.Text.Trim
            Dim mstrTITLE, strWork As String

            strWork = strText
            mstrTITLE = "Price"

            ' Five digits is the most txtPrice_TextChanged can format, up to 999.99.
            intLen = 5

            Select Case e.KeyChar
                Case ChrW(Keys.Return)
                    e.Handled = True
                    Exit Sub
                Case ChrW(Keys.Back)
                    Exit Sub
                Case "0" To "9"
                    If strText.Length - txtPrice.SelectionLength >= intLen Then
                        Beep()
                        e.Handled = True
                        strMessage(mstrTITLE & " cannot be greater than " & intLen.ToString & " digits.")
                        Exit Sub
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Try
            Dim strPrice As String = txtPrice.Text.Trim
            Dim strWork As String = strPrice

            ' Treats the last two digits as cents. For example, "5" shows 0.05, "45" shows 0.45
            ' and "1234" shows 12.34. A length over five shows 0.00.
            Select Case strPrice.Length
                Case 0
                    strWork = "0.00"
                Case 1
                    strWork = "0.0" & strPrice.Substring(0, 1)
                Case 2
                    strWork = "0." & strPrice.Substring(0, 2)
                Case 3
                    strWork = strPrice.Substring(0, 1) & "." & strPrice.Substring(1, 2)
                Case 4
                    strWork = strPrice.Substring(0, 2) & "." & strPrice.Substring(2, 2)
                Case 5
                    strWork = strPrice.Substring(0, 3) & "." & strPrice.Substring(3, 2)
                Case Else
                    strWork = "0.00"
            End Select

            lblPriceFormat.Text = strWork

        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Validated
        Try
            lblMessage.Text = ""
            ' Only written when price changes are allowed, because the price group is hidden
            ' otherwise and its box may not hold the item's price.
            If objSettings.blnAllowPriceChg Then mobjItem.strPrice = txtPrice.Text
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub txtCR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCR.Validated
        Try
            lblMessage.Text = ""
            ' The reason is written whether or not the credit group is visible.
            mobjItem.strCR = txtCR.Text.Trim
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' btnCancel has CausesValidation off, so clicking it does not run the Validated handler of the
    ''' focused field. Fields already left have been written to mobjItem, and Dialog_Load puts their
    ''' original values back when the dialog is not saved.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            lblMessage.Text = ""
            mblnSAved = False
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Val of an empty or all-zero box is 0, so both are rejected before anything is
            ' written.
            If Val(txtQty.Text.Trim) = 0 Then
                Beep()
                strMessage("Invalid quantity")
                txtQty.Focus()
                txtQty.SelectAll()
                Exit Sub
            End If
            PerformSave()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub PerformSave()
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            ' The flag is set before Close so that Dialog_Load, resuming after ShowDialog, keeps
            ' the edits instead of restoring the originals.
            mblnSAved = True
            ' All fields are copied straight from the controls, so the save does not depend on the
            ' Validated handlers having run.
            mobjItem.strQty = txtQty.Text
            mobjItem.strUnit = Val(cboUnit.Text)
            If objSettings.blnAllowPriceChg Then mobjItem.strPrice = txtPrice.Text
            mobjItem.strCR = txtCR.Text.Trim
            Me.Cursor = Cursors.Arrow
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' A positive pintColor shows the text in red and logs it with code 500; otherwise it shows in
    ''' black and logs with code 600. Blank text is never logged, so clearing the label writes
    ''' nothing to the log.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim sysColor As System.Drawing.Color

        sysColor = Drawing.Color.Black
        If pintColor > 0 Then
            sysColor = Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = sysColor
        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = sysColor
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The install path is joined without a separator, so it needs to end with a backslash
            ' for the file to be found.
            Dim strFile As String = objSettings.strInstallPath & "DEHelp\" & "DELineEdit.pdf"
            If System.IO.File.Exists(strFile) Then
                OpenDocument(strFile)
            Else
                ' A missing file ends up in the catch below, which shows the message in red and
                ' logs it.
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' The hint stays on the label until btnHelp_MouseLeave clears it.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Left empty because Dialog_Load sets up the form before ShowDialog raises this event.
    ''' </summary>
    Private Sub frmCALRODOROrderLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
