''' <summary>
''' Shows order sheets in a grid where the user picks a sheet, narrows its rows with a display
''' filter and saves edits. On load, a fresh clsDOOrderSheets is built, the filter list is bound and
''' the sheet list is loaded. Choosing a sheet puts it into mobjSheet and calls FilterGrid, which
''' binds the grid to the sheet table or to a DataView over it. The download button imports the
''' sheets file through objSettings and reloads the list, and save commits the grid edit and passes
''' the table back to mobjSheet.
''' </summary>
Public Class frmCALRODOROrderSheet

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mobjOrderSheets As clsDOOrderSheets
    ' An empty sheet until one is chosen, as binding the filters runs FilterGrid first.
    Private mobjSheet As New clsDOOrderSheet

    Private Sub frmCALRODOROrderSheet_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub
    Private Sub LoadUI()
        Try
            ' Any earlier collection is dropped, so a reload starts from what Init reads.
            If Not mobjOrderSheets Is Nothing Then
                mobjOrderSheets = Nothing
            End If
            mobjOrderSheets = New clsDOOrderSheets
            mobjOrderSheets.Init()

            lblOSPath.Text = "Order Sheet Path: " & mobjOrderSheets.strPath
            lblOSCustomer.Text = "Customer: " & mobjOrderSheets.strCustomer

            ' The filter list is bound only when it has rows; otherwise cboOSDisplay keeps
            ' whatever items it already has, and FilterGrid reads its text.
            If mobjOrderSheets.dtDisplay.Rows.Count > 0 Then
                cboOSDisplay.DataSource = mobjOrderSheets.dtDisplay
                cboOSDisplay.DisplayMember = "Name"
            End If
            LoadSheets()

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
        Exit Sub
    End Sub
    Private Sub LoadSheets()
        Try
            mobjOrderSheets.LoadSheets()
            ' The display member comes first, so binding selects the first sheet by its name and
            ' raises SelectedIndexChanged, which loads it into the grid.
            cboOrderSheet.DisplayMember = "Name"
            cboOrderSheet.DataSource = mobjOrderSheets.dtSheets
            ' With an empty sheet list nothing is selected, so the grid keeps the sheet it last
            ' showed.
            If cboOrderSheet.Items.Count > 0 Then cboOrderSheet.SelectedIndex = 0
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
    Private Sub LoadGrid(ByVal pstrSheetName As String)
        Try
            If Not mobjSheet Is Nothing Then mobjSheet = Nothing
            mobjSheet = New clsDOOrderSheet
            ' mobjSheet becomes the object LoadSheet returns, and Save later works on that object.
            mobjSheet = mobjOrderSheets.LoadSheet(pstrSheetName)
            FilterGrid()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
    Private Sub FilterGrid()
        Try
            ' The filter is chosen by the first three characters of the display text, so a name
            ' starting with "CUR" shows rows with TOTINV above zero; text shorter than three
            ' characters throws, and the catch below reports it.
            Dim strFilter As String = cboOSDisplay.Text.Substring(0, 3)
            Select Case strFilter
                Case "ALL"
                    dgOS.DataSource = mobjSheet.dtSheet
                Case "CUR"
                    ' A view of the sheet table, so edits in a filtered view change the sheet.
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV > 0", "", DataViewRowState.CurrentRows)
                Case "DIS"
                    ' Keeps rows with no TOTINV but a last-year quantity.
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV = 0 AND LYRQTY > 0 ", "", DataViewRowState.CurrentRows)
                Case "NEW"
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV > 0 AND LYRQTY = 0 ", "", DataViewRowState.CurrentRows)
                Case "SBL"
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV > 0 AND MINQTY = MAXQTY", "", DataViewRowState.CurrentRows)
                Case "INC"
                    ' INC keeps rows whose LYRQTY is below YTDQTY, such as 10 against 12; DEC
                    ' keeps the reverse, so equal quantities appear in neither.
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV > 0 AND LYRQTY > 0 AND LYRQTY < YTDQTY", "", DataViewRowState.CurrentRows)
                Case "DEC"
                    dgOS.DataSource = New DataView(mobjSheet.dtSheet, "TOTINV > 0 AND LYRQTY > 0 AND LYRQTY > YTDQTY", "", DataViewRowState.CurrentRows)
                ' Any other code shows the whole sheet, as ALL does.
                Case Else
                    dgOS.DataSource = mobjSheet.dtSheet

            End Select

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub
    Private Sub btnDLSheets_Click(sender As System.Object, e As System.EventArgs) Handles btnDLSheets.Click
        Try
            mstrMessage = "Downloading file... please wait."
            btnDLSheets.Cursor = Cursors.WaitCursor

            ' A failed import raises objSettings.strError so the catch can log it; errors here are
            ' written to the log as event 500 and kept in mstrMessage instead of being shown in a
            ' box.
            If objSettings.ImportOrderSheetsFile(objSettings.strRCVINIFilename, True) = False Then
                Throw New Exception(objSettings.strError)
            Else
                LoadSheets()
            End If

            mstrMessage = "Sheets updated."

        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = "Sheets file update failed. " & mstrError
            objEvents.WriteToLog(500, "Order Sheets Update : " & mstrError)
            Exit Try
        Finally
            ' Restores the cursor whether the import succeeded or failed.
            btnDLSheets.Cursor = Cursors.Arrow
        End Try
        Exit Sub
    End Sub

    Private Sub cboOrderSheet_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboOrderSheet.SelectedIndexChanged
        Try
            LoadGrid(cboOrderSheet.Text)
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub

    Private Sub cboOSDisplay_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboOSDisplay.SelectedIndexChanged
        Try
            FilterGrid()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim blResult As Boolean


        Try

            btnSave.Cursor = Cursors.WaitCursor

            ' Pushes the cell being edited into dtSheet so Save sees its value.
            dgOS.CommitEdit(DataGridViewDataErrorContexts.Commit)
            ' Save signals failure by returning False with the reason in strError, which is raised
            ' as an exception so it reaches the message box.
            blResult = mobjSheet.Save(mobjSheet.dtSheet)
            If Not blResult Then
                Throw New Exception(mobjSheet.strError)
            End If

            mstrMessage = "Saved order sheet. "
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        Finally
            btnSave.Cursor = Cursors.Arrow
        End Try
        Exit Sub
    End Sub
End Class
