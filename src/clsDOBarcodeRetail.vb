' Renders retail price labels from a label-data table, either onto a C1 PDF page or into a
' standalone GIF preview, and builds EAN-8 barcode images for rows that ask for a barcode. Each
' printing method walks the table's rows in order and handles each printable row in one of two
' ways. A barcode row calls getBarcodeFile, which draws the bars through CreateEAN8barcode into a
' temp GIF that is then scaled onto the label. A text row is drawn as a string in its font, size,
' color and position. The item number read from the first row feeds the EAN-8 and EAN-13
' check-digit routines, which fill split-number fields. Shared fields set the dots-per-inch scale
' and the 2:1 width-to-height ratio used for barcode sizing.
Imports C1.C1Pdf
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Public Class clsDOBarcodeRetail

#Region "EAN-8 and EAN-13 Barcode Class"
#Region " Public Methods "

#Region "New Retail Barcode Code"
    ''' <summary>
    ''' Members run contiguously from 0 to 26, so inteCount (27) equals the number of members before
    ''' it and can serve as a column count.
    ''' </summary>
    Public Enum enumRtlUIColumns
        inteBCItemNum = 0
        inteBCItem1st = 1
        inteBCItem2nd = 2
        inteBCItemAll = 3
        inteBCUPCNum = 4
        inteBCUPC1st = 5
        inteBCUPC2nd = 6
        inteBCUPCAll = 7
        inteMSRP = 8
        inteRetail = 9
        inteItemNum = 10
        inteItem = 11
        inteDatePrint = 12
        inteU1UM = 13
        inteU1QM = 14
        inteU2UM = 15
        inteU2QM = 16
        inteU3UM = 17
        inteU3QM = 18
        inteU4UM = 19
        inteU4QM = 20
        inteSize = 21
        inteRtlPak = 22
        inteUser1 = 23
        inteUser2 = 24
        inteUser3 = 25
        inteGRet = 26
        inteCount = 27
    End Enum

    Private mstrError As String = ""
    ''' <summary>
    ''' Barcode height is width divided by this ratio everywhere it is used. For example, a 70-wide
    ''' barcode is drawn 35 high, and a 180-pixel bitmap is 90 high.
    ''' </summary>
    Private mintWidthHeightRatio As Integer = 2
    ''' <summary>
    ''' Converts label inches into drawing units for the label canvas, so a 2 x 1 inch label becomes
    ''' 144 x 72.
    ''' </summary>
    Private mintDotsPerInch As Integer = 72
    ''' <summary>
    ''' getBarcodeFile overwrites this with 180 before drawing, so CreateEAN8barcode sees 180 once
    ''' any barcode file has been built in this instance.
    ''' </summary>
    Private mintDotsPerInchBC As Integer = 144
    ''' <summary>
    ''' Returns "T" once every row has been processed and "F" if anything escapes the inner
    ''' handlers. Rows are handled strictly in table order, and the order matters because strExample
    ''' is shared between rows. A failure to load a barcode image only skips that image, so drawing
    ''' continues with the next row.
    ''' </summary>
    Public Function PrintRetailLabel(ByRef ppdf As C1PdfDocument, ByVal prc As System.Drawing.RectangleF, ByVal pobjSheet As clsDOLabel,
                                     ByVal pobjLabData As clsDOLabelData, ByVal pblnReplaceExistingBC As Boolean) As String
        '********************************************************************************
        'Description:  
        '
        'Parameters:   
        '
        'Returns:      Runtime Error or "T" if Successful, "F" if Not Successsful
        '
        'Modification History:
        '
        'Date      Reason
        '06/10/13  New Program
        '07/15/13  Create ProductType specific subtotal values
        '09/25/13  Added populating PDF of barcode from label data list
        '********************************************************************************

        Dim strBarCodeFilename As String
        Dim strItemOrig As String
        Dim strExample As String
        Dim intPos As Integer
        Dim intFontSize As Integer
        Dim intBCHeight As Integer
        Dim strBarCodeLabel As String

        ' The first row's colExample is taken as the item number for the whole label. It is
        ' captured here, before any row (including row 0) is rewritten later in the loop.
        strItemOrig = CStr(pobjLabData.dtData.Rows(0).Item("colExample"))

        ' This is only the starting name. Each barcode row replaces it with the name
        ' getBarcodeFile actually wrote, and that name becomes the base for the next barcode row.
        strBarCodeFilename = objSettings.strTempPath & "\" & strItemOrig & ".gif"

        Dim pen As New Pen(Color.Black, 1)

        Dim ReportFont As SolidBrush

        Dim sf As New StringFormat

        Dim row As DataRow

        Try

            'Set the reportItem from the reportObject Item
            Dim intLeft As Integer
            Dim intTop As Integer
            Dim intWidth As Integer
            Dim intHeight As Integer
            Dim intRelx As Integer
            Dim intRelY As Integer
            intLeft = CInt(prc.X)
            intTop = CInt(prc.Y)
            intWidth = CInt(pobjSheet.sngLabWidth * mintDotsPerInch)
            intHeight = CInt(pobjSheet.sngLabHeight * mintDotsPerInch)
            intRelx = 0
            intRelY = 0

            intFontSize = 70
            intBCHeight = 35
            strExample = strItemOrig
            intPos = 0
            strBarCodeLabel = ""


            ' Each row is one label element. It is skipped unless colPrint is "True", becomes an
            ' image if colBCType is anything but "None", and becomes text otherwise.
            For Each row In pobjLabData.dtData.Rows

                If row.Item("colPrint") = "True" Then
                    'Print the DataElement
                    If row.Item("colBCType") <> "None" Then
                        ' Rebuilds the barcode GIF on every print. CreateEAN8barcode also writes
                        ' the check-digit-completed number back into this row's colExample.
                        strBarCodeFilename = Me.getBarcodeFile(strBarCodeFilename, pobjSheet, row)
                        intFontSize = row.Item("colFontSize")
                        ' The barcode box is colFontSize wide and half that high. For example, a
                        ' font size of 70 gives a 70 x 35 rectangle at the row's offset from the
                        ' label's top-left corner.
                        intBCHeight = CInt(intFontSize / mintWidthHeightRatio)
                        intRelx = intLeft + row.Item("colPosX")
                        intRelY = intTop + row.Item("colPosY")

                        Dim rect As New RectangleF(intRelx, intRelY, intFontSize, intBCHeight)

                        ' An unreadable or missing GIF is swallowed here, so the label still
                        ' prints without that barcode.
                        Try
                            Dim newbmp As New Bitmap(strBarCodeFilename.Replace("\"c, IO.Path.DirectorySeparatorChar))
                            ppdf.DrawImage(newbmp, rect)
                        Catch ex As Exception

                        End Try

                        Continue For
                    Else

                        ' Only "Red" gives red text; any other value, including an empty one,
                        ' gives black.
                        Select Case row.Item("colFontColor")
                            Case "Red"
                                Dim RedBrush As New SolidBrush(Color.Red)
                                ReportFont = RedBrush
                            Case Else
                                Dim BlackBrush As New SolidBrush(Color.Black)
                                ReportFont = BlackBrush
                        End Select

                        ' Alignment is reset on every text row because the StringFormat object is
                        ' shared by all rows.
                        sf.Alignment = StringAlignment.Near

                        sf.FormatFlags = StringFormatFlags.NoWrap
                        'Scan for Format information
                        If row.Item("colExample").Length = 0 Then row.Item("colExample") = row.Item("colName")

                        Try

                            ' strExample starts as the raw item number and is replaced by
                            ' whichever check-digit call ran last. A "BC-Item#-1st" row placed
                            ' before its "-2nd" row therefore shows the unpadded item, for example
                            ' "123" rather than "0001".
                            If row.Item("colName") = "BC-Item#-1st" Then
                                row.Item("colExample") = Mid(strExample, 1, 4)
                            ElseIf row.Item("colName") = "BC-Item#-2nd" Then
                                ' Builds the 8-digit EAN-8 form, then shows digits 5 to 8, which
                                ' include the check digit. For example, "123456" becomes
                                ' "12345601", so this field shows "5601".
                                Call CalculateCheckDigitEAN8(strItemOrig, strExample)
                                row.Item("colExample") = Mid(strExample, 5, 4)
                            End If

                            If row.Item("colName") = "UPC-Item#-1st" Then
                                row.Item("colExample") = Mid(strItemOrig, 1, 5)
                            ElseIf row.Item("colName") = "UPC-Item#-2nd" Then
                                ' For example, "12345678901" becomes "1234567890104":
                                ' "UPC-Item#-1st" shows "12345" and this field shows "67890". An
                                ' item whose length is not 11 or 12 comes back unchanged, so this
                                ' field may be short or empty.
                                Call CalculateCheckDigitEAN13(strItemOrig, strExample)
                                row.Item("colExample") = Mid(strExample, 6, 5)
                            End If

                            ' Left-pads to six places, for example "123" to "000123". Values of
                            ' six or more characters pass through unchanged.
                            If row.Item("colName") = "Item#-Zeros" Then
                                row.Item("colExample") = row.Item("colExample").PadLeft(6, "0")
                            End If


                        Catch ex As Exception

                        End Try



                        'Assign the location of the element on the page

                        prc.X = intLeft + row.Item("colPosX")
                        ' prc was passed by value, so moving it here only affects this call. Its
                        ' original width and height stay as the layout box for every text row.
                        prc.Y = intTop + row.Item("colPosY")

                        'draw string on the pdf in the location specified on the report
                        If row.Item("colBold") = "True" Then
                            ' Only the exact string "True" in colBold selects bold; any other
                            ' value draws regular weight.
                            ppdf.DrawString(CStr(row.Item("colExample")), New System.Drawing.Font(row.Item("colFont").ToString, CSng(row.Item("colFontSize")), FontStyle.Bold), ReportFont, prc, sf)
                        Else
                            ppdf.DrawString(CStr(row.Item("colExample")), New System.Drawing.Font(row.Item("colFont").ToString, CSng(row.Item("colFontSize"))), ReportFont, prc, sf)
                        End If
                    End If
                End If
            Next row


            ' "T" means the whole table was walked. It does not mean every barcode image was
            ' found.
            PrintRetailLabel = "T"
        Catch ex As Exception
            PrintRetailLabel = "F"
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the five-argument overload, with two options for the "Retail" row. A barcode
    ''' image that fails to load is not caught per row here, so it ends the loop and the method
    ''' returns "F".
    ''' </summary>
    Public Function PrintRetailLabel(ByRef ppdf As C1PdfDocument, ByVal prc As System.Drawing.RectangleF, ByVal pobjSheet As clsDOLabel,
                                    ByVal pobjLabData As clsDOLabelData, ByVal pblnReplaceExistingBC As Boolean,
                                     ByVal pblnExcludeRtlZero As Boolean, ByVal pblnRtAlignRetails As Boolean) As String
        '********************************************************************************
        'Description:   Used by Label Generator Edit only
        '
        'Parameters:   
        '
        'Returns:      Runtime Error or "T" if Successful, "F" if Not Successsful
        '
        'Modification History:
        '
        'Date      Reason
        '01/23/14  New Program
        '********************************************************************************

        Dim strBarCodeFilename As String
        Dim strItemOrig As String
        Dim strExample As String
        Dim intPos As Integer
        Dim intFontSize As Integer
        Dim intBCHeight As Integer
        Dim strBarCodeLabel As String

        strItemOrig = CStr(pobjLabData.dtData.Rows(0).Item("colExample"))

        strBarCodeFilename = objSettings.strTempPath & "\" & strItemOrig & ".gif"

        Dim pen As New Pen(Color.Black, 1)

        Dim ReportFont As SolidBrush

        Dim sf As New StringFormat

        Dim row As DataRow

        Try

            'Set the reportItem from the reportObject Item
            Dim intLeft As Integer
            Dim intTop As Integer
            Dim intWidth As Integer
            Dim intHeight As Integer
            Dim intRelx As Integer
            Dim intRelY As Integer
            intLeft = CInt(prc.X)
            intTop = CInt(prc.Y)
            intWidth = CInt(pobjSheet.sngLabWidth * mintDotsPerInch)
            intHeight = CInt(pobjSheet.sngLabHeight * mintDotsPerInch)
            intRelx = 0
            intRelY = 0

            intFontSize = 70
            intBCHeight = 35
            strExample = strItemOrig
            intPos = 0
            strBarCodeLabel = ""


            For Each row In pobjLabData.dtData.Rows

                If row.Item("colPrint") = "True" Then
                    'Print the DataElement
                    If row.Item("colBCType") <> "None" Then
                        strBarCodeFilename = Me.getBarcodeFile(strBarCodeFilename, pobjSheet, row)
                        intFontSize = row.Item("colFontSize")
                        intBCHeight = CInt(intFontSize / mintWidthHeightRatio)
                        intRelx = intLeft + row.Item("colPosX")
                        intRelY = intTop + row.Item("colPosY")

                        Dim rect As New RectangleF(intRelx, intRelY, intFontSize, intBCHeight)

                        ' There is no local handler, so a bad GIF path jumps to the outer Catch
                        ' and skips all remaining rows.
                        Dim newbmp As New Bitmap(strBarCodeFilename.Replace("\"c, IO.Path.DirectorySeparatorChar))
                        ppdf.DrawImage(newbmp, rect)

                        Continue For
                    Else

                        Select Case row.Item("colFontColor")
                            Case "Red"
                                Dim RedBrush As New SolidBrush(Color.Red)
                                ReportFont = RedBrush
                            Case Else
                                Dim BlackBrush As New SolidBrush(Color.Black)
                                ReportFont = BlackBrush
                        End Select

                        ' This reset is required: otherwise a right-aligned "Retail" row would
                        ' leave Far alignment on every later text row.
                        sf.Alignment = StringAlignment.Near

                        sf.FormatFlags = StringFormatFlags.NoWrap
                        'Scan for Format information
                        If row.Item("colExample").Length = 0 Then row.Item("colExample") = row.Item("colName")

                        Try

                            If row.Item("colName") = "BC-Item#-1st" Then
                                row.Item("colExample") = Mid(strExample, 1, 4)
                            ElseIf row.Item("colName") = "BC-Item#-2nd" Then
                                Call CalculateCheckDigitEAN8(strItemOrig, strExample)
                                row.Item("colExample") = Mid(strExample, 5, 4)
                            End If

                            If row.Item("colName") = "UPC-Item#-1st" Then
                                row.Item("colExample") = Mid(strItemOrig, 1, 5)
                            ElseIf row.Item("colName") = "UPC-Item#-2nd" Then
                                Call CalculateCheckDigitEAN13(strItemOrig, strExample)
                                row.Item("colExample") = Mid(strExample, 6, 5)
                            End If

                            If row.Item("colName") = "Item#-Zeros" Then
                                row.Item("colExample") = row.Item("colExample").PadLeft(6, "0")
                            End If

                            ' Right alignment inside prc's width lines the price up against the
                            ' right edge of the layout box.
                            If row.Item("colName") = "Retail" Then
                                If pblnRtAlignRetails Then
                                    sf.Alignment = StringAlignment.Far
                                End If
                                If pblnExcludeRtlZero Then
                                    ' Only prices under 1 are changed, and every "0." in the text
                                    ' is replaced. For example, "0.99" becomes ".99" while "1.50"
                                    ' is left alone.
                                    If Val(row.Item("colExample")) < 1 Then
                                        row.Item("colExample") = row.Item("colExample").Replace("0.", ".")
                                    End If
                                End If
                            End If


                        Catch ex As Exception

                        End Try

                        'Assign the location of the element on the page

                        prc.X = intLeft + row.Item("colPosX")
                        prc.Y = intTop + row.Item("colPosY")

                        'draw string on the pdf in the location specified on the report
                        Dim strFont As String = row.Item("colFont")
                        If row.Item("colBold") = "True" Then
                            ppdf.DrawString(CStr(row.Item("colExample")), New System.Drawing.Font(strFont, CSng(row.Item("colFontSize")), FontStyle.Bold), ReportFont, prc, sf)
                        Else
                            ppdf.DrawString(CStr(row.Item("colExample")), New System.Drawing.Font(strFont, CSng(row.Item("colFontSize"))), ReportFont, prc, sf)
                        End If
                    End If
                End If
            Next row


            ' Same contract as the other overload: "T" once all rows are drawn, "F" if anything
            ' throws.
            PrintRetailLabel = "T"
        Catch ex As Exception
            PrintRetailLabel = "F"
        End Try
    End Function

    ''' <summary>
    ''' Draws the whole label into an in-memory bitmap and saves it as a GIF preview. It returns the
    ''' path used even when drawing fails part way, so the return value alone does not show success.
    ''' </summary>
    Public Function PrintRetailLabelExample(ByVal pobjSheet As clsDOLabel,
                                            ByVal pobjLabData As clsDOLabelData, ByVal pblnReplaceExistingBC As Boolean) As String
        '********************************************************************************
        Dim strTemp As String
        Dim strImageFilename As String
        Dim strBarCodeFilename As String
        Dim strItemOrig As String
        Dim strItemFlag As String
        Dim strExample As String

        Dim intFontSize As Integer
        Dim intBCHeight As Integer

        strItemOrig = CStr(pobjLabData.dtData.Rows(0).Item("colExample"))
        ' The "I" prefix keeps the preview file name apart from the barcode GIF named after the
        ' bare item number.
        strItemFlag = "I" & strItemOrig

        strImageFilename = objSettings.strTempPath & "\" & strItemFlag & ".gif"
        strBarCodeFilename = objSettings.strTempPath & "\" & strItemOrig & ".gif"

        Dim bmp As Bitmap
        Dim oGraphic As Graphics
        Dim brush As SolidBrush
        Dim pen As Pen
        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer
        Dim ReportFont As SolidBrush

        Dim sf As StringFormat

        'Create a new pen for drawing

        Dim row As DataRow
        Dim intRelX As Integer
        Dim intRelY As Integer

        Try

            'Set the reportItem from the reportObject Item

            X = 0
            Y = 0
            ' Canvas size comes from the label's size at 72 per inch. For example, a 2 x 1 inch
            ' label gives a 144 x 72 pixel bitmap.
            W = CInt(pobjSheet.sngLabWidth * mintDotsPerInch)
            H = CInt(pobjSheet.sngLabHeight * mintDotsPerInch)

            bmp = New Bitmap(W, H)
            oGraphic = Graphics.FromImage(bmp)
            brush = New SolidBrush(Color.White)
            ' Fills the canvas white first, because a new Bitmap starts transparent and GIF output
            ' would otherwise lose the background.
            oGraphic.FillRectangle(brush, X, X, W, H)
            pen = New Pen(Color.Black, 1)
            sf = New StringFormat

            intFontSize = 50
            intBCHeight = 25
            strExample = strItemOrig


            For Each row In pobjLabData.dtData.Rows

                ' This loop compares colPrint with Boolean True, while the PDF overloads compare
                ' it with the string "True".
                If row.Item("colPrint") = True Then
                    'Print the DataElement
                    If row.Item("colBCType") <> "None" Then
                        ' Prefixes the barcode type, so an EAN8 barcode for item 123 goes to
                        ' "EAN8123.gif" in the temp folder rather than sharing the plain
                        ' item-number name.
                        strBarCodeFilename = objSettings.strTempPath & "\" & row.Item("colBCType") & strItemOrig & ".gif"
                        strBarCodeFilename = Me.getBarcodeFile(strBarCodeFilename, pobjSheet, row)
                        intFontSize = row.Item("colFontSize")
                        intBCHeight = CInt(intFontSize / mintWidthHeightRatio)
                        ' Val tolerates non-numeric positions by returning 0, so a bad position
                        ' puts the barcode at the canvas's top-left corner.
                        intRelX = CInt(Val(row.Item("colPosX")))
                        intRelY = CInt(Val(row.Item("colPosY")))

                        ' Positions here are relative to the bitmap's origin, not offset by a page
                        ' rectangle as in the PDF versions.
                        oGraphic.DrawImage(New Drawing.Bitmap(strBarCodeFilename.Replace("\"c, IO.Path.DirectorySeparatorChar)), intRelX, intRelY, intFontSize, intBCHeight)

                    Else

                        Select Case row.Item("colFontColor")
                            Case "Red"
                                Dim RedBrush As New SolidBrush(Color.Red)
                                ReportFont = RedBrush
                            Case Else
                                Dim BlackBrush As New SolidBrush(Color.Black)
                                ReportFont = BlackBrush
                        End Select

                        sf.Alignment = StringAlignment.Near

                        sf.FormatFlags = StringFormatFlags.NoWrap

                        'Scan for Format information
                        If row.Item("colExample").Length = 0 Then row.Item("colExample") = row.Item("colName")

                        If row.Item("colName") = "BC-Item#-1st" Then
                            row.Item("colExample") = Mid(strExample, 1, 4)
                        ElseIf row.Item("colName") = "BC-Item#-2nd" Then
                            Call CalculateCheckDigitEAN8(strItemOrig, strExample)
                            row.Item("colExample") = Mid(strExample, 5, 4)
                        End If

                        If row.Item("colName") = "UPC-Item#-1st" Then
                            row.Item("colExample") = Mid(strItemOrig, 1, 5)
                        ElseIf row.Item("colName") = "UPC-Item#-2nd" Then
                            Call CalculateCheckDigitEAN13(strItemOrig, strExample)
                            row.Item("colExample") = Mid(strExample, 6, 5)
                        End If

                        If row.Item("colName") = "Item#-Zeros" Then
                            row.Item("colExample") = row.Item("colExample").PadLeft(6, "0")
                        End If

                        ' The text is drawn at a point rather than inside a rectangle, so NoWrap
                        ' and alignment act only relative to that point.
                        oGraphic.DrawString(CStr(row.Item("colExample")), New System.Drawing.Font(row.Item("colFont").ToString, CSng(row.Item("colFontSize"))), ReportFont, CSng(row.Item("colPosX")), CSng(row.Item("colPosY")), sf)


                    End If
                End If
            Next row


            ' Turns the time of day into a digits-only suffix. For example, "14:03:27.1234567"
            ' becomes "1403271234567".
            strTemp = Now.TimeOfDay.ToString
            strTemp = strTemp.Replace(".", "")
            strTemp = strTemp.Replace(":", "")
            Try
                ' If the fixed name cannot be written, for example because the file is still
                ' locked, a timestamped name is used instead, and that new name is the one
                ' returned.
                bmp.Save(strImageFilename.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
            Catch ex As Exception
                strImageFilename = strImageFilename.Replace(".gif", strTemp & ".gif")
                bmp.Save(strImageFilename.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
            End Try

            oGraphic.Dispose()
            bmp.Dispose()

            PrintRetailLabelExample = strImageFilename
        Catch ex As Exception
            PrintRetailLabelExample = strImageFilename
        End Try

    End Function

    ''' <summary>
    ''' Builds a white barcode bitmap half the label's width, draws bars only for printable EAN8
    ''' rows, and saves it as a GIF. Other barcode types produce a blank white image. It returns the
    ''' file name actually written, which is the timestamped variant if the first save failed.
    ''' </summary>
    Public Function getBarcodeFile(ByVal pstrFilename As String, ByVal pobjSheet As clsDOLabel, ByVal pobj As DataRow) As String

        Dim bmp As Bitmap
        Dim oGraphic As Graphics
        Dim pen As Pen
        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer
        Dim strTemp As String

        Try


            Dim blnFileExists As Boolean = File.Exists(pstrFilename)

            ' Sets the shared barcode resolution that CreateEAN8barcode reads for its own width
            ' factor.
            mintDotsPerInchBC = 180
            X = 0
            Y = 0
            ' For example, a 2-inch label gives 2 / 2 * 180 = 180 pixels wide and 180 / 2 = 90
            ' high.
            W = CInt(pobjSheet.sngLabWidth / 2 * mintDotsPerInchBC)
            H = CInt(W / mintWidthHeightRatio)

            bmp = New Bitmap(W, H)
            oGraphic = Graphics.FromImage(bmp)
            Dim brush As New SolidBrush(Color.White)
            oGraphic.FillRectangle(brush, X, X, W, H)
            pen = New Pen(Color.Black, 1)

            ' Both conditions must hold, otherwise the saved image stays blank white.
            If pobj.Item("colPrint") = True Then
                If pobj.Item("colBCType") = "EAN8" Then 'EAN-8
                    CreateEAN8barcode(pobjSheet, pobj, oGraphic)
                End If
            End If

            strTemp = Now.TimeOfDay.ToString
            strTemp = strTemp.Replace(".", "")
            strTemp = strTemp.Replace(":", "")
            Try
                ' A save failure falls back to a timestamped name, as in PrintRetailLabelExample,
                ' so repeated prints of the same item do not collide with a locked file.
                bmp.Save(pstrFilename.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
            Catch ex As Exception
                pstrFilename = pstrFilename.Replace(".gif", strTemp & ".gif")
                bmp.Save(pstrFilename.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Gif)
            End Try

            oGraphic.Dispose()
            bmp.Dispose()

            getBarcodeFile = pstrFilename
        Catch ex As Exception
            ' On any failure the incoming name is returned unchanged, so callers may go on to load
            ' a file that was never written.
            getBarcodeFile = pstrFilename
        End Try
    End Function

    'Here is actual barcode logic
    Public Sub CreateEAN8barcode(ByVal pobjSheet As clsDOLabel, ByRef pobj As DataRow, ByRef g As Graphics)
        'An EAN-8 barcodes uses 4 digits on the left side, and 4 digits on
        'the right side, and six bars, separated by spaces.  

        Dim lngTemp As Integer
        ' Draws EAN-8 bars from x = 0 into the given Graphics. It validates digits, completes the
        ' check digit, and then lays out guard and digit bars left to right while Xprime tracks
        ' the running x position.
        Dim Pen1 As Pen
        Dim XStartFactor As Integer
        Dim YStartFactor As Integer
        Dim XEndFactor As Integer
        Dim YEndFactor As Integer
        Dim twentieths As Integer
        Dim YHalf As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Xprime As Single
        Dim w As Single
        Dim alternativeW As Single
        Dim Validchar As String
        Dim sToBeEncoded As String
        Dim sEncodedString As String
        Dim lookup As String
        Dim temp As String
        Dim j As Short

        Dim printText As String

        ' These are the ASCII codes 48 to 57, the characters "0" to "9". A digit's position in
        ' this string, minus one, is its numeric value.
        Validchar = Chr(48) & Chr(49) & Chr(50) & Chr(51) & Chr(52) & Chr(53) & Chr(54) & Chr(55) & Chr(56) & Chr(57)

        ' power lookup string
        lookup = "0001101" & "0011001" & "0010011" & "0111101" & "0100011" & _
                 "0110001" & "0101111" & "0111011" & "0110111" & "0001011"

        ' An empty colExample passes validation because the loop has no iterations.
        sToBeEncoded = pobj.Item("colExample")
        For lngTemp = 1 To sToBeEncoded.Length
            If InStr(1, Validchar, Mid(sToBeEncoded, lngTemp, 1)) = 0 Then
                ' Any non-digit shows a message box and returns before drawing, leaving the
                ' caller's bitmap white.
                MsgBox("Invalid input")
                Exit Sub
            End If
        Next lngTemp

        sEncodedString = sToBeEncoded
        ' Completes the number to eight digits. An 8-digit value passes through unchanged, so
        ' printing the same row again keeps the same result.
        CalculateCheckDigitEAN8(sToBeEncoded, sEncodedString)
        ' The row is changed in place, so text fields and later prints of this row see the 8-digit
        ' form.
        pobj.Item("colExample") = sEncodedString

        Pen1 = New Pen(Color.Black, 2)

        XStartFactor = 0
        YStartFactor = 0
        XEndFactor = CInt(pobjSheet.sngLabWidth * mintDotsPerInchBC)
        YEndFactor = CInt(XEndFactor / mintWidthHeightRatio)

        X = XStartFactor + XEndFactor
        Y = YStartFactor + YEndFactor

        twentieths = 10
        w = 2
        alternativeW = w * 2

        Xprime = XStartFactor
        ' Bar heights come from the row's font size, not from the bitmap. For example, a font size
        ' of 70 gives guard bars 35 tall and digit bars 25 tall, 10 shorter.
        YHalf = CInt(Val(pobj.Item("colFontSize")) / 2)
        printText = ""

        If pobj.Item("colPrint") = "True" Then

            ' Modules step by 2 pixels and guard lines by 3.5, so the full symbol spans 135
            ' pixels: 7 for the left guard, 56 for each half, 2 for the gap, 7 for each of the
            ' centre and right guards. That fits the 180-pixel bitmap from a 2-inch label.
            w = 2
            alternativeW = 3.5

            ' Each drawn line's x position is also appended to printText, which is not read again
            ' in this method.
            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            ' Left-half digits draw a line wherever their 7-character pattern has "1". Each digit
            ' takes 7 * 2 = 14 pixels, so the left half ends at x = 63.
            For lngTemp = 1 To 4

                ' Finds the digit's 7-character group in the lookup table. For example, "3" is at
                ' position 4 in Validchar, so its group starts at (4 - 1) * 7 + 1 = 22. A missing
                ' character (Mid returns "") makes InStr return 1, so it is drawn as the first
                ' group.
                temp = Mid(lookup, ((InStr(1, Validchar, Mid(sEncodedString, lngTemp, 1), CompareMethod.Binary) - 1) * 7) + 1, 7)
                ' for every bar draw a line to paint it black
                For j = 1 To 7
                    If Mid(temp, j, 1) = "1" Then
                        printText = printText & "," & Xprime
                        g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf - twentieths)
                    End If

                    Xprime = Xprime + w

                Next j

            Next lngTemp

            ' Adds one module of space after the left half, so the centre guard lines fall at 65
            ' and 68.5 and the right half starts at 72.
            Xprime = Xprime + w 'center guard bar. Does not have to be drawn, since barcodes have white (\0) background, added line regardless

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf) 'line in middle of Xprime
            Xprime = Xprime + alternativeW

            For lngTemp = 5 To 8
                ' EAN-8 uses right side digits to pick characters from the interleafed characters of 
                ' the lookup variable. (Take digit, look for it in validchars, multiply 
                ' its position (ex. 0 would be first digit, 1 would be second) by 7 (since every character used 7 modules)
                temp = Mid(lookup, ((InStr(1, Validchar, Mid(sEncodedString, lngTemp, 1), CompareMethod.Binary) - 1) * 7) + 1, 7)
                For j = 1 To 7
                    ' Right-half digits use the same table but draw where the pattern has "0",
                    ' which inverts the left-half patterns.
                    If Mid(temp, j, 1) = "0" Then
                        printText = printText & "," & Xprime
                        g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf - twentieths)
                    End If

                    Xprime = Xprime + w

                Next j
            Next lngTemp

            ' The right guard starts at x = 128 after the second group of four digits.
            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW 'right guard bar

            Pen1.Width = 1 'hopefully fixes the save as PDF printing issue

        End If 'If pobj("colPrint")
    End Sub


