' Handles the order edit form's help, print, order-sheet save, label, route-check and sound
' actions. Printing starts in btnPrint_Click, which saves and reloads the order, builds a new PDF
' report and data object in objSettings, then calls LoadDataFromUI with the lines grid.
' LoadDataFromUI writes the page header through PrintHeader and each grid row as padded text from
' FormatFixedLenString, and then ExportToPDF writes the file. The layout calls read margins and
' font height from objSettings.objPDF, so that object must be set up before any of them runs. Most
' handlers catch their errors, store the text in mstrError and show it through strMessage or a
' message box.
Imports System.ComponentModel
Imports System.IO

Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid cell indices for the lines grid; LoadDataFromUI(DataGridView) reads the item, unit,
    ''' description and quantity cells through them.
    ''' </summary>
    Enum enumLineColumns As Integer
        inteLine = 0
        inteWhse = 1
        inteItem = 2
        inteUnit = 3
        inteItemDesc = 4
        inteQty = 5
        intePrice = 6
        inteCR = 7
    End Enum

    ''' <summary>
    ''' Picks a help PDF from the order type; only type "O" also looks at the grid and the selected
    ''' tab, and unknown types fall back to the new-order header file.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim strHelp As String

        Try
            strHelp = objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"
            ' Example: type "O" with 3 grid rows on tab 0 gives DEOrderEdit.pdf, the same with an
            ' empty grid gives DENewOrderHdr.pdf, and tab 1 gives DENewOrderLines.pdf either way.
            Select Case mobjOrder.mstrOrderType

                Case "O"
                    If dgLines.Rows.Count = 0 Then
                        If ssTabs.SelectedIndex = 1 Then
                            strHelp = objSettings.strInstallPath & "DEHelp\DENewOrderLines.pdf"
                        Else
                            strHelp = objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"
                        End If

                    Else
                        If ssTabs.SelectedIndex = 1 Then
                            strHelp = objSettings.strInstallPath & "DEHelp\DENewOrderLines.pdf"
                        Else
                            strHelp = objSettings.strInstallPath & "DEHelp\DEOrderEdit.pdf"
                        End If
                    End If
                Case "C"
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewCredit.pdf"
                Case "R"
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewRetailInv.pdf"
                Case "L"
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewLabels.pdf"
                Case "A"
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewAutoLabels.pdf"
                Case "P"
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewPrebook.pdf"
                Case Else
                    strHelp = objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"
            End Select

            If System.IO.File.Exists(strHelp) Then
                OpenDocument(strHelp)
            Else
                ' A missing help file is reported through the same catch path as any other error.
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            ' The cursor is put back to the arrow before the error text is shown at level 1.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Status-bar hint only; the leave handler clears it again with an empty message.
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

    ''' <summary>
    ''' Saves and reloads the order, then builds the order PDF from the lines grid and writes it to
    ''' objSettings.strPDFOrder.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            PerformSave()
            LoadPreviousOrder()

            ' Any earlier PDF at the target path is removed, so the export writes a new file.
            If File.Exists(objSettings.strPDFOrder) Then
                File.Delete(objSettings.strPDFOrder)
            End If

            If File.Exists(objSettings.strPDFOrder) Then
                OpenDocument(objSettings.strPDFOrder)
            Else

                ' New report and data objects are made on each print, so nothing from an earlier
                ' printout is carried into this one.
                objSettings.objPDF = New clsPDFReport()
                objSettings.objPDFData = New clsPDFData()
                ' Letter page (8.5 by 11) with quarter margins all round and a 16-point Arial base
                ' font.
                objSettings.objPDF.SetPageSize(8.5, 11)
                objSettings.objPDF.objFont = New Font("Arial", 16)
                objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)

                ' The DataGridView overload is used, so the printout shows the grid's cells rather
                ' than mobjOrder.objLines.
                LoadDataFromUI(dgLines)


                If Not (objSettings.ExportToPDF(objSettings.strPDFOrder)) Then
                    ' mstrMessage is appended to and not reset here, so any text it already holds
                    ' is shown together with the export failure.
                    mstrMessage += "Could not export " & objSettings.strPDFOrder & "."
                End If

                If mstrMessage.Length > 0 Then
                    MsgBox(mstrMessage)
                End If

            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try

    End Sub

    ''' <summary>
    ''' Two-column listing of mobjOrder.objLines: rows fill the left column, then a second column at
    ''' x = 300 from the same top, then a new page.
    ''' </summary>
    Private Function LoadDataFromUI() As Boolean
        Dim intPage As Integer
        Dim sngBeginPageTop As Single
        Dim sngX As Single
        Dim sngY As Single
        Dim strText As String
        Dim intIndex As Integer

        Try
            intPage = 1

            sngX = objSettings.objPDF.sngPageLeftMargin
            sngY = objSettings.objPDF.sngPageTopMargin
            PrintHeader(intPage, sngX, sngY)


            ' Column headings are tab-separated; the "OP" heading sits over the price value
            ' written in each row.
            strText = "Item" & Chr(9) & Chr(9) & "Unit" & Chr(9) & Chr(9) & "Qty" & Chr(9) & Chr(9) & "OP" & _
                Chr(9) & Chr(9) & "CR" & vbCrLf


            objSettings.SetText(strText, intPage, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
            ' Rows restart from this heading position in the second column and on later pages,
            ' since PrintHeader leaves the same Y on every page.
            sngBeginPageTop = sngY

            'Line items

            sngY += 17
            ' objLines is read with 1-based indices, from 1 to Count.
            For intIndex = 1 To mobjOrder.objLines.Count

                If sngY > objSettings.objPDF.sngPageHeightAdj Then

                    ' A full left column moves to x = 300 and repeats the headings; a full right
                    ' column starts a new page.
                    If sngX < 300 Then
                        sngY = sngBeginPageTop
                        sngX = 300

                        strText = "Item" & Chr(9) & Chr(9) & "Unit" & Chr(9) & Chr(9) & "Qty" & Chr(9) & _
                                                    Chr(9) & "OP" & Chr(9) & Chr(9) & "CR" & vbCrLf


                        objSettings.SetText(strText, intPage, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")

                        sngY += 17

                    Else

                        intPage = intPage + 1
                        objSettings.objPDFData.NewPage()
                        sngX = objSettings.objPDF.sngPageLeftMargin
                        sngY = objSettings.objPDF.sngPageTopMargin
                        PrintHeader(intPage, sngX, sngY)


                        ' Example: a heading drawn at top margin + 103 on page 1 is drawn at the
                        ' same height on page 2, and rows follow 17 lower.
                        sngY = sngBeginPageTop


                        strText = "Item" & Chr(9) & Chr(9) & "Unit" & Chr(9) & Chr(9) & "Qty" & Chr(9) & _
                                                    Chr(9) & "OP" & Chr(9) & Chr(9) & "CR" & vbCrLf

                        objSettings.SetText(strText, intPage, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")

                        sngY += 17

                    End If

                End If

                ' Row text is item, unit, sign followed by quantity, price and reason, separated
                ' by double tabs.
                strText = mobjOrder.objLines.Item(intIndex).mstrItemNo
                strText &= Chr(9) & Chr(9) & mobjOrder.objLines.Item(intIndex).mstrUnit
                strText &= Chr(9) & Chr(9) & mobjOrder.objLines.Item(intIndex).mstrSign & mobjOrder.objLines.Item(intIndex).mstrQty
                strText &= Chr(9) & Chr(9) & mobjOrder.objLines.Item(intIndex).mstrPrice
                strText &= Chr(9) & Chr(9) & mobjOrder.objLines.Item(intIndex).mstrCReason
                objSettings.SetText(strText, intPage, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
                ' Rows are 12 apart, while the first row sits 17 below the headings.
                sngY += 12
            Next

            Return True


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Left-pads a trimmed string with zeros to pintMaxLen, for example "42" with 5 gives "00042".
    ''' </summary>
    Private Function FormatFixedLenStringZF(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        ' Capacity and maximum capacity are both pintMaxLen, so text longer than that cannot be
        ' appended.
        Dim sb As New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Try
            pstr = Trim(pstr)
            ' A string longer than pintMaxLen gives a negative count, which is clamped to 0.
            Dim intZerosNeeded As Integer = pintMaxLen - Len(pstr)
            If intZerosNeeded < 0 Then
                intZerosNeeded = 0
            Else
                If intZerosNeeded > pintMaxLen Then
                    pstr = Mid(pstr, 0, pintMaxLen)
                    intZerosNeeded = pintMaxLen
                End If
            End If
            Dim strZeros As String = New String("0"c, intZerosNeeded)
            ' A too-long string makes Append throw; this catch leaves the builder empty, so
            ' "123456" with 5 returns "".
            Try
                If intZerosNeeded > 0 Then
                    sb.Append(strZeros & pstr)
                Else
                    sb.Append(pstr)
                End If
            Catch ex As Exception

            End Try

            Return sb.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Right-pads a trimmed string with spaces to pintMaxLen, for example "Item" with 12 gives
    ''' "Item" and 8 spaces; text longer than pintMaxLen makes Append throw and returns "".
    ''' </summary>
    Private Function FormatFixedLenString(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        Dim sb As New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Try
            pstr = Trim(pstr)
            Dim intSpacesNeeded As Integer = pintMaxLen - Len(pstr)
            If intSpacesNeeded < 0 Then
                intSpacesNeeded = 0
            Else
                If intSpacesNeeded > pintMaxLen Then
                    pstr = Mid(pstr, 0, pintMaxLen)
                    intSpacesNeeded = pintMaxLen
                End If
            End If
            Dim strSpaces As String = New String(" "c, intSpacesNeeded)
            If intSpacesNeeded > 0 Then
                sb.Append(pstr & strSpaces)
            Else
                sb.Append(pstr)
            End If

            Return sb.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Prints the grid rows as a fixed four-column table: item at the left margin (width 40),
    ''' description at 60 (width 250), unit at 310 (width 40) and quantity at 360 (width 40). The
    ''' table takes the page's width, so rows that pass sngPageHeightAdj go on a new page.
    ''' </summary>
    Private Function LoadDataFromUI(ByVal pdgLines As DataGridView) As Boolean
        Dim intPage As Integer
        Dim intLineX As Integer
        Dim intDescrX As Integer
        Dim intUnitX As Integer
        Dim intQtyX As Integer

        Dim intColWidthLT As Integer
        Dim intColWidthDesc As Integer
        Dim intColWidthUnit As Integer
        Dim intColWidthQty As Integer
        Dim intLineY As Integer
        Dim intDescrY As Integer
        Dim intUnitY As Integer
        Dim intQtyY As Integer


        Dim sngBeginPageTop As Single
        Dim sngX As Single
        Dim sngY As Single
        Dim strText As String
        Dim strDescr As String
        Dim strUnit As String
        Dim strQty As String
        Dim objRow As DataGridViewRow

        Dim intX As Integer


        Try
            intPage = 1

            sngX = objSettings.objPDF.sngPageLeftMargin
            sngY = objSettings.objPDF.sngPageTopMargin
            PrintHeader(intPage, sngX, sngY)

            ' The intLineY, intDescrY, intUnitY and intQtyY values are padded text lengths (12,
            ' 70, 12 and 10), not vertical positions.
            intX = 500
            intLineY = 12
            strText = FormatFixedLenString("Item", intLineY)
            intDescrY = 70
            strDescr = FormatFixedLenString("Description", intDescrY)
            intUnitY = 12
            strUnit = FormatFixedLenString("Unit", intUnitY)
            intQtyY = 10
            strQty = FormatFixedLenString("Qty", intQtyY)

            ' Items are drawn at the left margin, descriptions at x = 60, units at 310 and
            ' quantities at 360, with widths of 40, 250, 40 and 40.
            intLineX = objSettings.objPDF.sngPageLeftMargin
            intColWidthLT = 40
            intDescrX = 60
            intColWidthDesc = 250
            intUnitX = 310
            intColWidthUnit = 40
            intQtyX = 360
            intColWidthQty = 40

            objSettings.SetText(strText, intPage, intLineX, sngY, intColWidthLT, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetText(strDescr, intPage, intDescrX, sngY, intColWidthDesc, objSettings.objPDF.objFont.Height, "L")
            ' Unit and Qty headings are right-aligned, while the row units below are left-aligned.
            objSettings.SetText(strUnit, intPage, intUnitX, sngY, intColWidthUnit, objSettings.objPDF.objFont.Height, "R")
            objSettings.SetText(strQty, intPage, intQtyX, sngY, intColWidthQty, objSettings.objPDF.objFont.Height, "R")


            ' sngX is not used to draw anything here; it only decides which branch a full page
            ' takes.
            sngX = objSettings.objPDF.sngPageLeftMargin   '  X
            sngBeginPageTop = sngY   ' Y
            ' With PrintHeader leaving Y at top margin + 103, the first row sits at top margin +
            ' 120 and row n at top margin + 120 + 12 × (n − 1).
            sngY += 17
            For Each objRow In pdgLines.Rows

                If sngY > objSettings.objPDF.sngPageHeightAdj Then
                    If sngX < 300 Then
                        sngY = sngBeginPageTop
                        sngX = 300
                        sngY += 17
                    Else
                        ' Continuation pages get the page header again, but the column headings
                        ' are not redrawn on them.
                        intPage = intPage + 1
                        objSettings.objPDFData.NewPage()
                        sngX = objSettings.objPDF.sngPageLeftMargin
                        sngY = objSettings.objPDF.sngPageTopMargin
                        PrintHeader(intPage, sngX, sngY)
                        sngY = sngBeginPageTop

                        sngY += 17

                    End If
                End If

                ' Cell values are passed as they are and converted to String for padding;
                ' descriptions over 70 characters come back empty.
                strText = FormatFixedLenString(objRow.Cells(enumLineColumns.inteItem).Value, intLineY)
                strDescr = FormatFixedLenString(objRow.Cells(enumLineColumns.inteItemDesc).Value, intDescrY)
                ' A unit of "0" prints blank; any other unit is prefixed, for example 6 becomes
                ' "U6" padded to 12.
                If objRow.Cells(enumLineColumns.inteUnit).Value = "0" Then
                    strUnit = FormatFixedLenString(" ", intUnitY)
                Else
                    strUnit = FormatFixedLenString("U" & objRow.Cells(enumLineColumns.inteUnit).Value, intUnitY)
                End If

                strQty = FormatFixedLenString(objRow.Cells(enumLineColumns.inteQty).Value, intQtyY)

                objSettings.SetText(strText, intPage, intLineX, sngY, intColWidthLT, objSettings.objPDF.objFont.Height, "L")
                objSettings.SetText(strDescr, intPage, intDescrX, sngY, intColWidthDesc, objSettings.objPDF.objFont.Height, "L")
                objSettings.SetText(strUnit, intPage, intUnitX, sngY, intColWidthUnit, objSettings.objPDF.objFont.Height, "L")
                objSettings.SetText(strQty, intPage, intQtyX, sngY, intColWidthQty, objSettings.objPDF.objFont.Height, "R")


                ' The table takes the page's width, so the rows count as already in the second
                ' column, and a full page starts a new one.
                sngX = 300
                sngY += 12

            Next

            Return True


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the page title, order number line, rule line, customer and order type, and moves psngY
    ''' down past them; psngX and pintPage are not changed.
    ''' </summary>
    Private Function PrintHeader(ByRef pintPage As Integer, ByRef psngX As Single, ByRef psngY As Single) As Boolean
        Try
            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            ' When the distributor name still equals the literal "Distributor Name", the title
            ' reads "Receipt".
            If gstrDistributorName = "Distributor Name" Then
                objSettings.SetText("Receipt", pintPage, psngX, psngY, 500, _
                                objSettings.objPDF.objFont.Height, "L")
            Else
                objSettings.SetText(gstrDistributorName, pintPage, psngX, psngY, 500, _
                                    objSettings.objPDF.objFont.Height, "L")
            End If
            ' Y is set from the top margin instead of the incoming psngY, so the header always
            ' starts at the same place on a page.
            psngY = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            ' The order number line carries the current date and time of printing, drawn in red.
            objSettings.SetText("Internal Order #: " & mobjOrder.mstrOrderNumber & " on " & Now.ToString, pintPage, psngX, psngY, 500, _
                                objSettings.objPDF.objFont.Height, "L")
            psngY += 17

            objSettings.SetLine(pintPage, psngX, psngY, objSettings.objPDF.sngPageWidthAdj, psngY)
            objSettings.SetBrush(Brushes.Black)
            ' After the rule, a gap of 35 comes before the customer line.
            psngY += 35
            objSettings.SetText("Customer: " & lblCustomer.Text & " ", pintPage, psngX, psngY, 300, _
                                objSettings.objPDF.objFont.Height, "L")
            psngY += 17
            objSettings.SetText("Order Type: " & cboOrderType.Text & " ", pintPage, psngX, psngY, 300, _
                                objSettings.objPDF.objFont.Height, "L")
            ' In total psngY ends at top margin + 103 (17 + 17 + 35 + 17 + 17).
            psngY += 17
            Return True
        Catch ex As Exception
            ' Errors are swallowed and reported only through the False result.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the route text against the order type on leaving the field; e.Cancel is never set, so
    ''' focus always moves on.
    ''' </summary>
    Private Sub txtRoute_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtRoute.Validating
        Dim strOrderType As String
        Try
            strOrderType = cboOrderType.SelectedItem
            ' The order type is taken from the first character of the selected combo text, and it
            ' is written to the order on each validation.
            mobjOrder.mstrOrderType = strOrderType.Substring(0, 1)
            ' "ALABEL" is matched in any letter case.
            If txtRoute.Text.ToUpper = "ALABEL" Then
                Select Case mobjOrder.mstrOrderType
                    Case "O"
                        MsgBox("That is not a valid route for an order.", MsgBoxStyle.OkOnly)
                        txtRoute.Text = ""
                    Case "C"
                        MsgBox("That is not a valid reason for a credit.", MsgBoxStyle.OkOnly)
                        txtRoute.Text = ""
                    Case "P"
                        MsgBox("That is not a valid ship date for a prebook order.", MsgBoxStyle.OkOnly)
                        txtRoute.Text = ""
                    ' Only type "A" keeps "ALABEL"; every other type shows a message and clears
                    ' the field.
                    Case "A"
                    Case Else
                        MsgBox("That is not a valid route.", MsgBoxStyle.OkOnly)
                        txtRoute.Text = ""
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The quantity box is editable only while the check box is ticked.
    ''' </summary>
    Private Sub chkQtyEntry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkQtyEntry.CheckedChanged
        If chkQtyEntry.Checked Then
            txtQty.Enabled = True
        Else
            txtQty.Enabled = False
        End If

    End Sub

    Private Sub txtItemNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemNo.TextChanged

    End Sub

    ''' <summary>
    ''' PerformSaveAsOrderSheet handles its own errors, so this catch only sees anything that
    ''' escapes it.
    ''' </summary>
    Private Sub btnSaveAsOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAsOS.Click
        Try
            PerformSaveAsOrderSheet()
        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' A False result from SaveOrderAsOS is turned into an exception carrying the order's mstrError.
    ''' The cursor is restored on both the success and failure paths.
    ''' </summary>
    Private Function PerformSaveAsOrderSheet() As Boolean
        Try

            strMessage("", 0)

            btnSave.Cursor = Cursors.WaitCursor

            ' The order sheet is built from the lines grid passed in.
            If Not (mobjOrder.SaveOrderAsOS(dgLines)) Then
                Throw New Exception(mobjOrder.mstrError)
            End If

            strMessage("Saved order sheet. ", 0)

            btnSave.Cursor = Cursors.Arrow

            Return True
        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try


    End Function


    Private Sub btnPrintLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintLabels.Click
        Try
            strMessage("", 0)

            ' The labels dialog is handed the current order object through Dialog_Load.
            Dim dlgLabels As New frmCALRODORPrintLabels()
            dlgLabels.Dialog_Load(mobjOrder)


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnScannerDump_ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScannerDump.ContextMenuStripChanged

    End Sub

    ''' <summary>
    ''' Points the media player at the beep file; errors here are shown in a message box, unlike
    ''' PlaySound.
    ''' </summary>
    Private Sub PlayBeep()
        Try
            wmPlayer.URL = objSettings.strInstallPath & "Audio\beep.mp3"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Plays a clip only while audio is ticked; "1" to "10" pick the numbered files, and
    ''' "QtyUpdated" or any other value, such as "11", picks QtyUpdated.m4a. Errors are ignored.
    ''' </summary>
    Private Sub PlaySound(ByVal pstrSound As String)

        Try
            If chkAudio.Checked Then
                Select Case pstrSound
                    Case "QtyUpdated"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\QtyUpdated.m4a"
                    Case "1"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\1.m4a"
                    Case "2"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\2.m4a"
                    Case "3"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\3.m4a"
                    Case "4"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\4.m4a"
                    Case "5"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\5.m4a"
                    Case "6"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\6.m4a"
                    Case "7"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\7.m4a"
                    Case "8"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\8.m4a"
                    Case "9"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\9.m4a"
                    Case "10"
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\10.m4a"
                    Case Else
                        wmPlayer.URL = objSettings.strInstallPath & "Audio\QtyUpdated.m4a"
                End Select

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
