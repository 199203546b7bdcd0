' Builds PDF pages of retail labels with the C1Pdf library. Page and label geometry is held in
' inches and mirrored in points at 72 per inch. A grid of rows by columns is laid out from the
' top-left margins, and each cell is handed to clsDOBarcodeRetail.PrintRetailLabel together with a
' clsDOLabelData whose dtData rows LoadLabelData fills per item. Reading objSheet copies the
' assigned sheet's grid, sizes, margins and spacing into this object, so a sheet must be assigned
' and read before any drawing. The Print, page and setup functions catch their own exceptions,
' return False and leave the message in strError. The per-page PrintLabelData methods turn a
' 1-based page number into the zero-based index of its first label, and mintItems then carries
' that running index to the logo pass.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class clsDOPDFReport
    ''' <summary>
    ''' Message of the most recent caught exception. No success path clears it, so read it only
    ''' after a call returns False.
    ''' </summary>
    Private mstrError As String = ""
    Private mobjDoc As C1.C1Pdf.C1PdfDocument
    Private mobjDT As DataTable
    Private mobjSheet As clsDOLabel
    ''' <summary>
    ''' The layout whose dtData rows receive each item's field values. LoadLabelData overwrites it
    ''' in place for every label.
    ''' </summary>
    Private mobjLabelData As clsDOLabelData
    Private mobjFont As Font
    ''' <summary>
    ''' Declared without As, so the field is an Object holding a bold Arial 8 Font. PrintFooter
    ''' casts it back to Font for MeasureString, and the RenderParagraph calls rely on implicit
    ''' conversion.
    ''' </summary>
    Private mobjFontHeader = New Font("Arial", 8, FontStyle.Bold)
    Private mobjFontFooter = New Font("Arial", 8, FontStyle.Bold)
    Private mobjFont9 As Font = New Font("Arial", 9)
    Private mobjFont10 As Font = New Font("Arial", 10)
    Private mobjFont12 As Font = New Font("Arial", 12)

    Private mblnHeaderCompany As Boolean = False
    Private mstrHeaderCompany As String = "Company Name"
    Private mblnFooterPageOf As Boolean = False
    Private mstrFooterPageOf As String = "Page {0} of {1}"
    Private mintRows As Integer = 8
    Private mintCols As Integer = 4
    Private mblnPrintPageMargin As Boolean = False
    Private mblnPrintLabelMargin As Boolean = False
    Private mblnPrintLogo As Boolean = False
    Private mblnExcludeRtlZero As Boolean = False
    Private mblnRtAlignRetails As Boolean = False
    Private mstrLogoFile As String = "c:\CALRODOROffice\Logo.jpg"
    ''' <summary>
    ''' Logo offsets and size are in points, measured from each label cell's top-left corner, not in
    ''' inches like the page fields.
    ''' </summary>
    Private msngLogoX As Single = 10
    Private msngLogoY As Single = 90
    Private msngLogoW As Single = 20
    Private msngLogoH As Single = 20

    Private mblnPrintInfo As Boolean = False
    Private mstrFooterInfo As String = "Page: [PageNo]  Customer: [CustNo] SR: [Employee]"
    ''' <summary>
    ''' The footer box position and size are in points. PrintFooterInfo uses the X and Y offsets and
    ''' the H height.
    ''' </summary>
    Private msngFooterInfoX As Single = 10
    Private msngFooterInfoY As Single = 20
    Private msngFooterInfoW As Single = 200
    Private msngFooterInfoH As Single = 25

    ''' <summary>
    ''' Page and label geometry in inches. Each value has a point twin below that the setters keep
    ''' in step. The defaults describe an 8.5 × 11 inch page holding 4 columns by 8 rows of 1.9375 ×
    ''' 1.125 inch labels.
    ''' </summary>
    Private msngPWinches As Single = 8.5
    Private msngPHinches As Single = 11
    Private msngLMinches As Single = 0.125
    Private msngRMinches As Single = 0.125
    Private msngTMinches As Single = 0.25
    Private msngBMinches As Single = 0.1875
    Private msngLWinches As Single = 1.9375
    Private msngLHinches As Single = 1.125
    Private msngCSinches As Single = 0.1563
    Private msngRSinches As Single = 0.2188

    ''' <summary>
    ''' Points per inch. VB runs field initializers in declaration order, so each point field below
    ''' is computed from the inch defaults above: 8.5 × 72 = 612 wide, 11 × 72 = 792 high, and
    ''' margins of 9, 9, 18 and 13.5.
    ''' </summary>
    Private msngDPI As Single = 72
    Private msngPW As Single = msngPWinches * msngDPI
    Private msngPH As Single = msngPHinches * msngDPI
    Private msngLM As Single = msngLMinches * msngDPI
    Private msngRM As Single = msngRMinches * msngDPI
    Private msngTM As Single = msngTMinches * msngDPI
    Private msngBM As Single = msngBMinches * msngDPI
    ''' <summary>
    ''' Printable area inside the margins: 612 − 9 − 9 = 594 by 792 − 18 − 13.5 = 760.5 with the
    ''' defaults. The page-size and margin setters recompute both values.
    ''' </summary>
    Private msngPWadj As Single = msngPW - msngRM - msngLM
    Private msngPHadj As Single = msngPH - msngTM - msngBM

    ''' <summary>
    ''' Label size in points, 139.5 × 81 by default. The adj copies are the sizes PrintLabelBorders
    ''' draws, and they are reset whenever a label-size setter runs.
    ''' </summary>
    Private msngLW As Single = msngLWinches * msngDPI
    Private msngLH As Single = msngLHinches * msngDPI
    Private msngLWadj As Single = msngLW
    Private msngLHadj As Single = msngLH

    ''' <summary>
    ''' Gaps between columns and rows in points, about 11.25 and 15.75. With the defaults, four
    ''' columns end at 9 + 4 × 139.5 + 3 × 11.2536 ≈ 600.8 and eight rows end at 18 + 8 × 81 + 7 ×
    ''' 15.7536 ≈ 776.3, inside the 603 and 778.5 margin edges.
    ''' </summary>
    Private msngCS As Single = msngCSinches * msngDPI
    Private msngRS As Single = msngRSinches * msngDPI

    ''' <summary>
    ''' Zero-based index into the source rows of the next label to draw. PrintLabelData sets it from
    ''' the page number and advances it once per cell, and the parameterless PrintLabelLogo reads
    ''' it.
    ''' </summary>
    Private mintItems As Integer = 0

    Private mintCustomers As Integer = 0
    ''' <summary>
    ''' Ordinal positions of the label fields, 0 to 25, with inteCount = 26 as their number.
    ''' PrintLabelData uses them as column indexes of the source table. LoadLabelData's numbered
    ''' dtData rows follow the same order, so row 9 is inteRetail and row 22 is inteRtlPak.
    ''' </summary>
    Enum enumRtlUIColumns
        inteBCItemNum
        inteBCItem1st
        inteBCItem2nd
        inteBCItemAll
        inteBCUPCNum
        inteBCUPC1st
        inteBCUPC2nd
        inteBCUPCAll
        inteMSRP
        inteRetail
        inteItemNum
        inteItem
        inteDatePrint
        inteU1UM
        inteU1QM
        inteU2UM
        inteU2QM
        inteU3UM
        inteU3QM
        inteU4UM
        inteU4QM
        inteSize
        inteRtlPak
        inteUser1
        inteUser2
        inteUser3
        inteCount
    End Enum

    Public Property strError() As String
        Get
            strError = mstrError
        End Get

        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    ''' <summary>
    ''' Creates the C1PdfDocument on first read, so code going through this property always gets a
    ''' document. The PrintLabelData overloads pass the field mobjDoc instead, which is non-Nothing
    ''' only after this getter or the intItems setter has created a document, or one was assigned.
    ''' </summary>
    Public Property objDoc() As C1.C1Pdf.C1PdfDocument
        Get
            If mobjDoc Is Nothing Then
                mobjDoc = New C1.C1Pdf.C1PdfDocument
            End If
            objDoc = mobjDoc
        End Get
        Set(ByVal Value As C1.C1Pdf.C1PdfDocument)
            mobjDoc = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates an empty DataTable on first read.
    ''' </summary>
    Public Property objDT() As DataTable
        Get
            If mobjDT Is Nothing Then
                mobjDT = New DataTable
            End If
            objDT = mobjDT
        End Get
        Set(ByVal Value As DataTable)
            mobjDT = Value
        End Set
    End Property
    ''' <summary>
    ''' Falls back to the 10-point Arial font when none has been assigned.
    ''' </summary>
    Public Property objFont() As Font
        Get
            If mobjFont Is Nothing Then
                mobjFont = mobjFont10
            End If
            objFont = mobjFont
        End Get
        Set(ByVal Value As Font)
            mobjFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Every read also runs SetSheetProperties, copying the sheet's grid, page size, margins,
    ''' spacing, border flags and label size into this object's fields. Assigning a sheet alone
    ''' changes nothing until objSheet is read. With no sheet assigned, the getter returns Nothing
    ''' and SetSheetProperties records the exception in strError.
    ''' </summary>
    Public Property objSheet() As clsDOLabel
        Get
            objSheet = mobjSheet
            SetSheetProperties()
        End Get
        Set(ByVal Value As clsDOLabel)
            mobjSheet = Value
        End Set
    End Property
    Public Property objLabelData() As clsDOLabelData
        Get
            objLabelData = mobjLabelData
        End Get
        Set(ByVal Value As clsDOLabelData)
            mobjLabelData = Value
        End Set
    End Property
    ''' <summary>
    ''' The order matters. Page width and height come first, so each margin setter recomputes the
    ''' printable area from the sheet's page size.
    ''' </summary>
    Private Function SetSheetProperties() As Boolean
        ' If reading a sheet property fails partway, the fields copied before it keep their new
        ' values and the rest keep their old ones.
        Try
            intRows = mobjSheet.intRows
            intCols = mobjSheet.intCols
            sngPageWidth = mobjSheet.sngPgWidth
            sngPageHeight = mobjSheet.sngPgHeight
            sngPageLeftMargin = mobjSheet.sngMarLeft
            sngPageRightMargin = mobjSheet.sngMarRight
            sngPageTopMargin = mobjSheet.sngMarTop
            sngPageBotMargin = mobjSheet.sngMarBottom
            sngPageColSpace = mobjSheet.sngColSpace
            sngPageRowSpace = mobjSheet.sngRowSpace
            blnPrintPageMargin = mobjSheet.blnPrintPageMargin
            blnPrintLabelMargin = mobjSheet.blnPrintLabelMargin
            sngLabelWidth = mobjSheet.sngLabWidth
            sngLabelHeight = mobjSheet.sngLabHeight
            SetSheetProperties = True
        Catch excp As Exception
            mstrError = excp.Message
            SetSheetProperties = False
        End Try
    End Function
    Property blnHeaderCompany() As Boolean
        Get
            blnHeaderCompany = mblnHeaderCompany
        End Get
        Set(ByVal Value As Boolean)
            mblnHeaderCompany = Value
        End Set
    End Property
    ''' <summary>
    ''' An empty name is replaced by the default on read, so PrintHeader never draws an empty
    ''' string. A Nothing value throws on .Length, which makes PrintHeader return False when the
    ''' header is enabled.
    ''' </summary>
    Property strHeaderCompany() As String
        Get
            If mstrHeaderCompany.Length = 0 Then
                mstrHeaderCompany = "Company Name"
            End If
            strHeaderCompany = mstrHeaderCompany
        End Get
        Set(ByVal Value As String)
            mstrHeaderCompany = Value
        End Set
    End Property
    Property blnFooterPageOf() As Boolean
        Get
            blnFooterPageOf = mblnFooterPageOf
        End Get
        Set(ByVal Value As Boolean)
            mblnFooterPageOf = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same empty-string fallback as strHeaderCompany.
    ''' </summary>
    Property strFooterPageOf() As String
        Get
            If mstrFooterPageOf.Length = 0 Then
                mstrFooterPageOf = "Page {0} of {1}"
            End If
            strFooterPageOf = mstrFooterPageOf
        End Get
        Set(ByVal Value As String)
            mstrFooterPageOf = Value
        End Set
    End Property
    Property intRows() As Integer
        Get
            intRows = mintRows
        End Get
        Set(ByVal Value As Integer)
            mintRows = Value
        End Set
    End Property
    Property intCols() As Integer
        Get
            intCols = mintCols
        End Get
        Set(ByVal Value As Integer)
            mintCols = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores inches and converts them to points at 72 per inch. For example, 4 inches gives 288
    ''' points and, with the default 9-point margins, a printable width of 270.
    ''' </summary>
    Property sngPageWidth() As Single
        Get
            sngPageWidth = msngPWinches
        End Get
        Set(ByVal Value As Single)
            msngPWinches = Value
            msngPW = msngPWinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property
    Property sngPageHeight() As Single
        Get
            sngPageHeight = msngPHinches
        End Get
        Set(ByVal Value As Single)
            msngPHinches = Value
            msngPH = msngPHinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property
    ''' <summary>
    ''' Margins update only the printable area. The grid loops start at msngLM and msngTM directly,
    ''' so a larger left margin shifts the whole grid right; for example, 0.25 inch becomes 18
    ''' points.
    ''' </summary>
    Property sngPageLeftMargin() As Single
        Get
            sngPageLeftMargin = msngLMinches
        End Get
        Set(ByVal Value As Single)
            msngLMinches = Value
            msngLM = msngLMinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property
    Property sngPageRightMargin() As Single
        Get
            sngPageRightMargin = msngRMinches
        End Get
        Set(ByVal Value As Single)
            msngRMinches = Value
            msngRM = msngRMinches * msngDPI
            msngPWadj = msngPW - msngRM - msngLM
        End Set
    End Property
    Property sngPageTopMargin() As Single
        Get
            sngPageTopMargin = msngTMinches
        End Get
        Set(ByVal Value As Single)
            msngTMinches = Value
            msngTM = msngTMinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property
    Property sngPageBotMargin() As Single
        Get
            sngPageBotMargin = msngBMinches
        End Get
        Set(ByVal Value As Single)
            msngBMinches = Value
            msngBM = msngBMinches * msngDPI
            msngPHadj = msngPH - msngTM - msngBM
        End Set
    End Property
    Property sngLabelWidth() As Single
        Get
            sngLabelWidth = msngLWinches
        End Get
        Set(ByVal Value As Single)
            ' The border width used by PrintLabelBorders is the full label width.
            msngLWinches = Value
            msngLW = msngLWinches * msngDPI
            msngLWadj = msngLW
        End Set
    End Property
    ''' <summary>
    ''' Label height in points, for example 1.125 × 72 = 81. The row pitch used by the grid loops is
    ''' this height plus msngRS.
    ''' </summary>
    Property sngLabelHeight() As Single
        Get
            sngLabelHeight = msngLHinches
        End Get
        Set(ByVal Value As Single)
            msngLHinches = Value
            msngLH = msngLHinches * msngDPI
            msngLHadj = msngLH
        End Set
    End Property
    ''' <summary>
    ''' Column gap in points. The column pitch in every grid loop is msngLW + msngCS.
    ''' </summary>
    Property sngPageColSpace() As Single
        Get
            sngPageColSpace = msngCSinches
        End Get
        Set(ByVal Value As Single)
            msngCSinches = Value
            msngCS = msngCSinches * msngDPI
        End Set
    End Property
    Property sngPageRowSpace() As Single
        Get
            sngPageRowSpace = msngRSinches
        End Get
        Set(ByVal Value As Single)
            msngRSinches = Value
            msngRS = msngRSinches * msngDPI
        End Set
    End Property
    ''' <summary>
    ''' This class's own copy of the flag. PrintMarginBorder and PrintLabelBorders test the sheet's
    ''' flag through objSheet instead.
    ''' </summary>
    Property blnPrintPageMargin() As Boolean
        Get
            blnPrintPageMargin = mblnPrintPageMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintPageMargin = Value
        End Set
    End Property
    Property blnPrintLabelMargin() As Boolean
        Get
            blnPrintLabelMargin = mblnPrintLabelMargin
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintLabelMargin = Value
        End Set
    End Property
    Property blnExcludeRtlZero() As Boolean
        Get
            blnExcludeRtlZero = mblnExcludeRtlZero
        End Get
        Set(ByVal Value As Boolean)
            mblnExcludeRtlZero = Value
        End Set
    End Property
    Property blnRtAlignRetails() As Boolean
        Get
            blnRtAlignRetails = mblnRtAlignRetails
        End Get
        Set(ByVal Value As Boolean)
            mblnRtAlignRetails = Value
        End Set
    End Property
    Property blnPrintLogo() As Boolean
        Get
            blnPrintLogo = mblnPrintLogo
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintLogo = Value
        End Set
    End Property
    ''' <summary>
    ''' PrintLogo loads this file from disk for every cell. A missing or unreadable file makes
    ''' PrintLogo store "problem with logo:" plus the exception message in strError.
    ''' </summary>
    Property strLogoFile() As String
        Get
            strLogoFile = mstrLogoFile
        End Get
        Set(ByVal Value As String)
            mstrLogoFile = Value
        End Set
    End Property
    Property sngLogoX() As Single
        Get
            sngLogoX = msngLogoX
        End Get
        Set(ByVal Value As Single)
            msngLogoX = Value
        End Set
    End Property
    Property sngLogoY() As Single
        Get
            sngLogoY = msngLogoY
        End Get
        Set(ByVal Value As Single)
            msngLogoY = Value
        End Set
    End Property
    Property sngLogoW() As Single
        Get
            sngLogoW = msngLogoW
        End Get
        Set(ByVal Value As Single)
            msngLogoW = Value
        End Set
    End Property
    Property sngLogoH() As Single
        Get
            sngLogoH = msngLogoH
        End Get
        Set(ByVal Value As Single)
            msngLogoH = Value
        End Set
    End Property
    Property blnPrintInfo() As Boolean
        Get
            blnPrintInfo = mblnPrintInfo
        End Get
        Set(ByVal Value As Boolean)
            mblnPrintInfo = Value
        End Set
    End Property
    Property strFooterInfo() As String
        Get
            strFooterInfo = mstrFooterInfo
        End Get
        Set(ByVal Value As String)
            mstrFooterInfo = Value
        End Set
    End Property
    Property sngFooterInfoX() As Single
        Get
            sngFooterInfoX = msngFooterInfoX
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoX = Value
        End Set
    End Property
    Property sngFooterInfoY() As Single
        Get
            sngFooterInfoY = msngFooterInfoY
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoY = Value
        End Set
    End Property
    Property sngFooterInfoW() As Single
        Get
            sngFooterInfoW = msngFooterInfoW
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoW = Value
        End Set
    End Property
    Property sngFooterInfoH() As Single
        Get
            sngFooterInfoH = msngFooterInfoH
        End Get
        Set(ByVal Value As Single)
            msngFooterInfoH = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting the count discards the current document and starts an empty one, so anything drawn
    ''' so far is lost. The PrintLabelData overloads write mintItems directly and so never trigger
    ''' this reset.
    ''' </summary>
    Property intItems() As Integer
        Get
            intItems = mintItems
        End Get
        Set(ByVal Value As Integer)
            mintItems = Value
            If Not mobjDoc Is Nothing Then
                mobjDoc = Nothing
            End If
            mobjDoc = New C1.C1Pdf.C1PdfDocument
        End Set
    End Property

    Property intCustomers() As Integer
        Get
            intCustomers = mintCustomers
        End Get
        Set(ByVal Value As Integer)
            mintCustomers = Value
        End Set
    End Property


    ''' <summary>
    ''' Calls the document's Clear through objDoc, which creates a document first if none exists.
    ''' </summary>
    Public Function Clear() As Boolean
        Try
            objDoc.Clear()
            Clear = True
        Catch excp As Exception
            mstrError = excp.Message
            Clear = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the PDF title, author, creator and producer with fixed strings.
    ''' </summary>
    Public Function PrintDocmentInfo() As Boolean
        Try
            objDoc.DocumentInfo.Title = "Labels"
            objDoc.DocumentInfo.Author = "Northwind Label Works"
            objDoc.DocumentInfo.Creator = "CALRODOROffice"
            objDoc.DocumentInfo.Producer = "www.labelmaker.example"
            PrintDocmentInfo = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintDocmentInfo = False
        End Try
    End Function
    ''' <summary>
    ''' Adds a page the size of one label. The inch arguments go through the label setters, so 2 × 1
    ''' inches becomes a 144 × 72 point page. This also changes msngLW and msngLH for any later grid
    ''' drawing.
    ''' </summary>
    Public Function AddCustomPage(ByVal psngLabW As Single, _
                                 ByVal psngLabH As Single, _
                                 ByVal pintDotsPerInch As Integer) As Boolean
        Try
            objDoc.PaperKind = System.Drawing.Printing.PaperKind.Custom
            sngLabelHeight = psngLabH
            sngLabelWidth = psngLabW
            Dim sz As New SizeF(msngLW, msngLH)
            objDoc.Pages.Add(sz)

            AddCustomPage = True
        Catch excp As Exception
            mstrError = excp.Message
            AddCustomPage = False
        End Try
    End Function

    ''' <summary>
    ''' When enabled, draws the company name at the top of the page rectangle in the bold header
    ''' font, wrapped to the rectangle's width.
    ''' </summary>
    Public Function PrintHeader() As Boolean
        Try
            Dim rc As RectangleF = objDoc.PageRectangle
            rc.Inflate(0, 0)
            If blnHeaderCompany = True Then
                rc.Y = rc.Top
                RenderParagraph(strHeaderCompany, mobjFontHeader, rc, rc)
            End If
            PrintHeader = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintHeader = False
        End Try
    End Function

    ''' <summary>
    ''' Outlines the printable area in red. Reading objSheet first refreshes the margins from the
    ''' sheet, so with the defaults the box sits at 9, 18 and measures 594 × 760.5 points.
    ''' </summary>
    Public Function PrintMarginBorder() As Boolean
        Try
            If objSheet.blnPrintPageMargin = True Then
                objDoc.DrawRectangle(Pens.Red, msngLM, msngTM, msngPWadj, msngPHadj)
            End If
            PrintMarginBorder = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintMarginBorder = False
        End Try
    End Function

    ''' <summary>
    ''' Outlines every label cell, left to right and then top to bottom, starting at the top-left
    ''' margin. For example, with the defaults the cell in row 2, column 3 starts at x = 9 + 2 ×
    ''' (139.5 + 11.2536) = 310.5072 and y = 18 + 81 + 15.7536 = 114.7536.
    ''' </summary>
    Public Function PrintLabelBorders() As Boolean
        Try
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            If objSheet.blnPrintLabelMargin = True Then
                For iR As Integer = 1 To objSheet.intRows
                    For iC = 1 To objSheet.intCols
                        objDoc.DrawRectangle(Pens.Black, sngX, sngY, msngLWadj, msngLHadj)
                        sngX = sngX + msngLW + msngCS
                    Next
                    ' Each row restarts at the left margin and moves down by one label height plus
                    ' the row gap.
                    sngX = msngLM
                    sngY = sngY + msngLH + msngRS
                Next
            End If
            PrintLabelBorders = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelBorders = False
        End Try
    End Function
    ''' <summary>
    ''' Fills every cell of the page from consecutive rows of pDT, starting at row (pintPage − 1) ×
    ''' rows × columns. On an 8 × 4 sheet, page 3 uses rows 64 to 95. If pDT runs out of rows, the
    ''' index error stops the loop, the labels already drawn stay on the page, and the call returns
    ''' False.
    ''' </summary>
    Function PrintLabelData(ByVal pintPage As Integer, _
                            ByRef pDT As DataTable, _
                                  pstrBCUnit As Integer) As Boolean
        Try
            Dim objBarcode As New clsDOBarcodeRetail
            Dim dr As DataRow
            Dim objItem As clsDEItem
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            Dim intU As Integer = 0
            Dim objData As New clsDOLabelData
            Dim strSource As String = ""
            Dim intUPC As Integer = 0
            Dim strPrice As String = ""
            ' A pintPage below 1 gives a negative start index, so the first row read fails.
            If pintPage = 1 Then
                mintItems = 0
            Else
                mintItems = (((pintPage - 1) * objSheet.intRows * objSheet.intCols))
            End If
            For iR As Integer = 1 To objSheet.intRows
                For iC = 1 To objSheet.intCols
                    Dim rc As RectangleF = New RectangleF(sngX, sngY, msngLW, msngLH)
                    dr = pDT.Rows(mintItems)
                    ' The first item column is read as an integer and its text is used for the
                    ' lookup in objSettings.objItems. A non-numeric or DBNull value fails the
                    ' CType and ends the call.
                    intUPC = CType(dr(enumRtlUIColumns.inteBCItem1st), Integer)
                    objItem = objSettings.objItems.FindViaCALRODORLogic(CStr(intUPC), "None")
                    ' The price comes from the whole-item column and is normalised through Val;
                    ' for example, "12.5" becomes 12.5 and then "12.50". Text that Val cannot read
                    ' gives 0, which LoadLabelData turns into a blank retail field.
                    strPrice = CType(dr(enumRtlUIColumns.inteBCItemAll), String)
                    Dim dblPrice As Double = Val(strPrice)
                    strPrice = dblPrice.ToString("N2")
                    ' LoadLabelData rewrites the shared mobjLabelData and hands it back in
                    ' objData, so each label must be drawn before the next cell is loaded. A load
                    ' failure is rethrown with its stored message.
                    If LoadLabelData(objItem, objData, pstrBCUnit, strPrice) = False Then Throw New Exception(mstrError)
                    objBarcode.PrintRetailLabel(mobjDoc, rc, mobjSheet, objData, True)
                    sngX = sngX + msngLW + msngCS
                    mintItems = mintItems + 1
                Next
                sngX = msngLM
                sngY = sngY + msngLH + msngRS

            Next
            PrintLabelData = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelData = False
        End Try
    End Function

    ''' <summary>
    ''' Draws the logo into grid cells in reading order and stops once the number drawn exceeds
    ''' mintItems as left by the last PrintLabelData call. The loops use mintRows and mintCols,
    ''' which hold the sheet's values only after objSheet has been read.
    ''' </summary>
    Public Function PrintLabelLogo() As Boolean
        Try
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            Dim intPrint As Integer = 0
            If blnPrintLogo = True Then
                For iR As Integer = 1 To mintRows
                    For iC = 1 To mintCols
                        If intPrint > mintItems Then Return True
                        ' PrintLogo catches its own errors and records them in strError, so a bad
                        ' logo file does not stop the loop. This handler only covers exceptions
                        ' that escape PrintLogo.
                        Try
                            PrintLogo(sngX, sngY, msngLW, msngLH)
                        Catch excp As Exception
                            mstrError = "problem with logo"
                            Exit Function
                        End Try
                        sngX = sngX + msngLW + msngCS
                        intPrint = intPrint + 1
                    Next
                    sngX = msngLM
                    sngY = sngY + msngLH + msngRS
                Next
            End If
            PrintLabelLogo = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelLogo = False
        End Try
    End Function
    ''' <summary>
    ''' Draws logos only in the cells that hold labels on this page: pintCount minus the labels on
    ''' earlier pages. For example, 40 labels on an 8 × 4 sheet give 32 logos on page 1 and 8 on
    ''' page 2. A remainder of zero or less draws none and returns True.
    ''' </summary>
    Public Function PrintLabelLogo(ByVal pintPage As Integer, ByVal pintCount As Integer) As Boolean
        Try
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            Dim intPrint As Integer = 0
            Dim intPages As Integer = 0
            If blnPrintLogo = True Then
                ' Reading objSheet here also copies the sheet's rows and columns into mintRows and
                ' mintCols, which the loops below use.
                intPages = pintCount - ((pintPage - 1) * objSheet.intRows * objSheet.intCols)
                For iR As Integer = 1 To mintRows
                    For iC = 1 To mintCols
                        If intPrint >= intPages Then Return True
                        Try
                            PrintLogo(sngX, sngY, msngLW, msngLH)
                        Catch excp As Exception
                            mstrError = "problem with logo"
                            Exit Function
                        End Try
                        sngX = sngX + msngLW + msngCS
                        intPrint = intPrint + 1
                    Next
                    sngX = msngLM
                    sngY = sngY + msngLH + msngRS
                Next
            End If
            PrintLabelLogo = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelLogo = False
        End Try
    End Function
    ''' <summary>
    ''' Draws one field of a label layout. Row pint of pobjLD.dtData supplies the offset from the
    ''' label's corner, the text in colExample, and the font name, size and colour. For example,
    ''' colPosX 5 and colPosY 10 on a label at (9, 18) put the text box at (14, 28).
    ''' </summary>
    Public Function PrintLabelData(ByVal pint As Integer, _
                                   ByVal pobjLD As clsDOLabelData, _
                                   ByVal psngX As Single, _
                                   ByVal psngY As Single, _
                                   ByVal psngW As Single, _
                                   ByVal psngH As Single)
        Try
            Dim sngX As Single = CType(pobjLD.dtData.Rows(pint).Item("colPosX"), Single)
            Dim sngY As Single = CType(pobjLD.dtData.Rows(pint).Item("colPosY"), Single)
            Dim strText As String = CType(pobjLD.dtData.Rows(pint).Item("colExample"), String)
            Dim strFont As String = CType(pobjLD.dtData.Rows(pint).Item("colFont"), String)
            Dim intFontSize As Single = CType(pobjLD.dtData.Rows(pint).Item("colFontSize"), Single)
            Dim rc As New RectangleF(psngX + sngX, psngY + sngY, psngW, psngH)
            Dim fnt As New Font(strFont, intFontSize)
            Dim sf As New StringFormat()
            ' Only a colour value equal to "Red" draws in red; every other value draws in black.
            If pobjLD.dtData.Rows(pint).Item("colFontColor") = "Red" Then
                objDoc.DrawString(strText, fnt, Brushes.Red, rc, sf)
            Else
                objDoc.DrawString(strText, fnt, Brushes.Black, rc, sf)
            End If

            PrintLabelData = True
        Catch excp As Exception
            mstrError = "PrintLabelData: " & excp.Message
            PrintLabelData = False
        End Try
    End Function

    ''' <summary>
    ''' Measures the footer text at the page width and raises the box top by that height so the text
    ''' ends at the page bottom. The measuring runs even when the footer is turned off.
    ''' </summary>
    Public Function PrintFooter() As Boolean
        Try
            Dim rc As RectangleF = objDoc.PageRectangle
            rc.Y = rc.Bottom - objDoc.MeasureString(strFooterPageOf, CType(mobjFontFooter, Font), rc.Width).Height
            If blnFooterPageOf = True Then
                RenderParagraph(strFooterPageOf, mobjFontFooter, rc, rc)

            End If
            PrintFooter = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintFooter = False
        End Try
    End Function
    ''' <summary>
    ''' Draws only the bare page number, 10 points above the rectangle's height; for example, y =
    ''' 782 on a 792-point page rectangle. It draws only when blnFooterPageOf is set, and it uses
    ''' the height, not the bottom, as its base.
    ''' </summary>
    Public Function PrintFooter(ByVal pintPage As Integer) As Boolean
        Try
            Dim rc As RectangleF = objDoc.PageRectangle
            rc.Y = rc.Height - 10
            If blnFooterPageOf = True Then
                RenderParagraph(pintPage.ToString(), mobjFontFooter, rc, rc)

            End If
            PrintFooter = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintFooter = False
        End Try
    End Function
    ''' <summary>
    ''' The box sits sngFooterInfoH + sngFooterInfoY above the rectangle's height. For example, a
    ''' 792-point rectangle from Y = 0 gives 792 − 25 − 20 = 747. The text is drawn only when
    ''' blnPrintInfo is set.
    ''' </summary>
    Public Function PrintFooterInfo(ByVal pintPage As Integer) As Boolean
        Try
            Dim rc As RectangleF = objDoc.PageRectangle
            ' The box moves right by sngFooterInfoX but keeps the full page width for wrapping.
            rc.X = rc.X + sngFooterInfoX
            rc.Y = rc.Height - sngFooterInfoH - sngFooterInfoY
            If blnPrintInfo = True Then
                RenderParagraph(strFooterInfo, mobjFontFooter, rc, rc)

            End If
            PrintFooterInfo = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintFooterInfo = False
        End Try
    End Function
    ''' <summary>
    ''' Adds a page to the document, and later drawing goes to it.
    ''' </summary>
    Public Function NewPage() As Boolean
        Try
            objDoc.NewPage()
            NewPage = True
        Catch excp As Exception
            mstrError = excp.Message
            NewPage = False
        End Try
    End Function
    ''' <summary>
    ''' Sets landscape when the page is wider than tall, so 11 × 8.5 turns landscape on. Only the
    ''' inch fields change here: msngPW, msngPH and the printable area keep their previous point
    ''' values until the sngPageWidth or sngPageHeight setter runs. The next objSheet read replaces
    ''' the inches with the sheet's values.
    ''' </summary>
    Public Function SetPageSize(ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        Try
            If psngWidth > psngHeight Then
                objDoc.Landscape = True
            Else
                objDoc.Landscape = False
            End If
            msngPWinches = psngWidth
            msngPHinches = psngHeight
            SetPageSize = True
        Catch excp As Exception
            mstrError = excp.Message
            SetPageSize = False
        End Try
    End Function
    ''' <summary>
    ''' Draws the logo file scaled and centred in a box placed at the cell corner plus the logo
    ''' offsets, sized sngLogoW × sngLogoH points. For example, a cell at (9, 18) with the default
    ''' offsets gets a 20 × 20 box at (19, 108). The image is loaded from disk on every call.
    ''' </summary>
    Private Function PrintLogo(ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim rc As RectangleF = New RectangleF(psngX + msngLogoX, _
                                                 psngY + msngLogoY, _
                                                  msngLogoW, _
                                                  msngLogoH)
            Dim img As Image = Image.FromFile(mstrLogoFile)
            objDoc.DrawImage(img, rc, System.Drawing.ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            PrintLogo = True
        Catch excp As Exception
            mstrError = "problem with logo: " & excp.Message
            PrintLogo = False
        End Try
    End Function
    ''' <summary>
    ''' Uses the same placement as PrintLogo, including the logo offsets and size, but draws the
    ''' image file named in pstrFile.
    ''' </summary>
    Private Function PrintGraphic(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim rc As RectangleF = New RectangleF(psngX + msngLogoX, _
                                                 psngY + msngLogoY, _
                                                  msngLogoW, _
                                                  msngLogoH)
            Dim img As Image = Image.FromFile(pstrFile)
            objDoc.DrawImage(img, rc, System.Drawing.ContentAlignment.MiddleCenter, C1.C1Pdf.ImageSizeModeEnum.Scale)
            PrintGraphic = True
        Catch excp As Exception
            mstrError = "PrintGraphic: " & excp.Message
            PrintGraphic = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the shared mobjLabelData through pdl as it stands. Casting the item column to String
    ''' makes a DBNull there fail the call with False.
    ''' </summary>
    Private Function LoadLabelData(ByVal pdr As DataRow, _
                                   ByRef pdl As clsDOLabelData, _
                                   ByVal pstrBCUnit As String)
        Try

            Dim objLabelData As clsDOLabelData = mobjLabelData
            Dim strItemNum = CType(pdr(enumRtlUIColumns.inteBCItemAll), String)

            pdl = objLabelData
            LoadLabelData = True

        Catch excp As Exception
            mstrError = excp.Message
            LoadLabelData = False
        End Try
    End Function
    ''' <summary>
    ''' Writes one item's values into the shared mobjLabelData, one dtData row per field in
    ''' enumRtlUIColumns order, and returns that same object through pdl, so the caller's own
    ''' clsDOLabelData is replaced, not filled. dtData must already hold at least 23 rows with a
    ''' colExample column. Otherwise the first missing row fails the call, and the rows written
    ''' before it stay updated.
    ''' </summary>
    Private Function LoadLabelData(ByVal pobjItem As clsDEItem, _
                                  ByRef pdl As clsDOLabelData, _
                                  ByVal pstrBCUnit As String, _
                                  ByVal pstrPrice As String)
        Try
            Dim objLabelData As clsDOLabelData = mobjLabelData
            Dim strItemNum = CType(pobjItem.strItemNum, String)
            ' Pads the item number to six digits with leading zeros, so "4521" becomes "004521".
            ' Numbers longer than six characters, and empty ones, are used as they are.
            If strItemNum.Length = 6 Then
                objLabelData.dtData.Rows(0)("colExample") = pobjItem.strItemNum
            Else
                Select Case strItemNum.Length
                    Case 5
                        objLabelData.dtData.Rows(0)("colExample") = "0" & pobjItem.strItemNum
                    Case 4
                        objLabelData.dtData.Rows(0)("colExample") = "00" & pobjItem.strItemNum
                    Case 3
                        objLabelData.dtData.Rows(0)("colExample") = "000" & pobjItem.strItemNum
                    Case 2
                        objLabelData.dtData.Rows(0)("colExample") = "0000" & pobjItem.strItemNum
                    Case 1
                        objLabelData.dtData.Rows(0)("colExample") = "00000" & pobjItem.strItemNum
                    Case Else
                        objLabelData.dtData.Rows(0)("colExample") = pobjItem.strItemNum
                End Select
            End If
            ' The two parts come from the unpadded number. "123456" gives "1234" and "56", while
            ' "4521" gives "4521" and an empty string, because Mid starting past the end returns
            ' "".
            objLabelData.dtData.Rows(1)("colExample") = Mid(pobjItem.strItemNum, 1, 4)
            objLabelData.dtData.Rows(2)("colExample") = Mid(pobjItem.strItemNum, 5, 2)
            objLabelData.dtData.Rows(3)("colExample") = pobjItem.strItemNum
            ' Row 8 always shows the price. Row 9 is blanked to a space when Val reads the price
            ' as 0, as with "0.00" or text with no leading number.
            objLabelData.dtData.Rows(8)("colExample") = Format(Val(pstrPrice), "0.00")
            If Val(pstrPrice) = 0 Then
                objLabelData.dtData.Rows(9)("colExample") = " "
            Else
                objLabelData.dtData.Rows(9)("colExample") = Format(Val(pstrPrice), "0.00")
            End If
            objLabelData.dtData.Rows(10)("colExample") = pobjItem.strItemNum
            objLabelData.dtData.Rows(11)("colExample") = pobjItem.strItemDesc
            ' Uses today's date. In a .NET custom format, "/" becomes the current culture's date
            ' separator.
            objLabelData.dtData.Rows(12)("colExample") = Format(Today(), "MM/dd/yyyy")
            objLabelData.dtData.Rows(13)("colExample") = pobjItem.strUM1
            objLabelData.dtData.Rows(14)("colExample") = pobjItem.strQM1
            objLabelData.dtData.Rows(15)("colExample") = pobjItem.strUM2
            objLabelData.dtData.Rows(16)("colExample") = pobjItem.strQM2
            objLabelData.dtData.Rows(17)("colExample") = pobjItem.strUM3
            objLabelData.dtData.Rows(18)("colExample") = pobjItem.strQM3
            objLabelData.dtData.Rows(19)("colExample") = pobjItem.strUM4
            objLabelData.dtData.Rows(20)("colExample") = pobjItem.strQM4
            ' Row 21 (inteSize) is always a single space. Blanked rows here use a space rather
            ' than an empty string.
            objLabelData.dtData.Rows(21)("colExample") = " "
            If pobjItem.strRtlPakDesc.Length = 0 Then
                objLabelData.dtData.Rows(22)("colExample") = " "
            Else
                objLabelData.dtData.Rows(22)("colExample") = pobjItem.strRtlPakDesc
            End If
            ' Chooses which of the item's four UPCs feeds rows 4 to 7. A pstrBCUnit of 1 to 4
            ' picks that UPC, and any other value, including 0 or non-numeric text, falls back to
            ' the second. Rows 5 and 6 split the UPC into characters 1–5 and 6–10, so
            ' "012345678905" gives "01234" and "56789".
            Select Case Val(pstrBCUnit)
                Case 1
                    objLabelData.dtData.Rows(4)("colExample") = pobjItem.strUPC1
                    objLabelData.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC1, 1, 5)
                    objLabelData.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC1, 6, 5)
                    objLabelData.dtData.Rows(7)("colExample") = pobjItem.strUPC1
                Case 2
                    objLabelData.dtData.Rows(4)("colExample") = pobjItem.strUPC2
                    objLabelData.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC2, 1, 5)
                    objLabelData.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC2, 6, 5)
                    objLabelData.dtData.Rows(7)("colExample") = pobjItem.strUPC2
                Case 3
                    objLabelData.dtData.Rows(4)("colExample") = pobjItem.strUPC3
                    objLabelData.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC3, 1, 5)
                    objLabelData.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC3, 6, 5)
                    objLabelData.dtData.Rows(7)("colExample") = pobjItem.strUPC3
                Case 4
                    objLabelData.dtData.Rows(4)("colExample") = pobjItem.strUPC4
                    objLabelData.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC4, 1, 5)
                    objLabelData.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC4, 6, 5)
                    objLabelData.dtData.Rows(7)("colExample") = pobjItem.strUPC4
                Case Else
                    objLabelData.dtData.Rows(4)("colExample") = pobjItem.strUPC2
                    objLabelData.dtData.Rows(5)("colExample") = Mid(pobjItem.strUPC2, 1, 5)
                    objLabelData.dtData.Rows(6)("colExample") = Mid(pobjItem.strUPC2, 6, 5)
                    objLabelData.dtData.Rows(7)("colExample") = pobjItem.strUPC2
            End Select

            pdl = objLabelData
            LoadLabelData = True

        Catch excp As Exception
            mstrError = excp.Message
            LoadLabelData = False
        End Try
    End Function
    ''' <summary>
    ''' Draws the same mobjLabelData into every cell, so all labels on the page are identical.
    ''' mintItems still moves to the first index after this page.
    ''' </summary>
    Function PrintLabelData(ByVal pintPage As Integer) As Boolean
        Try
            Dim objBarcode As New clsDOBarcodeRetail
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            Dim intU As Integer = 0
            Dim strSource As String = ""
            Dim intUPC As Integer = 0

            If pintPage = 1 Then
                mintItems = 0
            Else
                mintItems = (((pintPage - 1) * objSheet.intRows * objSheet.intCols))
            End If
            For iR As Integer = 1 To objSheet.intRows
                For iC = 1 To objSheet.intCols
                    Dim rc As RectangleF = New RectangleF(sngX, sngY, msngLW, msngLH)
                    objBarcode.PrintRetailLabel(mobjDoc, rc, mobjSheet, mobjLabelData, True)
                    sngX = sngX + msngLW + msngCS
                    mintItems = mintItems + 1
                Next
                sngX = msngLM
                sngY = sngY + msngLH + msngRS

            Next
            PrintLabelData = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelData = False
        End Try

    End Function
    ''' <summary>
    ''' Draws a single label for pobjItem in the top-left cell only. mintItems is set to the page's
    ''' first index but is not advanced.
    ''' </summary>
    Function PrintLabelData(ByVal pintPage As Integer, _
                             ByRef pobjItem As clsDEItem, _
                             ByVal pstrBCUnit As Integer, _
                             ByVal pstrPrice As String) As Boolean
        Try

            Dim objBarcode As New clsDOBarcodeRetail
            Dim intItem As Integer
            Dim sngX As Single = msngLM
            Dim sngY As Single = msngTM
            Dim intU As Integer = 0
            Dim objData As New clsDOLabelData
            Dim strSource As String = ""
            Dim intUPC As Integer = 0

            If pintPage = 1 Then
                mintItems = 0
            Else
                mintItems = (((pintPage - 1) * objSheet.intRows * objSheet.intCols))
            End If
            Dim rc As RectangleF = New RectangleF(sngX, sngY, msngLW, msngLH)

            Dim objItem As clsDEItem = pobjItem
            ' A non-numeric item number falls back to 999999 rather than failing the call.
            Try
                intItem = CInt(objItem.strItemNum)
            Catch excp As Exception
                intItem = 999999
            End Try

            If LoadLabelData(objItem, objData, pstrBCUnit, pstrPrice) = False Then Throw New Exception(mstrError)
            objBarcode.PrintRetailLabel(mobjDoc, rc, mobjSheet, objData, True)
            PrintLabelData = True
        Catch excp As Exception
            mstrError = excp.Message
            PrintLabelData = False
        End Try

    End Function

    ''' <summary>
    ''' Wraps text to rc's width, starts a new page when the wrapped height would pass rcPage's
    ''' bottom, and returns rc moved below the drawn text. Every caller here passes the same
    ''' rectangle twice, so the page break happens only for text taller than that rectangle.
    ''' </summary>
    Private Function RenderParagraph(ByVal text As String, ByVal font As Font, ByVal rc As RectangleF, ByVal rcPage As RectangleF) As RectangleF
        ' measure the paragraph
        Dim sz As SizeF = objDoc.MeasureString(text, font, rc.Width)

        ' make sure we don't continue past page boundaries
        rc.Height = sz.Height
        If (rc.Bottom > rcPage.Bottom) Then
            ' start new page
            objDoc.NewPage()
            rc.Y = rcPage.Top
        End If

        ' render the paragraph
        objDoc.DrawString(text, font, Brushes.Black, rc)

        ' prepare for next paragraph
        rc.Offset(0, rc.Height)

        Return rc

    End Function
End Class
