' Draws report pages onto a C1PdfDocument that is created on first use; page size and margins are
' kept in inches and converted to points at 72 per inch. A caller sets the size and margins first,
' then calls PrintDocmentInfo, which clears the document and applies the page size, then NewPage
' and the Print methods to place text, lines, boxes, images, a header and a footer. The public
' functions catch their errors, leave the message in strError and return False or an empty path
' instead of raising. getQtyBarcodeFile and Create3of9barcode together render a value as a 3 of 9
' barcode into a GIF that PrintGraphicFromFile can then place.
Imports C1.C1Pdf
Imports System.Drawing
Imports VB = Microsoft.VisualBasic

Public Class clsPDFReport
    ''' <summary>
    ''' Keeps the last error message; a later success does not clear it, except in
    ''' getQtyBarcodeFile, which resets it before drawing.
    ''' </summary>
    Private mstrError As String = ""

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Private mobjDoc As C1PdfDocument
    ''' <summary>
    ''' Created on first read, so any method that touches objDoc works even if no document was
    ''' assigned.
    ''' </summary>
    Public Property objDoc() As C1PdfDocument
        Get
            If mobjDoc Is Nothing Then
                mobjDoc = New C1PdfDocument
            End If
            Return mobjDoc
        End Get
        Set(ByVal Value As C1PdfDocument)
            mobjDoc = Value
        End Set
    End Property

    Private mobjFont As System.Drawing.Font
    Public Property objFont() As System.Drawing.Font
        Get
            If mobjFont Is Nothing Then
                mobjFont = New System.Drawing.Font("Arial", 10)
            End If
            Return mobjFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            mobjFont = Value
        End Set
    End Property

    Private mobjBrush As System.Drawing.Brush
    Public Property objBrush() As System.Drawing.Brush
        Get
            If mobjBrush Is Nothing Then
                ' A shared system brush; assigning a different one changes the colour of PrintText
                ' output.
                mobjBrush = Brushes.Black
            End If
            Return mobjBrush
        End Get
        Set(ByVal Value As System.Drawing.Brush)
            mobjBrush = Value
        End Set
    End Property

    ''' <summary>
    ''' Geometry is kept in inches, and the point properties below multiply by msngDPI on every
    ''' read, so changes made through SetPageSize and SetMargin show up there at once.
    ''' </summary>
    Private msngPWinches As Single = 8.5
    Private msngPHinches As Single = 11
    Private msngLMinches As Single = 0.25
    Private msngRMinches As Single = 0.25
    Private msngTMinches As Single = 0.25
    Private msngBMinches As Single = 0.25
    Private mblnPrintPageMargin As Boolean = False
    Private msngDPI As Single = 72
    Private msngPW As Single = msngPWinches * msngDPI
    Private msngPH As Single = msngPHinches * msngDPI
    Private msngLM As Single = msngLMinches * msngDPI
    Private msngRM As Single = msngRMinches * msngDPI
    Private msngTM As Single = msngTMinches * msngDPI
    Private msngBM As Single = msngBMinches * msngDPI

    Public Function SetPageSize(ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        Try
            ' Orientation is derived from the numbers: SetPageSize(11, 8.5) sets Landscape and
            ' makes sngPageWidth 792 and sngPageHeight 612 points. The size itself reaches the
            ' document only when PrintDocmentInfo next runs.
            If psngWidth > psngHeight Then
                objDoc.Landscape = True
            Else
                objDoc.Landscape = False
            End If

            msngPWinches = psngWidth
            msngPHinches = psngHeight
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The argument order is right, left, top, bottom. pblnPrint makes NewPage outline the margin
    ''' area on each new page.
    ''' </summary>
    Public Function SetMargin(ByVal psngRight As Single, ByVal psngLeft As Single, ByVal psngTop As Single, ByVal psngBottom As Single, Optional ByVal pblnPrint As Boolean = False) As Boolean
        Try
            msngLMinches = psngLeft
            msngRMinches = psngRight
            msngTMinches = psngTop
            msngBMinches = psngBottom
            mblnPrintPageMargin = pblnPrint
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    'Defined Results:
    '   Page width, height & margins (Metric)
    '   8.5 x 11    (612  x  792 points)
    Public ReadOnly Property sngPageWidth() As Single
        Get
            Return msngPWinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageHeight() As Single
        Get
            Return msngPHinches * msngDPI
        End Get
    End Property
    ''' <summary>
    ''' Usable width between the margins; the defaults give (8.5 - 0.25 - 0.25) * 72 = 576 points.
    ''' </summary>
    Public ReadOnly Property sngPageWidthAdj() As Single
        Get
            Return (msngPWinches - msngLMinches - msngRMinches) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageHeightAdj() As Single
        Get
            Return (msngPHinches - msngTMinches - msngBMinches) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageLeftMargin() As Single
        Get
            Return msngLMinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageRightMargin() As Single
        Get
            Return msngRMinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageTopMargin() As Single
        Get
            Return msngTMinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageBotMargin() As Single
        Get
            Return msngBMinches * msngDPI
        End Get
    End Property


    Public Function PrintDocmentInfo() As Boolean
        Try
            ' Clear discards everything drawn so far, so this must run before any content is
            ' drawn.
            objDoc.Clear()
            objDoc.DocumentInfo.Title = "CALRODOROffice"
            objDoc.DocumentInfo.Author = "Sample Vendor Inc"
            objDoc.DocumentInfo.Creator = "CALRODOROffice"
            objDoc.DocumentInfo.Producer = "www.samplevendor.example"
            ' Takes the page size that is current at this moment, so SetPageSize has to come
            ' first.
            objDoc.PageSize = New SizeF(sngPageWidth, sngPageHeight)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function NewPage() As Boolean
        Try
            objDoc.NewPage()
            ' The margin outline is drawn on the fresh page before any content, so later drawing
            ' lies over it.
            If mblnPrintPageMargin Then PrintpageMargin()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function PrintpageMargin() As Boolean
        Try
            ' The rectangle starts at the left and top margins and spans the usable width and
            ' height.
            objDoc.DrawRectangle(Pens.Yellow, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageHeightAdj)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    'Page header
    Private mobjFontHeader = New System.Drawing.Font("Arial", 8, FontStyle.Bold)
    Private mblnHeaderCompany As Boolean = False
    Public Property blnHeaderCompany() As Boolean
        Get
            Return mblnHeaderCompany
        End Get
        Set(ByVal Value As Boolean)
            mblnHeaderCompany = Value
        End Set
    End Property
    ''' <summary>
    ''' An empty value reverts to "Company Name" on the next read.
    ''' </summary>
    Private mstrHeaderCompany As String = "Company Name"
    Public Property strHeaderCompany() As String
        Get
            If mstrHeaderCompany.Length = 0 Then
                mstrHeaderCompany = "Company Name"
            End If
            Return mstrHeaderCompany
        End Get
        Set(ByVal Value As String)
            mstrHeaderCompany = Value
        End Set
    End Property
    Public Function PrintHeader() As Boolean
        Try
            ' The header box is the whole page rectangle, and its text is drawn from the top edge.
            Dim rc As RectangleF = objDoc.PageRectangle
            rc.Inflate(0, 0)
            If blnHeaderCompany Then
                rc.Y = rc.Top
                ' The same rectangle serves as both text area and page bound, so RenderParagraph
                ' starts a new page only if the header text is taller than the page.
                RenderParagraph(strHeaderCompany, mobjFontHeader, rc, rc)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    'Page footer
    Private mobjFontFooter = New System.Drawing.Font("Arial", 8, FontStyle.Bold)
    Private mblnFooterPageOf As Boolean = False
    Public Property blnFooterPageOf() As Boolean
        Get
            Return mblnFooterPageOf
        End Get
        Set(ByVal Value As Boolean)
            mblnFooterPageOf = Value
        End Set
    End Property
    Private mstrFooterPageOf As String = "Page {0} of {1}"
    Public Property strFooterPageOf() As String
        Get
            If mstrFooterPageOf.Length = 0 Then
                mstrFooterPageOf = "Page {0} of {1}"
            End If
            Return mstrFooterPageOf
        End Get
        Set(ByVal Value As String)
            mstrFooterPageOf = Value
        End Set
    End Property
    Public Function PrintFooter() As Boolean
        Try
            Dim rc As RectangleF = objDoc.PageRectangle
            ' Moves the box so that its top sits one text-height above the page bottom; with a
            ' rectangle whose bottom is 792 and a measured height of 10, the footer starts at Y
            ' 782.
            rc.Y = rc.Bottom - objDoc.MeasureString(strFooterPageOf, CType(mobjFontFooter, Font), rc.Width).Height
            If blnFooterPageOf Then
                RenderParagraph(strFooterPageOf, mobjFontFooter, rc, rc)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function getQtyBarcodeFile(ByVal pstrQty As String, ByVal pstrFilename As String) As String
        Try
            ' The image is saved and read back by the native graphics library, which takes the
            ' path as it is, so the folder separators are made the system's own.
            pstrFilename = pstrFilename.Replace("\"c, IO.Path.DirectorySeparatorChar)
            ' An existing file is returned as it is, so a barcode is drawn only once per file
            ' name, and callers must vary the name when the value changes.
            If IO.File.Exists(pstrFilename) Then
                Return pstrFilename
            End If
            Dim scale As Single = 2 ' this factor determines the height of the barcode as a ratio of the width
            Dim ppi As Single = 1 ' this factor allows scaling by a resolution to keep bars wide enough to be thick enough to scan
            Dim px As Integer = 72

            Dim offset As Integer = 0
            Dim wide As Integer = 0

            ' With scale 2 and px 72, the bitmap is 144 by 72 pixels.
            Dim minimumwidth As Integer = CInt(scale * px)
            Dim height As Integer = CInt(minimumwidth / 2)
            Using bmp As Bitmap = New Bitmap(minimumwidth, height)
            Using g As Graphics = Graphics.FromImage(bmp)

            Using whiteBrush As SolidBrush = New SolidBrush(Color.White)
                g.FillRectangle(whiteBrush, offset, offset, minimumwidth, height)
            End Using
            ' Cleared so that only an error from this barcode's drawing makes the method return an
            ' empty path.
            mstrError = ""
            Call Create3of9barcode(pstrQty, g, minimumwidth, height)
            If mstrError.Length > 0 Then Return ""

            ' Builds a time-of-day suffix with ':' and '.' removed; 13:45:07.1234567 becomes
            ' "1345071234567".
            Dim gif As String = Now.TimeOfDay.ToString
            gif = gif.Replace(".", "")
            gif = gif.Replace(":", "")
            Try
                bmp.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                ' Retries under a new name when the first save fails, so "qty.gif" becomes
                ' "qty1345071234567.gif". A name without ".gif" is saved again under the same
                ' name, and a second failure goes to the outer handler.
                pstrFilename = pstrFilename.Replace(".gif", gif & ".gif")
                bmp.Save(pstrFilename, System.Drawing.Imaging.ImageFormat.Gif)
            End Try
            End Using
            End Using
            Return pstrFilename
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        ' On any failure an empty path is returned and strError holds the message.
        Return ""
    End Function

    ''' <summary>
    ''' Draws straight onto g, which the caller owns and saves. Invalid input and drawing errors
    ''' leave a message in strError instead of raising.
    ''' </summary>
    Public Sub Create3of9barcode(ByVal pstrQty As String, ByRef g As Graphics, ByVal pintBCWidth As Integer, ByVal pintBCHeight As Integer)
        Try
            Dim intchar As Short
            Dim intx As Integer
            Dim x1 As Integer, y1 As Integer
            Dim x2 As Integer, y2 As Integer
            Dim intWidth As Integer, intHeight As Integer
            Dim intTemp As Integer
            Dim strList As String
            Dim strBars As String
            Dim strQty As String
            Dim strTemp As String
            Dim strChar As String
            ' The position of each character in strChar selects its five-digit entry in strBars,
            ' so the two strings must keep the same order.
            strChar = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
            strBars = "4191459566472786097041902596264733841710595784729" & _
                      "0599504766261066445906029848010432465996247674446" & _
                      "0260046477586109044686603224803443918601304784244" & _
                      "7705803036526582823575858090365863556658042365383" & _
                      "495434978353624150635770"
            strQty = pstrQty

            For intx = 1 To Len(strQty)
                ' Lowercase letters are accepted; any other character outside the set stops the
                ' method with nothing drawn and sets strError.
                If InStr(1, strChar, UCase(Mid(strQty, intx, 1))) = 0 Then
                    mstrError = "Create3of9barcode: invalid character " & Mid(strQty, intx, 1)
                    Exit Sub
                End If
            Next intx

            'Make sure there are asterisks at both ends
            strQty = UCase(IIf(Left(strQty, 1) = "*", "", "*") & _
                strQty & IIf(Right(strQty, 1) = "*", "", "*"))

            'Set the width of the pen for the bars, determine
            'the offset and the height of the bars
            Dim pen As Pen = New Pen(Color.Black, 1)
            x1 = 0
            y1 = 0
            intWidth = pintBCWidth
            intHeight = pintBCHeight
            x2 = x1 + intWidth
            y2 = y1 + intHeight

            'Determine the amount to add to each pen movement
            Dim intOffset As Integer = 10
            Dim sngWide As Single = 1
            Dim sngNarrow As Single = 2
            Dim intIncr As Single = x1
            Dim intHite As Integer = 20
            strTemp = ""

            For intx = 1 To Len(strQty)
                ' Errors for one character are swallowed here so that the remaining characters are
                ' still drawn.
                Try
                    'Get the matching bar for the character
                    intTemp = Val(Mid(strBars, (InStr(1, strChar, Mid(strQty, intx, 1)) - 1) * 5 + 1, 5))
                    ' A zero reading is replaced with a fixed pattern.
                    intTemp = IIf(intTemp = 0, 36538, intTemp)
                    'Convert the value to binary
                    For intchar = 15 To 0 Step -1
                        If intTemp >= 2 ^ intchar Then
                            g.DrawLine(pen, intIncr, y1, intIncr, y1 + intHite)
                            intTemp = intTemp - 2 ^ intchar
                        End If
                        intIncr = intIncr + 1
                    Next intchar
                Catch
                End Try
            Next intx
            pen.Dispose()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private msngLogoX As Single = 10
    Private msngLogoY As Single = 90
    Private msngLogoW As Single = 20
    Private msngLogoH As Single = 20
    Public Function PrintGraphicFromFile(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            ' The image is scaled into the requested psngW x psngH box at (psngX, psngY).
            Dim rc As RectangleF = New RectangleF(psngX, psngY, psngW, psngH)
            ' Image.FromFile throws for a missing or unreadable file, which the catch turns into
            ' False with a "PrintGraphic:" message.
            Dim bmp As Image = Image.FromFile(pstrFile)
            objDoc.DrawImage(bmp, rc, ContentAlignment.MiddleCenter, ImageSizeModeEnum.Scale)
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            Return False
        End Try
    End Function
    Public Function PrintGraphicFromImage(ByVal pimage As Image, ByVal psngX As Single, ByVal psngY As Single)
        Try
            ' The box is the image's own pixel width and height taken as points, so a 144 by 72
            ' barcode bitmap fills two inches by one at 72 points per inch.
            Dim rc As RectangleF = New RectangleF(psngX, psngY, pimage.Width, pimage.Height)
            objDoc.DrawImage(pimage, rc, ContentAlignment.MiddleCenter, ImageSizeModeEnum.Scale)
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            Return False
        End Try
    End Function

    Public Function PrintText(ByVal text As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        Try
            Dim _rc As RectangleF = New RectangleF(psngX, psngY, psngWidth, psngHeight)
            Dim fmt As StringFormat = New StringFormat()
            ' The match is case-sensitive; any code other than "C", "R" or "L" keeps the default
            ' near alignment with wrapping allowed, and "R" also pushes the text to the bottom of
            ' the box.
            Select Case pstrAlign
                Case "C"
                    fmt.Alignment = StringAlignment.Center
                    fmt.LineAlignment = StringAlignment.Center
                    fmt.FormatFlags = StringFormatFlags.NoWrap
                Case "R"
                    fmt.Alignment = StringAlignment.Far
                    fmt.LineAlignment = StringAlignment.Far
                    fmt.FormatFlags = StringFormatFlags.NoWrap
                Case "L"
                    fmt.Alignment = StringAlignment.Near
                    fmt.LineAlignment = StringAlignment.Near
                    fmt.FormatFlags = StringFormatFlags.NoWrap
            End Select
            objDoc.DrawString(text, objFont, objBrush, _rc, fmt)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function PrintLine(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' The last two arguments are passed as the X and Y of the end point, not as a width
            ' and height.
            objDoc.DrawLine(Pens.Black, psngX1, psngY1, psngW, psngH)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function PrintBox(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' Here the last two arguments are the width and height of the box.
            objDoc.DrawRectangle(Pens.Black, psngX1, psngY1, psngW, psngH)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Measures the text at the box width and, if it would cross the bottom of rcPage, starts a new
    ''' page and moves to rcPage.Top. It then draws the text in black and returns the box shifted
    ''' down by the text height, so the next paragraph can go beneath it.
    ''' </summary>
    Private Function RenderParagraph(ByVal text As String, ByVal font As Font, ByVal rc As RectangleF, ByVal rcPage As RectangleF) As RectangleF
        ' return
        Dim size As SizeF = objDoc.MeasureString(text, font, rc.Width)
        rc.Height = size.Height
        If rc.Bottom > rcPage.Bottom Then
            objDoc.NewPage()
            rc.Y = rcPage.Top
        End If
        objDoc.DrawString(text, font, Brushes.Black, rc)
        rc.Offset(0, rc.Height)
        Return rc
    End Function


End Class
