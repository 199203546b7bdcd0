' Implements a modal item lookup that filters an in-memory item list and adds double-clicked items
' to a selection collection. Dialog_Load receives the item list and selection collection, routes
' any starting search text to a criteria box, loads the items if the list is empty, runs an
' initial search and then shows the form. Every search path (Enter in a criteria box or the Find
' button) goes through Find, which builds a filter string in FilterItems and rebinds the grid in
' RefreshGrid. Helpers return False and leave their error text in mstrError, and each caller
' either rethrows it or shows it through strMessage.
Imports System.IO

Public Class frmCALRODORItemSearch
    Inherits System.Windows.Forms.Form

    Public mStatusBar As StatusStrip

    Dim mstrSearchData As String = ""
    ''' <summary>
    ''' Last error text, shared by all methods; a helper that returns False leaves its message here
    ''' for the caller to rethrow or display.
    ''' </summary>
    Dim mstrError As String = ""
    Private mobjItems As clsDEItems
    Private mobjSelItems As clsDESelItems
    ''' <summary>
    ''' Unit code stamped on every selection this form adds or increments; Dialog_Load replaces it,
    ''' and "0" is used when no unit is passed.
    ''' </summary>
    Private mstrDefaultUnit As String = "0"

    ''' <summary>
    ''' Stores the inputs and prepares the criteria boxes before ShowDialog, which blocks until the
    ''' form closes, so all setup must come first. A failure to set the icon is recorded but does
    ''' not stop the load.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pobjItems As clsDEItems, ByRef pobjSelItems As clsDESelItems, Optional ByVal pstrSearchData As String = "", Optional ByVal pstrDefaultUnit As String = "0")
        Try

            Try
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            strMessage("Enter search criteria and click Find.  Double-Click to select a Item.")
            mstrSearchData = pstrSearchData
            mstrDefaultUnit = pstrDefaultUnit
            ' Routes the starting text by its shape: "ABC" gives Val 0 and goes to the description
            ' box, "12345" is numeric with 5 characters and goes to the item number box, and a
            ' 12-digit code has 7 or more characters and goes to the UPC box.
            If mstrSearchData.Trim.Length > 0 Then
                If Val(mstrSearchData) = 0 Then
                    txtItem.Text = mstrSearchData
                Else
                    If mstrSearchData.Trim.Length < 7 Then
                        txtItemNo.Text = mstrSearchData
                    Else
                        txtUPC.Text = mstrSearchData
                    End If

                End If

            End If
            ' Status starts as "A", so every search filters on ItemStatus = 'A' until the user
            ' changes it, because Find never clears this box.
            txtStatus.Text = "A"
            mobjItems = pobjItems
            mobjSelItems = pobjSelItems


            ' The items must be loaded before the initial search runs, because FilterItems calls
            ' Filter on mobjItems.
            If Not LoadItems() Then Throw New Exception(mstrError)

            ' Searches right away only when starting text was given; otherwise the grid stays
            ' empty until the user searches.
            If mstrSearchData.Trim.Length > 0 Then
                If Not Find() Then
                    strMessage(mstrError, 1)   'red color

                End If
            End If
            Me.ShowDialog()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    Private Sub txtItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        Try
            Dim strData As String = txtItem.Text.Trim
            ' The Enter key starts a search from this box, the same as the Find button.
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)   'red color

                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        Try
            Dim strData As String = txtItemNo.Text.Trim
            Dim strBeep As String = "Item"
            Dim intMax As Integer = 3

            ' Allows any character in the description box. Only the carriage return is consumed
            ' here, so that it is not passed on as typed input; the search is started from
            ' KeyDown.
            Select Case e.KeyChar
                Case Chr(13)    'carriage return
                    e.Handled = True
                    Exit Sub
                Case Chr(8)     'backspace
                    Exit Sub
                Case Else
                    'continue
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)   'red color

                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub
    ''' <summary>
    ''' Lets the item number box take only digits, up to intMax of them.
    ''' </summary>
    Private Sub txtItemNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        Try
            Dim strData As String = txtItemNo.Text.Trim
            Dim strBeep As String = "Item#"
            Dim intMax As Integer = 6

            Select Case e.KeyChar
                Case Chr(13)    'carriage return
                    e.Handled = True
                    Exit Sub
                Case Chr(8)     'backspace
                    Exit Sub
                Case Chr(48) To Chr(57) 'numbers
                    ' Selected text will be replaced by the keystroke, so it does not count toward
                    ' the limit. With 6 digits and nothing selected, 6 - 0 >= 6 blocks the key.
                    ' With 2 digits selected, 6 - 2 = 4 lets it through.
                    If strData.Length - txtItemNo.SelectionLength >= intMax Then
                        Beep()
                        e.Handled = True
                        strMessage(strBeep & " cannot be greater than " & intMax.ToString & " digits.") 'black color
                        Exit Sub
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")") 'black color
                    Exit Sub
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    Private Sub txtStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStatus.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)   'red color

                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    Private Sub txtStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStatus.KeyPress
        Dim intMax As Integer, strData As String, strBeep As String
        Try
            strData = txtStatus.Text.Trim
            strBeep = "Status"
            intMax = 1

            Select Case e.KeyChar
                Case Chr(13)    'carriage return
                    e.Handled = True
                    Exit Sub
                Case Chr(8)     'backspace
                    Exit Sub
                Case "A"c, "D"c, "I"c, " "c
                    If strData.Length - txtStatus.SelectionLength >= intMax Then
                        Beep()
                        e.Handled = True
                        strMessage(strBeep & " cannot be greater than " & intMax.ToString & " character.") 'black color
                        Exit Sub
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a status, should be (A,D or I)") 'black color
                    Exit Sub
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub
    Private Sub txtupc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUPC.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not Find() Then
                        strMessage(mstrError, 1)   'red color

                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' Works like the item number check but allows up to 15 digits for a UPC.
    ''' </summary>
    Private Sub txtupc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPC.KeyPress
        Try
            Dim strData As String = txtUPC.Text.Trim
            Dim strBeep As String = "UPC#"
            Dim intMax As Integer = 15

            Select Case e.KeyChar
                Case Chr(13)    'carriage return
                    e.Handled = True
                    Exit Sub
                Case Chr(8)     'backspace
                    Exit Sub
                Case Chr(48) To Chr(57) 'numbers
                    If strData.Length - txtUPC.SelectionLength >= intMax Then
                        Beep()
                        e.Handled = True
                        strMessage(strBeep & " cannot be greater than " & intMax.ToString & " digits.") 'black color
                        Exit Sub
                    End If
                Case Else
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")") 'black color
                    Exit Sub
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' Find has already shown its error, so the rethrow here only displays the same message again
    ''' and resets the cursor.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            If Not Find() Then Throw New Exception(mstrError)
        Catch ex As Exception
            Me.btnFind.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' Runs one search: it resets the message, filters, rebinds the grid, then clears the text
    ''' criteria. The wait cursor is set only on the Find button and is restored on both success and
    ''' failure.
    ''' </summary>
    Private Function Find() As Boolean
        Try
            mstrError = ""
            strMessage("Enter search criteria and click Find.  Double-Click to select a Item.")
            Me.btnFind.Cursor = Cursors.WaitCursor

            If Not FilterItems() Then Throw New Exception(mstrError)
            If Not RefreshGrid() Then Throw New Exception(mstrError)
            ' Item, item number and UPC boxes are cleared after each search, but status and the
            ' Contains checkbox keep their values for the next search.
            txtItem.Text = ""
            txtItemNo.Text = ""
            txtUPC.Text = ""
            Me.btnFind.Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            Me.btnFind.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty item list if none was passed in. It loads from the source only when the
    ''' list has no items, so a list that is already filled is reused without reloading.
    ''' </summary>
    Private Function LoadItems() As Boolean

        Try
            If mobjItems Is Nothing Then
                mobjItems = New clsDEItems
            End If


            If mobjItems.intCount = 0 Then
                strMessage("Loading all Items...")
                If Not mobjItems.LoadItems() Then Throw New Exception("Could not load Items.")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Builds a filter expression from the default warehouse and each non-empty criteria box,
    ''' joined with AND. Each value is uppercased and has its single quotes doubled so it stays
    ''' inside its quoted literal. With warehouse "01", item number "12" and status "A", the result
    ''' is WhseCd = '01' AND ItemNum like '12%' AND ItemStatus = 'A'.
    ''' </summary>
    Private Function FilterItems() As Boolean

        Try
            Dim strData As String = ""
            Dim strOrder As String = ""
            Dim strFilter As String = ""

            strData = objSettings.strDefaultWarehouse

            If strData.Length > 0 Then
                strData = strData.ToUpper
                strData = strData.Replace("'", "''")
                If strFilter.Trim.Length > 0 Then strFilter &= " AND "

                strFilter &= "WhseCd = '" & strData & "' "

            End If


            strData = txtItemNo.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper
                strData = strData.Replace("'", "''")
                If strFilter.Trim.Length > 0 Then strFilter &= " AND "

                ' When Contains is checked, the value may match anywhere in the field ('%12%');
                ' when it is not checked, the field must start with the value ('12%').
                If chkContains.Checked Then
                    strFilter &= "ItemNum like '%" & strData & "%' "
                Else
                    strFilter &= "ItemNum like '" & strData & "%' "
                End If
            End If

            strData = txtItem.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper
                strData = strData.Replace("'", "''")
                If strFilter.Trim.Length > 0 Then strFilter &= " AND "
                If chkContains.Checked Then
                    strFilter &= "ItemDesc like '%" & strData & "%' "
                Else
                    strFilter &= "ItemDesc like '" & strData & "%' "
                End If

            End If
            strData = txtStatus.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper
                strData = strData.Replace("'", "''")
                If strFilter.Trim.Length > 0 Then strFilter &= " AND "
                strFilter &= "ItemStatus = '" & strData & "' "

            End If


            ' A UPC matches if any of the four UPC fields contains it. The ORs are wrapped in
            ' parentheses so the earlier AND terms apply to the whole group.
            strData = txtUPC.Text.Trim
            If strData.Length > 0 Then
                strData = strData.ToUpper
                strData = strData.Replace("'", "''")
                If strFilter.Trim.Length > 0 Then strFilter &= " AND "

                strFilter &= "( UPC1 like '%" & strData & "%' "
                strFilter &= " OR UPC2 like '%" & strData & "%' "
                strFilter &= " OR UPC3 like '%" & strData & "%' "
                strFilter &= " OR UPC4 like '%" & strData & "%' )"

            End If

            ' An empty filter string is still passed through, so an empty search is left to the
            ' Filter method of mobjItems.
            If Not mobjItems.Filter(strFilter) Then Throw New Exception(mobjItems.strError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
            Return False
        End Try


    End Function

    Private Function RefreshGrid() As Boolean
        Try

            ' If the filter matched no rows, the grid is unbound and nothing is copied into a
            ' table.
            If mobjItems.objFilteredRows.Count = 0 Then
                Me.dgItems.DataSource = Nothing
            Else
                Me.dgItems.DataSource = mobjItems.objFilteredRows.CopyToDataTable
                ' Columns are hidden by position, so the indexes assume the column order of the
                ' item table. If an index is out of range, the exception ends this block early and
                ' the width block still runs.
                Try
                    ' /* hide some columns. Doing this inside a try/catch, in case the user has modified the grid column name or number 
                    dgItems.Columns(0).Visible = False  ' ItemDC
                    dgItems.Columns(1).Visible = False  'WhseCd
                    dgItems.Columns(4).Visible = False  ' SingleUnit
                    dgItems.Columns(5).Visible = False  'Unit1
                    dgItems.Columns(6).Visible = False  ' Unit2
                    dgItems.Columns(7).Visible = False  ' Unit3
                    dgItems.Columns(8).Visible = False  ' UnitDec2
                    dgItems.Columns(9).Visible = False  ' Unitdec3
                    dgItems.Columns(10).Visible = False  ' SOSellUnits
                    dgItems.Columns(11).Visible = False  ' DefaultSell
                    dgItems.Columns(12).Visible = False  ' NewItem
                    dgItems.Columns(13).Visible = False  ' ItemStatus
                    dgItems.Columns(14).Visible = False  ' CSWhseCd
                    dgItems.Columns(15).Visible = False  ' CSStatus
                    dgItems.Columns(20).Visible = False  ' ItemWeight
                    dgItems.Columns(21).Visible = False  ' QtyOnHand
                    dgItems.Columns(22).Visible = False  ' QtyOnOrder
                    dgItems.Columns(23).Visible = False  ' QtyReserved
                    dgItems.Columns(24).Visible = False  ' QtyCommitted
                    dgItems.Columns(25).Visible = False  ' QtyTMGR
                    dgItems.Columns(26).Visible = False  ' QtyBackOrd

                Catch ex As Exception

                End Try
                ' Widths are in a separate try block so that a hiding failure does not stop the
                ' sizing, and the reverse.
                Try
                    ' /* set some column widths 
                    dgItems.Columns(2).Width = 60  ' ItemNum
                    dgItems.Columns(3).Width = 200  ' ItemDesc
                    dgItems.Columns(16).Width = 90 ' ItemPrice1 
                    dgItems.Columns(17).Width = 90  ' ItemPrice2 
                    dgItems.Columns(18).Width = 90  ' ItemPrice3 
                    dgItems.Columns(19).Width = 90  ' ItemPrice4
                    dgItems.Columns(27).Width = 40  ' UPSAppInd
                    dgItems.Columns(28).Width = 40  ' ItemGroup
                Catch ex As Exception

                End Try
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
            Return False
        End Try
    End Function

    Private Sub dgItems_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgItems.MouseDoubleClick

        Try
            ' Only a left-button double-click selects an item; other buttons are ignored.
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
            Dim ht As DataGridView.HitTestInfo
            ht = dgItems.HitTest(e.X, e.Y)

            ' Column 2 holds the item number, the same column given the ItemNum width in
            ' RefreshGrid. A blank value is reported instead of added.
            If dgItems.Rows(ht.RowIndex).Cells(2).Value = "" Then Throw New Exception("Invalid item, double click on a valid item to select it")

            Dim objItem As New clsDEItem
            Dim strItem As String
            Dim intRow As Integer
            intRow = ht.RowIndex
            strItem = dgItems.Rows(ht.RowIndex).Cells(2).Value

            AddItemLine(strItem)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' Each double-click adds one unit of the item to mobjSelItems, the collection passed into
    ''' Dialog_Load, matched by both item number and mstrDefaultUnit.
    ''' </summary>
    Private Sub AddItemLine(ByVal pstrItemNo As String)
        Dim objSelItem As clsDESelItem
        Dim intOldQty As Integer
        Dim intAddQty As Integer
        Dim intNewQty As Integer
        Dim objItem As clsDEItem
        Try

            intOldQty = 0
            intAddQty = 0
            intNewQty = 0
            objSelItem = New clsDESelItem

            'Get the currently selected Items quantity if it exists.
            objSelItem = mobjSelItems.FindItemUnit(pstrItemNo, mstrDefaultUnit)
            If Not objSelItem.blnNewItem Then
                intOldQty = Val(objSelItem.strQty)
                intAddQty = 1

                intNewQty = intOldQty + intAddQty
                mobjSelItems.ReplaceQty(pstrItemNo, mstrDefaultUnit, intNewQty)

                strMessage(objSelItem.strItemNum & ":" & objSelItem.strItemDesc.Trim & " (" & intNewQty & ").") 'black color

            Else
                ' For a first selection the item details are copied from the master list. An item
                ' number that is not in the list is still added, with a placeholder description
                ' and a quantity of 1.
                objItem = New clsDEItem
                objItem = mobjItems.FindItem(pstrItemNo)
                If Not objItem.blnNewItem Then
                    intAddQty = 1
                    objSelItem.Copy(objItem)
                    objSelItem.strQty = intAddQty.ToString
                    objSelItem.strUnit = mstrDefaultUnit
                Else
                    intAddQty = 1
                    objSelItem.strItemNum = pstrItemNo
                    objSelItem.strItemDesc = "Item not in Item File"
                    objSelItem.strQty = intAddQty.ToString
                    objSelItem.strUnit = mstrDefaultUnit
                End If
                mobjSelItems.Add(objSelItem)

                strMessage(objSelItem.strItemNum & ":" & objSelItem.strItemDesc.Trim & " added.") 'black color

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)    'red color
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' Shows the text in the status label and writes every non-empty message to the event log:
    ''' under code 500 when pintcolor is above 0, and under 600 otherwise. Only pintcolor 1 turns
    ''' the label red; any other value shows black. If any step fails, the text is still shown, in
    ''' red.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintcolor As Integer = 0)
        Try
            lblMessage.Text = pstrMessage
            If pintcolor > 0 Then
                'Error message, to be displayed 
                If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
            Else
                If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
            If pintcolor = 1 Then 'red
                lblMessage.ForeColor = Color.Red
            Else  'otherwise black
                lblMessage.ForeColor = Color.Black
            End If

        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = Color.Red
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try

            Dim strHelpFile As String

            ' The help path is appended directly to strInstallPath, with no separator added.
            strHelpFile = objSettings.strInstallPath & "DEHelp\DEItemSearch.pdf"
            If File.Exists(strHelpFile) Then
                OpenDocument(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)   'red color
        End Try
    End Sub

    ''' <summary>
    ''' While the pointer is over Help, the label shows how to use it; MouseLeave clears the label,
    ''' and an empty message is not logged.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub frmCALRODORItemSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
