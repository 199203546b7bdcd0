' STAND-IN: this file stands in for the ComponentOne C1.C1Pdf library (C1PdfDocument and friends),
' which no package registry serves. It is not that library. It keeps only the members the program
' calls and hands the drawing on to PdfSharpCore, so real PDF files are written (under Mono too).
' Units are points (72 per inch) with the origin at the top left of the page, as the callers expect.
Imports System.Drawing
Imports System.IO
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Fonts
Imports PdfSharpCore.Pdf

Namespace C1.C1Pdf

    ''' <summary>
    ''' How DrawImage fits an image into its rectangle.
    ''' </summary>
    Public Enum ImageSizeModeEnum
        ''' <summary>Natural size (from the image's resolution), aligned, cut at the rectangle.</summary>
        Clip
        ''' <summary>As large as fits while keeping the aspect ratio, aligned in the rectangle.</summary>
        Scale
        ''' <summary>Fills the rectangle exactly.</summary>
        Stretch
    End Enum

    ''' <summary>
    ''' Document properties written into the PDF's information dictionary on Save. PdfSharpCore
    ''' always writes its own name as producer; a Producer set here is kept inside that entry.
    ''' </summary>
    Public Class PdfDocumentInfo
        Public Property Title As String = ""
        Public Property Author As String = ""
        Public Property Creator As String = ""
        Public Property Producer As String = ""
    End Class

    ''' <summary>
    ''' The document's pages. Only Add(SizeF) is called by the program.
    ''' </summary>
    Public Class PdfPageCollection
        Private ReadOnly mobjDoc As C1PdfDocument

        Friend Sub New(ByVal pobjDoc As C1PdfDocument)
            mobjDoc = pobjDoc
        End Sub

        ''' <summary>
        ''' Adds a page of exactly this size in points (Landscape and PageSize do not change it) and
        ''' makes it the current page. Returns its index.
        ''' </summary>
        Public Function Add(ByVal pageSize As SizeF) As Integer
            Return mobjDoc.AddPage(pageSize, True)
        End Function
    End Class

    ''' <summary>
    ''' A PDF document built page by page. Drawing calls are recorded against the current page and
    ''' played onto a fresh PdfSharpCore document on every Save, so Save may be called more than once.
    ''' A new document holds one blank Letter page (612 x 792 points), portrait.
    ''' </summary>
    Public Class C1PdfDocument

        ''' <summary>One page: its size in points and the drawing recorded on it.</summary>
        Private Class PageModel
            Public sngWidth As Single
            Public sngHeight As Single
            Public blnFixedSize As Boolean
            Public colOps As New List(Of Action(Of XGraphics))
        End Class

        Private Shared ReadOnly mobjFontLock As New Object
        Private Shared mblnFontResolverSet As Boolean = False

        Private ReadOnly mcolPages As New List(Of PageModel)
        Private mobjPage As PageModel
        Private mszPageSize As New SizeF(612, 792)
        Private mblnLandscape As Boolean = False
        Private mintPaperKind As System.Drawing.Printing.PaperKind = System.Drawing.Printing.PaperKind.Letter
        Private ReadOnly mobjInfo As New PdfDocumentInfo
        Private ReadOnly mobjPages As PdfPageCollection
        Private mobjMeasure As XGraphics

        Public Sub New()
            UseDejaVuFonts()
            mobjPages = New PdfPageCollection(Me)
            AddPage(mszPageSize, False)
        End Sub

        Public ReadOnly Property DocumentInfo() As PdfDocumentInfo
            Get
                Return mobjInfo
            End Get
        End Property

        Public ReadOnly Property Pages() As PdfPageCollection
            Get
                Return mobjPages
            End Get
        End Property

        ''' <summary>
        ''' Orientation of pages made from now on, and of the current page while nothing is drawn on
        ''' it. True makes the page wider than tall (PageSize's sides swapped when it is taller);
        ''' False uses PageSize as it is.
        ''' </summary>
        Public Property Landscape() As Boolean
            Get
                Return mblnLandscape
            End Get
            Set(ByVal Value As Boolean)
                mblnLandscape = Value
                ResizeEmptyCurrentPage()
            End Set
        End Property

        ''' <summary>
        ''' Size in points of pages made from now on, and of the current page while nothing is drawn
        ''' on it.
        ''' </summary>
        Public Property PageSize() As SizeF
            Get
                Return mszPageSize
            End Get
            Set(ByVal Value As SizeF)
                If Value.Width <= 0 OrElse Value.Height <= 0 Then
                    Throw New ArgumentException("PageSize must be positive.")
                End If
                mszPageSize = Value
                ResizeEmptyCurrentPage()
            End Set
        End Property

        ''' <summary>
        ''' Custom keeps PageSize as it is; Letter, Legal and A4 set PageSize to that paper.
        ''' </summary>
        Public Property PaperKind() As System.Drawing.Printing.PaperKind
            Get
                Return mintPaperKind
            End Get
            Set(ByVal Value As System.Drawing.Printing.PaperKind)
                Select Case Value
                    Case System.Drawing.Printing.PaperKind.Custom
                    Case System.Drawing.Printing.PaperKind.Letter
                        PageSize = New SizeF(612, 792)
                    Case System.Drawing.Printing.PaperKind.Legal
                        PageSize = New SizeF(612, 1008)
                    Case System.Drawing.Printing.PaperKind.A4
                        PageSize = New SizeF(595.28F, 841.89F)
                    Case Else
                        Throw New NotSupportedException("PaperKind " & Value.ToString() & " is not supported by this stand-in.")
                End Select
                mintPaperKind = Value
            End Set
        End Property

        ''' <summary>(0, 0, width, height) of the current page, in points.</summary>
        Public ReadOnly Property PageRectangle() As RectangleF
            Get
                Return New RectangleF(0, 0, mobjPage.sngWidth, mobjPage.sngHeight)
            End Get
        End Property

        ''' <summary>Drops every page and starts again with one blank page.</summary>
        Public Sub Clear()
            mcolPages.Clear()
            AddPage(mszPageSize, False)
        End Sub

        Public Sub NewPage()
            AddPage(mszPageSize, False)
        End Sub

        Public Sub Save(ByVal fileName As String)
            Dim objPdf As New PdfDocument()
            Dim colImages As New List(Of XImage)
            Try
                objPdf.Info.Title = mobjInfo.Title
                objPdf.Info.Author = mobjInfo.Author
                objPdf.Info.Creator = mobjInfo.Creator
                If Not String.IsNullOrEmpty(mobjInfo.Producer) Then
                    objPdf.Info.Elements.SetString("/Producer", mobjInfo.Producer)
                End If
                For Each objModel As PageModel In mcolPages
                    Dim objPage As PdfPage = objPdf.AddPage()
                    objPage.Width = XUnit.FromPoint(objModel.sngWidth)
                    objPage.Height = XUnit.FromPoint(objModel.sngHeight)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(objPage)
                        For Each op As Action(Of XGraphics) In objModel.colOps
                            op(gfx)
                        Next
                    End Using
                Next
                Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                    objPdf.Save(fs, False)
                End Using
            Finally
                objPdf.Dispose()
            End Try
        End Sub

        Public Sub DrawRectangle(ByVal pen As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            Dim xpen As XPen = ToXPen(pen)
            mobjPage.colOps.Add(Sub(g As XGraphics) g.DrawRectangle(xpen, x, y, width, height))
        End Sub

        Public Sub DrawLine(ByVal pen As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            Dim xpen As XPen = ToXPen(pen)
            mobjPage.colOps.Add(Sub(g As XGraphics) g.DrawLine(xpen, x1, y1, x2, y2))
        End Sub

        ''' <summary>Draws text top-left in the rectangle, wrapped to its width.</summary>
        Public Sub DrawString(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rc As RectangleF)
            DrawString(text, font, brush, rc, Nothing)
        End Sub

        ''' <summary>
        ''' Draws text in the rectangle. Alignment and LineAlignment (Near, Center, Far) place the lines
        ''' across and down; the text wraps at the rectangle's width unless the NoWrap flag is set or
        ''' the width is 0. Lines that would start below the rectangle (when it has a height) are left
        ''' out, as the framework's DrawString does.
        ''' </summary>
        Public Sub DrawString(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rc As RectangleF, ByVal format As StringFormat)
            If String.IsNullOrEmpty(text) Then Exit Sub
            Dim xf As XFont = ToXFont(font)
            Dim xb As XBrush = ToXBrush(brush)
            Dim intAlign As StringAlignment = StringAlignment.Near
            Dim intLineAlign As StringAlignment = StringAlignment.Near
            Dim blnNoWrap As Boolean = False
            If format IsNot Nothing Then
                intAlign = format.Alignment
                intLineAlign = format.LineAlignment
                blnNoWrap = (format.FormatFlags And StringFormatFlags.NoWrap) = StringFormatFlags.NoWrap
            End If

            Dim colLines As List(Of String) = WrapLines(text, xf, rc.Width, blnNoWrap)
            Dim dblLineH As Double = xf.GetHeight()
            Dim dblTotalH As Double = dblLineH * colLines.Count
            Dim dblY As Double = rc.Y
            If rc.Height > 0 Then
                Select Case intLineAlign
                    Case StringAlignment.Center
                        dblY = rc.Y + (rc.Height - dblTotalH) / 2
                    Case StringAlignment.Far
                        dblY = rc.Y + rc.Height - dblTotalH
                End Select
            End If

            For Each strLine As String In colLines
                If rc.Height > 0 AndAlso dblY >= rc.Bottom Then Exit For
                If strLine.Length > 0 Then
                    Dim dblX As Double = rc.X
                    If rc.Width > 0 Then
                        Select Case intAlign
                            Case StringAlignment.Center
                                dblX = rc.X + (rc.Width - TextWidth(strLine, xf)) / 2
                            Case StringAlignment.Far
                                dblX = rc.X + rc.Width - TextWidth(strLine, xf)
                        End Select
                    End If
                    Dim strDraw As String = strLine
                    Dim rcLine As New XRect(dblX, dblY, 0, 0)
                    mobjPage.colOps.Add(Sub(g As XGraphics) g.DrawString(strDraw, xf, xb, rcLine, XStringFormats.TopLeft))
                End If
                dblY += dblLineH
            Next
        End Sub

        ''' <summary>
        ''' Size the text takes when wrapped at width points (no wrapping when width is 0): the widest
        ''' line by the number of lines times the font's line spacing.
        ''' </summary>
        Public Function MeasureString(ByVal text As String, ByVal font As Font, ByVal width As Single) As SizeF
            If text Is Nothing Then text = ""
            Dim xf As XFont = ToXFont(font)
            Dim colLines As List(Of String) = WrapLines(text, xf, width, False)
            Dim dblW As Double = 0
            For Each strLine As String In colLines
                dblW = Math.Max(dblW, TextWidth(strLine, xf))
            Next
            Return New SizeF(CSng(dblW), CSng(xf.GetHeight() * colLines.Count))
        End Function

        ''' <summary>Draws the image stretched to fill the rectangle.</summary>
        Public Sub DrawImage(ByVal img As Image, ByVal rc As RectangleF)
            DrawImage(img, rc, ContentAlignment.TopLeft, ImageSizeModeEnum.Stretch)
        End Sub

        Public Sub DrawImage(ByVal img As Image, ByVal rc As RectangleF, ByVal align As ContentAlignment, ByVal mode As ImageSizeModeEnum)
            If img Is Nothing Then Throw New ArgumentNullException("img")
            ' The image is copied now, so the caller may dispose or change it before Save.
            Dim bytPng As Byte()
            Using ms As New MemoryStream()
                img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                bytPng = ms.ToArray()
            End Using

            Dim sngDpiX As Single = If(img.HorizontalResolution > 0, img.HorizontalResolution, 96.0F)
            Dim sngDpiY As Single = If(img.VerticalResolution > 0, img.VerticalResolution, 96.0F)
            Dim sngImgW As Single = img.Width * 72.0F / sngDpiX
            Dim sngImgH As Single = img.Height * 72.0F / sngDpiY

            Dim sngW As Single = rc.Width
            Dim sngH As Single = rc.Height
            Select Case mode
                Case ImageSizeModeEnum.Clip
                    sngW = sngImgW
                    sngH = sngImgH
                Case ImageSizeModeEnum.Scale
                    If sngImgW > 0 AndAlso sngImgH > 0 Then
                        Dim sngF As Single = Math.Min(rc.Width / sngImgW, rc.Height / sngImgH)
                        sngW = sngImgW * sngF
                        sngH = sngImgH * sngF
                    End If
            End Select

            Dim sngX As Single = rc.X
            Dim sngY As Single = rc.Y
            Select Case align
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    sngX = rc.X + (rc.Width - sngW) / 2
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    sngX = rc.Right - sngW
            End Select
            Select Case align
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    sngY = rc.Y + (rc.Height - sngH) / 2
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    sngY = rc.Bottom - sngH
            End Select

            Dim rcImage As New XRect(sngX, sngY, sngW, sngH)
            Dim rcClip As New XRect(rc.X, rc.Y, rc.Width, rc.Height)
            Dim blnClip As Boolean = (mode = ImageSizeModeEnum.Clip)
            mobjPage.colOps.Add(Sub(g As XGraphics)
                                    Using xi As XImage = XImage.FromStream(Function() New MemoryStream(bytPng))
                                        If blnClip Then
                                            Dim objState As XGraphicsState = g.Save()
                                            g.IntersectClip(rcClip)
                                            g.DrawImage(xi, rcImage)
                                            g.Restore(objState)
                                        Else
                                            g.DrawImage(xi, rcImage)
                                        End If
                                    End Using
                                End Sub)
        End Sub

        ''' <summary>
        ''' Appends a page and makes it current. A page made from PageSize follows Landscape; a page
        ''' with a fixed size (Pages.Add) keeps its size.
        ''' </summary>
        Friend Function AddPage(ByVal psz As SizeF, ByVal pblnFixed As Boolean) As Integer
            Dim objPage As New PageModel
            objPage.blnFixedSize = pblnFixed
            If pblnFixed Then
                objPage.sngWidth = psz.Width
                objPage.sngHeight = psz.Height
            Else
                SizeFromSettings(objPage)
            End If
            mcolPages.Add(objPage)
            mobjPage = objPage
            Return mcolPages.Count - 1
        End Function

        Private Sub SizeFromSettings(ByVal pobjPage As PageModel)
            Dim sngW As Single = mszPageSize.Width
            Dim sngH As Single = mszPageSize.Height
            If mblnLandscape AndAlso sngH > sngW Then
                Dim sngT As Single = sngW
                sngW = sngH
                sngH = sngT
            End If
            pobjPage.sngWidth = sngW
            pobjPage.sngHeight = sngH
        End Sub

        Private Sub ResizeEmptyCurrentPage()
            If mobjPage IsNot Nothing AndAlso Not mobjPage.blnFixedSize AndAlso mobjPage.colOps.Count = 0 Then
                SizeFromSettings(mobjPage)
            End If
        End Sub

        ''' <summary>
        ''' Splits text at line breaks and, unless pblnNoWrap or the width is 0, wraps each paragraph at
        ''' spaces so no line is wider than psngWidth; a word wider than that is broken between
        ''' characters.
        ''' </summary>
        Private Function WrapLines(ByVal text As String, ByVal xf As XFont, ByVal psngWidth As Single, ByVal pblnNoWrap As Boolean) As List(Of String)
            Dim colLines As New List(Of String)
            Dim strParas As String() = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
            Dim dblMax As Double = psngWidth + 0.01
            For Each strPara As String In strParas
                If pblnNoWrap OrElse psngWidth <= 0 Then
                    colLines.Add(strPara)
                    Continue For
                End If
                Dim strLine As String = ""
                For Each strWord As String In strPara.Split(" "c)
                    Dim strTry As String = If(strLine.Length = 0, strWord, strLine & " " & strWord)
                    If TextWidth(strTry, xf) <= dblMax Then
                        strLine = strTry
                        Continue For
                    End If
                    If strLine.Length > 0 Then colLines.Add(strLine)
                    strLine = strWord
                    Do While strLine.Length > 1 AndAlso TextWidth(strLine, xf) > dblMax
                        Dim n As Integer = strLine.Length - 1
                        Do While n > 1 AndAlso TextWidth(strLine.Substring(0, n), xf) > dblMax
                            n -= 1
                        Loop
                        colLines.Add(strLine.Substring(0, n))
                        strLine = strLine.Substring(n)
                    Loop
                Next
                colLines.Add(strLine)
            Next
            Return colLines
        End Function

        Private Function TextWidth(ByVal s As String, ByVal xf As XFont) As Double
            If String.IsNullOrEmpty(s) Then Return 0
            If mobjMeasure Is Nothing Then
                mobjMeasure = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards)
            End If
            Return mobjMeasure.MeasureString(s, xf).Width
        End Function

        Private Shared Function ToXColor(ByVal c As Color) As XColor
            Return XColor.FromArgb(c.A, c.R, c.G, c.B)
        End Function

        Private Shared Function ToXPen(ByVal pen As Pen) As XPen
            If pen Is Nothing Then Throw New ArgumentNullException("pen")
            Return New XPen(ToXColor(pen.Color), pen.Width)
        End Function

        ''' <summary>A SolidBrush keeps its colour; any other brush (or none) draws black.</summary>
        Private Shared Function ToXBrush(ByVal brush As Brush) As XBrush
            Dim objSolid As SolidBrush = TryCast(brush, SolidBrush)
            If objSolid Is Nothing Then Return New XSolidBrush(XColors.Black)
            Return New XSolidBrush(ToXColor(objSolid.Color))
        End Function

        ''' <summary>Same size in points and bold/italic; every family is drawn with DejaVu Sans.</summary>
        Private Shared Function ToXFont(ByVal font As Font) As XFont
            If font Is Nothing Then Throw New ArgumentNullException("font")
            Dim intStyle As XFontStyle = XFontStyle.Regular
            If font.Bold Then intStyle = intStyle Or XFontStyle.Bold
            If font.Italic Then intStyle = intStyle Or XFontStyle.Italic
            Return New XFont(font.Name, font.SizeInPoints, intStyle, New XPdfFontOptions(PdfFontEncoding.Unicode))
        End Function

        ''' <summary>
        ''' PdfSharpCore's own resolver on Linux falls back to whatever font it finds first for names it
        ''' does not know (Arial, Microsoft Sans Serif ...) and ignores bold there, so the stand-in sets
        ''' its own resolver once per process.
        ''' </summary>
        Private Shared Sub UseDejaVuFonts()
            SyncLock mobjFontLock
                If mblnFontResolverSet Then Exit Sub
                mblnFontResolverSet = True
                Try
                    GlobalFontSettings.FontResolver = New DejaVuFontResolver()
                Catch ex As InvalidOperationException
                    ' Fonts were already used through PdfSharpCore elsewhere in this process; its
                    ' resolver stays.
                End Try
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' Maps every family name to the DejaVu Sans files found under /usr/share/fonts (regular, bold,
    ''' oblique, bold oblique). A missing styled file falls back to the regular one with PdfSharpCore's
    ''' simulated bold/italic; with no DejaVu Sans at all the first .ttf found is used.
    ''' </summary>
    Friend NotInheritable Class DejaVuFontResolver
        Implements IFontResolver

        Private Shared ReadOnly mstrFontRoots As String() = {"/usr/share/fonts", "/usr/local/share/fonts"}
        Private ReadOnly mcolFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mcolData As New Dictionary(Of String, Byte())

        Public Sub New()
            For Each strRoot As String In mstrFontRoots
                If Not Directory.Exists(strRoot) Then Continue For
                For Each strFile As String In Directory.GetFiles(strRoot, "*.ttf", SearchOption.AllDirectories)
                    Dim strName As String = Path.GetFileName(strFile)
                    If Not mcolFiles.ContainsKey(strName) Then mcolFiles.Add(strName, strFile)
                Next
            Next
        End Sub

        Public ReadOnly Property DefaultFontName As String Implements IFontResolver.DefaultFontName
            Get
                Return "DejaVu Sans"
            End Get
        End Property

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim strWanted As String = "DejaVuSans.ttf"
            If isBold AndAlso isItalic Then
                strWanted = "DejaVuSans-BoldOblique.ttf"
            ElseIf isBold Then
                strWanted = "DejaVuSans-Bold.ttf"
            ElseIf isItalic Then
                strWanted = "DejaVuSans-Oblique.ttf"
            End If
            If mcolFiles.ContainsKey(strWanted) Then Return New FontResolverInfo(mcolFiles(strWanted))

            Dim strRegular As String = Nothing
            If mcolFiles.ContainsKey("DejaVuSans.ttf") Then
                strRegular = mcolFiles("DejaVuSans.ttf")
            ElseIf mcolFiles.Count > 0 Then
                Dim colNames As New List(Of String)(mcolFiles.Keys)
                colNames.Sort(StringComparer.OrdinalIgnoreCase)
                strRegular = mcolFiles(colNames(0))
            End If
            If strRegular Is Nothing Then
                Throw New InvalidOperationException("No TrueType font found under /usr/share/fonts (install fonts-dejavu-core).")
            End If
            Return New FontResolverInfo(strRegular, isBold, isItalic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            SyncLock mcolData
                If Not mcolData.ContainsKey(faceName) Then mcolData.Add(faceName, File.ReadAllBytes(faceName))
                Return mcolData(faceName)
            End SyncLock
        End Function
    End Class

End Namespace
