' Lets the user search a customer list by prefix on salesrep, customer number, name, city and
' state, shows the matches in a grid, and hands the double-clicked customer back to the caller.
' Dialog_Load keeps the caller's list, loads it from the customer file if it is empty, filters it
' and fills the grid, then shows the form modally. Find, or Enter in a search box, repeats the
' filter-then-refresh path through FillCustomerGrid. The full list mobjCustomers and the filtered
' list mobjFilteredCustomers are shared by these calls. The filter must run before RefreshGrid,
' because the grid reads only the filtered list.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Net.Mail
Imports VelveRo.modDACglobals


Public Class frmCALRODORCustSearch

    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Holds the last error text. Functions that return False leave their message here, so callers
    ''' can rethrow it.
    ''' </summary>
    Private mstrError As String = ""
    Private mblnAllCustomers As Boolean = False
    ''' <summary>
    ''' Full customer list, 1-based by Item index. It may be the caller's own collection, or a
    ''' freshly loaded one when another salesrep is searched.
    ''' </summary>
    Private mobjCustomers As clsCALRODORCustomers
    ''' <summary>
    ''' Subset of mobjCustomers that passed the last filter. RefreshGrid reads only this list.
    ''' </summary>
    Private mobjFilteredCustomers As clsCALRODORCustomers
    ''' <summary>
    ''' Customer handed back through Dialog_Load. It is filled from grid cells on double-click, not
    ''' taken from the list.
    ''' </summary>
    Private mobjSelCustomer As clsCALRODORCustomer
    Private mstrSelCustNo As String = ""
    ''' <summary>
    ''' Grid row and column of the last double-click, or -1 when no valid row was hit.
    ''' </summary>
    Private mintSelCustRow As Integer = -1
    Private mintSelCustCol As Integer = -1

    ''' <summary>
    ''' Cell indexes for each grid row. The order must match the grid's column order, because both
    ''' filling and reading use these values as Cells indexes. RefreshGrid sorts by Columns(2),
    ''' which is inteCustNo.
    ''' </summary>
    Public Enum enumGridColumns
        inteIndex = 0
        inteSlsrep
        inteCustNo
        inteCustomer
        inteState
        inteCity
        inteAddress
        inteWhse
    End Enum

    ''' <summary>
    ''' Shows the form modally and returns only after it closes. The caller sees the selection
    ''' through pobjSelCustomer, which receives mobjSelCustomer when the form closes. If Nothing is
    ''' passed, the customer built on double-click is returned there.
    ''' </summary>
    Public Sub Dialog_Load(pobjCustomers As clsCALRODORCustomers, ByRef pobjSelCustomer As clsCALRODORCustomer)
        Try
            Try
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
            End Try


            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")

            ' Defaults the salesrep box to the user's own number. FilterCustomers uses this
            ' default to decide that no reload is needed.
            txtSlsrep.Text = objSettings.strSlsmnNo

            mobjCustomers = pobjCustomers
            mobjSelCustomer = pobjSelCustomer

            ' The grid is filled before ShowDialog, so the form opens with the current user's
            ' customers already listed.
            If LoadCustomers() = False Then Throw New Exception(mstrError)

            Me.ShowDialog()
            ' Runs only after the modal form closes. It copies out whatever object double-click
            ' built, or the object passed in if nothing was chosen.
            pobjSelCustomer = mobjSelCustomer

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure there is a full list to filter, loading it from objSettings.strCustomerPathFile
    ''' when the caller supplied none or an empty one. It then filters and fills the grid. The
    ''' filter result is not checked, so a filter error shows only in the message label.
    ''' </summary>
    Private Function LoadCustomers() As Boolean
        Try
            If mobjCustomers Is Nothing Then
                mobjCustomers = New clsCALRODORCustomers
            End If
            If mobjCustomers.Count = 0 Then
                strMessage("Loading all customers...")
                If mobjCustomers.getObjects(objSettings.strCustomerPathFile) = False Then Throw New Exception("Could not load customers.")
            End If


            FilterCustomers()

            RefreshGrid()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds mobjFilteredCustomers from mobjCustomers, keeping a customer only if every
    ''' non-blank box is a case-insensitive prefix of the matching field. For example, "ab" in the
    ''' name box keeps "ABC Supply" but drops "The ABC Shop". Returns False, with the message in
    ''' mstrError, when all boxes are blank or loading fails.
    ''' </summary>
    Private Function FilterCustomers() As Boolean
        Try

            Dim intCount As Integer
            Dim strCustomerValue As String = ""
            Dim strRecordValue As String = ""

            strMessage("Enter search criteria and click Find.  Double-Click to select a Customer.")

            ' At least one box must hold text. Otherwise every customer would match.
            If txtSlsrep.Text.Trim.Length = 0 And _
                txtCustNo.Text.Trim.Length = 0 And _
                txtCustName.Text.Trim.Length = 0 And _
                txtCity.Text.Trim.Length = 0 And _
                txtState.Text.Trim.Length = 0 Then

                Throw New Exception("Restrict your search further by entering a partial customer name.")

            End If

            ' Compares the untrimmed box text with the user's own salesrep number. Any difference,
            ' even a trailing space, forces a full reload from the customer file before filtering.
            If txtSlsrep.Text <> objSettings.strSlsmnNo Then

                'Reload all customers when searching another salesrep's customers
                mobjCustomers = Nothing
                mobjCustomers = New clsCALRODORCustomers

                strMessage("Loading all customers...")
                If mobjCustomers.getObjects(objSettings.strCustomerPathFile) = False Then Throw New Exception("Could not load customers.")

            End If

            If mobjFilteredCustomers IsNot Nothing Then
                mobjFilteredCustomers = Nothing
            End If
            ' A new collection is built on each call, so customers from earlier searches never
            ' carry over.
            mobjFilteredCustomers = New clsCALRODORCustomers

            For intCount = 1 To mobjCustomers.Count

                ' Each test below uses Continue For to skip the record on the first field that
                ' fails. The Add at the end is reached only when all filled-in boxes match.
                strCustomerValue = txtCustNo.Text.Trim
                If strCustomerValue.Length > 0 Then
                    strCustomerValue = strCustomerValue.ToUpper
                    strRecordValue = mobjCustomers.Item(intCount).mstrCustNumber
                    strRecordValue = strRecordValue.ToUpper
                    ' IndexOf equal to 0 means the field starts with the typed text. A match later
                    ' in the field, or no match (-1), rejects the record.
                    If strRecordValue.IndexOf(strCustomerValue) <> 0 Then
                        Continue For
                    End If
                End If

                strCustomerValue = txtCustName.Text.Trim
                If strCustomerValue.Length > 0 Then
                    strCustomerValue = strCustomerValue.ToUpper
                    strRecordValue = mobjCustomers.Item(intCount).mstrCustomer
                    strRecordValue = strRecordValue.ToUpper
                    If strRecordValue.IndexOf(strCustomerValue) <> 0 Then
                        Continue For
                    End If
                End If

                strCustomerValue = txtSlsrep.Text.Trim
                If strCustomerValue.Length > 0 Then
                    strCustomerValue = strCustomerValue.ToUpper
                    strRecordValue = mobjCustomers.Item(intCount).mstrSlsmnNo
                    strRecordValue = strRecordValue.ToUpper
                    If strRecordValue.IndexOf(strCustomerValue) <> 0 Then
                        Continue For
                    End If
                End If

                strCustomerValue = txtCity.Text.Trim
                If strCustomerValue.Length > 0 Then
                    strCustomerValue = strCustomerValue.ToUpper
                    strRecordValue = mobjCustomers.Item(intCount).mstrCity
                    strRecordValue = strRecordValue.ToUpper
                    If strRecordValue.IndexOf(strCustomerValue) <> 0 Then
                        Continue For
                    End If
                End If

                strCustomerValue = txtState.Text.Trim
                If strCustomerValue.Length > 0 Then
                    strCustomerValue = strCustomerValue.ToUpper
                    strRecordValue = mobjCustomers.Item(intCount).mstrState
                    strRecordValue = strRecordValue.ToUpper
                    If strRecordValue.IndexOf(strCustomerValue) <> 0 Then
                        Continue For
                    End If
                End If

                mobjFilteredCustomers.Add(mobjCustomers.Item(intCount))

            Next

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Clears the grid and writes one row per filtered customer. It then sorts descending by
    ''' customer number and resizes the columns to fit. An empty filtered list leaves the grid empty
    ''' and still returns True.
    ''' </summary>
    Private Function RefreshGrid() As Boolean
        Try

            Dim intCustomer, intCustomerMax, intCustomerCount, intCustomerShowMsg As Integer
            Dim objGridRow As DataGridViewRow
            Dim intNewRow As Integer


            'Clean up all rows prior to adding 
            dgCustomers.Rows.Clear()

            intCustomerMax = mobjFilteredCustomers.Count
            intCustomerCount = 0
            intCustomerShowMsg = 0


            If intCustomerMax <= 0 Then
                Return True
            End If

            ' Adds all rows at once, so the loop only fills existing rows by index.
            dgCustomers.Rows.Add(intCustomerMax)

            For intCustomer = 0 To intCustomerMax - 1

                Try
                    ' Grid rows are 0-based and the customer collection is 1-based. Row 0
                    ' therefore shows Item(1), row 1 shows Item(2), and so on.
                    intCustomerCount = intCustomer + 1
                    intNewRow = 0

                    objGridRow = New DataGridViewRow

                    If dgCustomers.Rows.Count = 0 Then

                        Try
                            dgCustomers.Rows.Add(intCustomerMax + 1)
                            intNewRow = dgCustomers.Rows.Count - 1
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try

                    End If

                    objGridRow = dgCustomers.Rows(intCustomer)
                    ' Stores the row's position before sorting. After the descending sort, this
                    ' value no longer matches the row's display position.
                    objGridRow.Cells(enumGridColumns.inteIndex).Value = intCustomer
                    objGridRow.Cells(enumGridColumns.inteSlsrep).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrSlsmnNo
                    objGridRow.Cells(enumGridColumns.inteCustNo).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrCustNumber
                    objGridRow.Cells(enumGridColumns.inteCustomer).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrCustomer
                    objGridRow.Cells(enumGridColumns.inteState).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrState
                    objGridRow.Cells(enumGridColumns.inteCity).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrCity
                    objGridRow.Cells(enumGridColumns.inteAddress).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrAddress1
                    objGridRow.Cells(enumGridColumns.inteWhse).Value = mobjFilteredCustomers.Item(intCustomerCount).mstrBranchCode

                    intCustomerShowMsg += 1

                    ' After every 100 rows filled, the user is asked whether to continue. Choosing
                    ' No stops filling, but the rows added earlier stay in the grid.
                    If intCustomerShowMsg > 100 Then

                        If MsgBox("This could take a while, continue loading customers? Select No to cancel and refine your search.", MsgBoxStyle.YesNo, modDACglobals.gstrAppName & " - Message") = MsgBoxResult.Yes Then
                            intCustomerShowMsg = 0
                        Else
                            intCustomerShowMsg = 0
                            Exit For
                        End If

                    End If

                Catch ex As Exception
                    mstrError = ex.Message
                    strMessage(mstrError, 1)
                    Exit For
                End Try

            Next

            dgCustomers.Sort(dgCustomers.Columns(2), System.ComponentModel.ListSortDirection.Descending)
            dgCustomers.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Sub txtSlsrep_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSlsrep.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtSlsrep_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlsrep.KeyPress
        Try
            ' KeyDown has already run the search. Marking the Enter character handled here stops
            ' the text box from passing it on.
            If e.KeyChar = ChrW(Keys.Enter) Then
                e.Handled = True ' Stops the Beep!
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCustName.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtCustName_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustName.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                e.Handled = True ' Stops the Beep!
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtCustNo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                e.Handled = True ' Stops the Beep!
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCitySt_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCity.KeyDown
        Try
            strMessage("")
            Select Case e.KeyCode
                Case Keys.Enter
                    If FillCustomerGrid() = False Then Throw New Exception(mstrError)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtCitySt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                e.Handled = True ' Stops the Beep!
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnFind_Click(sender As System.Object, e As System.EventArgs) Handles btnFind.Click
        Try
            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")

            If FillCustomerGrid() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the Find button and the Enter key in the search boxes. Shows a wait cursor around
    ''' the filter and the grid refresh, and restores the arrow cursor on both success and failure.
    ''' </summary>
    Private Function FillCustomerGrid() As Boolean
        Try
            Cursor = Cursors.WaitCursor

            ' The return value is ignored. If filtering fails, RefreshGrid still runs on whatever
            ' filtered list exists, and the filter's message stays in the label.
            FilterCustomers()
            If RefreshGrid() = False Then
                Throw New Exception(mstrError)
            End If


            Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only a left double-click on a grid row with a non-blank customer number builds the selection
    ''' before the form closes. A click outside the rows leaves the form open, and so does a blank
    ''' number, which raises the message.
    ''' </summary>
    Private Sub dgCustomers_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgCustomers.MouseDoubleClick
        Try
            If e.Button = MouseButtons.Left Then

                'Make sure the user selected a grid row
                Dim objHitTest As DataGridView.HitTestInfo = dgCustomers.HitTest(e.X, e.Y)
                ' A negative RowIndex means the click hit a header or empty space, so the
                ' selection state is cleared and the form stays open.
                If objHitTest.RowIndex < 0 Then
                    mstrSelCustNo = modDACglobals.strNull
                    mintSelCustRow = -1
                    mintSelCustCol = -1
                    Exit Sub
                Else

                    ' The cell value is compared as a string, so a blank customer number is
                    ' treated as no customer.
                    If dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteCustNo).Value = "" Then
                        mstrSelCustNo = modDACglobals.strNull
                        mintSelCustRow = -1
                        mintSelCustCol = -1
                        Throw New Exception("Invalid customer, double click on a valid customer to select it")
                    Else
                        mstrSelCustNo = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteCustNo).Value
                        mintSelCustRow = objHitTest.RowIndex
                        mintSelCustCol = objHitTest.ColumnIndex


                        ' If the caller passed an object, its fields are overwritten in place.
                        ' Otherwise a new object is created, and Dialog_Load returns it through
                        ' the ByRef argument.
                        If mobjSelCustomer Is Nothing Then
                            mobjSelCustomer = New clsCALRODORCustomer
                        End If
                        ' Each field is read back from the grid cells rather than the customer
                        ' list, so the caller receives only the seven values shown in the grid.
                        mobjSelCustomer.mstrCustNumber = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteCustNo).Value
                        mobjSelCustomer.mstrCustomer = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteCustomer).Value
                        mobjSelCustomer.mstrSlsmnNo = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteSlsrep).Value
                        mobjSelCustomer.mstrAddress1 = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteAddress).Value
                        mobjSelCustomer.mstrCity = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteCity).Value
                        mobjSelCustomer.mstrState = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteState).Value
                        mobjSelCustomer.mstrBranchCode = dgCustomers.Rows(objHitTest.RowIndex).Cells(enumGridColumns.inteWhse).Value
                    End If

                End If


            End If

            ' Closing ends ShowDialog inside Dialog_Load, which then passes mobjSelCustomer back
            ' to the caller.
            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows text in the status label, black by default or red when pintColor is above 0. Non-blank
    ''' red messages are logged with code 500 and non-blank black ones with code 600. A blank
    ''' message clears the label without writing to the log.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objColor As Color = Color.Black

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

            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = objColor

        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = objColor
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        Try

            ' The PDF name is appended straight to the install path, so strInstallPath must end
            ' with a path separator.
            Dim strFilePath As String = modDACglobals.objSettings.strInstallPath & "DEHelp\DECustSearch.pdf"
            If System.IO.File.Exists(strFilePath) = True Then

                OpenDocument(strFilePath)

            Else

                ' A missing help file is reported in red through the catch block below, like every
                ' other error on this form.
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(sender As System.Object, e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Hover text in the label. MouseLeave clears it again.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(sender As System.Object, e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub dgCustomers_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomers.CellContentClick

    End Sub

End Class