#Region "Create styles of barcodes"
    ''' <summary>
    ''' Same bar layout as CreateEAN8barcode, but it computes its own check digit and draws at the
    ''' row's colPosX/colPosY. Its bars are the full colFontSize tall rather than half of it.
    ''' </summary>
    Public Sub BarCodeEAN8(ByVal pobjSheet As clsDOLabel, ByRef pobj As DataRow, ByRef g As Graphics)
        ' An EAN-8 barcode uses 4 digits on the left side, and 4 digits on
        ' the right side, and six bars, separated by spaces.  
        Dim i, CheckSum As Integer

        Dim Pen1 As Pen
        Dim XStartFactor As Integer
        Dim YStartFactor As Integer
        Dim XEndFactor As Integer
        Dim YEndFactor As Integer
        Dim twentieths As Integer
        Dim YHalf As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Xprime As Single
        Dim w As Single
        Dim alternativeW As Single
        Dim Validchar As String
        Dim sToBeEncoded As String
        Dim lookup As String
        Dim temp As String
        Dim j As Short

        Dim printText As String

        Validchar = Chr(48) & Chr(49) & Chr(50) & Chr(51) & Chr(52) & Chr(53) & Chr(54) & Chr(55) & Chr(56) & Chr(57)

        ' power lookup string
        lookup = "0001101" & "0011001" & "0010011" & "0111101" & "0100011" & _
                 "0110001" & "0101111" & "0111011" & "0110111" & "0001011"

        ' Any non-digit shows a message and exits before the row is changed or anything is drawn.
        sToBeEncoded = pobj("colExample")
        For i = 1 To sToBeEncoded.Length
            If InStr(1, Validchar, Mid(sToBeEncoded, i, 1)) = 0 Then
                MsgBox("Invalid input")
                Exit Sub
            End If
        Next i

        ' Only a 6-digit value is padded, by appending "0". Values shorter than six get no padding
        ' or check digit here, unlike CalculateCheckDigitEAN8.
        If sToBeEncoded.Length = 6 Then
            sToBeEncoded = sToBeEncoded & "0"
        End If

        If sToBeEncoded.Length = 7 Then
            '--- Calculate checksum
            For i = 1 To sToBeEncoded.Length Step 2
                ' Odd positions weigh 3 and even positions weigh 1. For example, "1234560" gives 9
                ' * 3 + 12 = 39, so the check digit is 1.
                CheckSum = CheckSum + (Val(Mid(sToBeEncoded, i, 1)) * 3)
            Next i

            For i = 2 To sToBeEncoded.Length Step 2
                CheckSum = CheckSum + (Val(Mid(sToBeEncoded, i, 1)))
            Next i

            ' A total that ends in 0 gives check digit 0 rather than 10, which keeps the result to
            ' one digit.
            CheckSum = CheckSum Mod 10
            If (CheckSum > 0) Then
                CheckSum = 10 - CheckSum
            End If

            sToBeEncoded = sToBeEncoded & CheckSum.ToString
        End If

        ' Writes the completed number back into the row, just as CreateEAN8barcode does.
        pobj("colExample") = sToBeEncoded

        Pen1 = New Pen(Color.Black, 2)

        ' Bars start at the row's own position, so g is expected to be a surface in label
        ' coordinates rather than a barcode-sized bitmap.
        XStartFactor = CInt(pobj("colPosX"))
        YStartFactor = CInt(pobj("colPosY"))
        XEndFactor = CInt(pobjSheet.sngLabWidth * 150 / 2)
        YEndFactor = CInt(pobjSheet.sngLabHeight * 150 / 2)

        X = XStartFactor + XEndFactor
        Y = YStartFactor + YEndFactor

        twentieths = 10
        w = 2
        alternativeW = w * 2

        Xprime = XStartFactor
        ' The full font size is used as the guard-bar height, so digit bars are colFontSize - 10
        ' tall.
        YHalf = CInt(pobj("colFontSize"))

        printText = ""

        If pobj("colPrint") = "True" Then

            w = 2
            alternativeW = 3.5

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            ' Left digits draw their "1" modules and right digits their "0" modules, using the
            ' same 7-character lookup groups as CreateEAN8barcode.
            For i = 1 To 4

                temp = Mid(lookup, ((InStr(1, Validchar, Mid(sToBeEncoded, i, 1), CompareMethod.Binary) - 1) * 7) + 1, 7)
                ' for every bar draw a line to paint it black
                For j = 1 To 7
                    If Mid(temp, j, 1) = "1" Then
                        printText = printText & "," & Xprime
                        g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf - twentieths)
                    End If

                    Xprime = Xprime + w

                Next j

            Next i

            Xprime = Xprime + w 'center guard bar. Does not have to be drawn, since barcodes have white (\0) background, added line regardless

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf) 'line in middle of Xprime
            Xprime = Xprime + alternativeW

            For i = 5 To 8
                ' EAN-8 uses right side digits to pick characters from the interleafed characters of 
                ' the lookup variable. (Take digit, look for it in validchars, multiply 
                ' its position (ex. 0 would be first digit, 1 would be second) by 7 (since every character used 7 modules)
                temp = Mid(lookup, ((InStr(1, Validchar, Mid(sToBeEncoded, i, 1), CompareMethod.Binary) - 1) * 7) + 1, 7)
                For j = 1 To 7
                    If Mid(temp, j, 1) = "0" Then
                        printText = printText & "," & Xprime
                        g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf - twentieths)
                    End If

                    Xprime = Xprime + w

                Next j
            Next i

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW

            printText = printText & "," & Xprime
            g.DrawLine(Pen1, Xprime, YStartFactor, Xprime, YStartFactor + YHalf)
            Xprime = Xprime + alternativeW 'right guard bar

            Pen1.Width = 1 'hopefully fixes the save as PDF printing issue

        End If 'If pobj("colPrint")
    End Sub

#End Region

#Region "Calculating check digit"
    ''' <summary>
    ''' Returns the 8-digit EAN-8 form of pstrNum through pstr8Dnum. Inputs of six digits or fewer
    ''' are completed to seven and given a check digit. Seven-digit inputs just get the check digit,
    ''' and any longer value is returned unchanged.
    ''' </summary>
    Public Sub CalculateCheckDigitEAN8(ByVal pstrNum As String, ByRef pstr8Dnum As String)
        Dim i, CheckSum As Integer

        Try
            ' Six digits get a trailing "0". Shorter values are zero-filled on the left to six and
            ' then get the "0". For example, "123" becomes "0001230" and finally "00012300".
            If pstrNum.Length = 6 Then
                pstrNum = pstrNum & "0" 'pad on right side of number, not left
            ElseIf pstrNum.Length < 6 Then
                pstrNum = pstrNum.PadLeft(6, "0") 'pad numeric fillers in # blank field
                pstrNum = pstrNum & "0"
            End If

            ' Only a 7-character value receives a check digit, so inputs of eight or more
            ' characters skip this block.
            If pstrNum.Length = 7 Then
                '--- Calculate checksum
                For i = 1 To pstrNum.Length Step 2
                    ' Odd positions weigh 3 and even positions weigh 1. For example, "1234560"
                    ' gives (1 + 3 + 5 + 0) * 3 + (2 + 4 + 6) = 39, and 39 mod 10 = 9 gives check
                    ' digit 1.
                    CheckSum = CheckSum + (Val(Mid(pstrNum, i, 1)) * 3)
                Next

                For i = 2 To pstrNum.Length Step 2
                    CheckSum = CheckSum + (Val(Mid(pstrNum, i, 1)))
                Next

                ' A remainder of 0 keeps check digit 0, so the result stays one digit.
                CheckSum = CheckSum Mod 10
                If (CheckSum > 0) Then
                    CheckSum = 10 - CheckSum
                End If

                pstrNum = pstrNum & CheckSum.ToString
            End If

            pstr8Dnum = pstrNum
        Catch ex As Exception
            ' On any error the caller receives whatever pstrNum held at that point, padded or not.
            pstr8Dnum = pstrNum
        End Try

    End Sub

    ''' <summary>
    ''' EAN-13 weighting: odd positions weigh 1 and even positions weigh 3. Example: "123456789012"
    ''' gives (1+3+5+7+9+1) + (2+4+6+8+0+2)*3 = 92, so the check is 8 and the result is
    ''' "1234567890128".
    ''' </summary>
    Public Sub CalculateCheckDigitEAN13(ByVal pstrNum As String, ByRef pstr13Dnum As String)
        Dim i, CheckSum As Integer


        Try
            ' An 11-digit input gets a trailing "0" to make twelve. Lengths other than 11 or 12
            ' skip both steps and come back unchanged.
            If pstrNum.Length = 11 Then
                pstrNum = pstrNum & "0" 'calc 12th digit
            End If

            If pstrNum.Length = 12 Then
                '--- Calculate checksum
                For i = 1 To pstrNum.Length Step 2
                    CheckSum = CheckSum + (Val(Mid(pstrNum, i, 1)))
                Next

                For i = 2 To pstrNum.Length Step 2
                    CheckSum = CheckSum + (Val(Mid(pstrNum, i, 1)) * 3)
                Next

                ' Remainder 0 gives check digit 0. Any other remainder r gives 10 - r.
                CheckSum = CheckSum Mod 10
                If (CheckSum > 0) Then
                    CheckSum = 10 - CheckSum
                End If

                pstrNum = pstrNum & CheckSum.ToString
            End If

            ' The caller's string is replaced even when no check digit was added, so it always
            ' ends up holding the possibly padded input.
            pstr13Dnum = pstrNum
        Catch ex As Exception
            pstr13Dnum = pstrNum
        End Try

    End Sub
#End Region
#End Region
#End Region
#End Region

End Class
