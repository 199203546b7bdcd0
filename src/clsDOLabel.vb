' Holds one label sheet layout: page size, a grid of rows and columns, label size, spacing between
' labels, the four margins, and two print flags, with defaults of 13 rows by 4 columns. Load and
' Save hand off to private XML routines that map each field to a child of a root element with the
' same name. Both routines join a file name that begins with DO to the shared label sheet folder.
' ShowPage draws the current values into a GIF preview and returns its path. Failures are not
' thrown: methods return False or a path and leave the message in strError.
Imports System.Drawing
Imports System.Xml
Imports System.Xml.Linq
Public Class clsDOLabel

#Region "Class Level Variables"

    ''' <summary>
    ''' Written as the Dialog element on save and replaced from it on load; no property exposes it.
    ''' </summary>
    Private mstrDialog As String = "DOLabel"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mintIndex As Integer = 0
    ''' <summary>
    ''' Set from the PathFile element on load, but Save writes the path it is given rather than this
    ''' value.
    ''' </summary>
    Private mstrPathFile As String = ""
    Private mstrDescription As String = ""

    ''' <summary>
    ''' Defaults fit an 8.5 by 11 page: 4 columns take 4 * 1.8125 + 3 * 0.0625 = 7.4375 plus 0.5 of
    ''' side margins, and 13 rows take 9.75 plus 0.5. All length fields share one unit, which
    ''' ShowPage scales by 25 and the Pixels properties by 72.89.
    ''' </summary>
    Private msngPgHeight As Single = 11
    Private msngPgWidth As Single = 8.5
    Private mintRows As Integer = 13
    Private mintCols As Integer = 4
    Private msngRowSpace As Single = 0
    Private msngColSpace As Single = 0.0625
    Private msngLabHeight As Single = 0.75
    Private msngLabWidth As Single = 1.8125
    Private msngMarRight As Single = 0.25
    Private msngMarLeft As Single = 0.25
    Private msngMarTop As Single = 0.25
    Private msngMarBottom As Single = 0.25

    ' Print Parameters
    Private mblnPrintPageMargin As Boolean = False
    ''' <summary>
    ''' These flags are stored and round-tripped through XML; ShowPage does not read them.
    ''' </summary>
    Private mblnPrintLabelMargin As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds the last failure message, since the methods set it instead of throwing. Nothing clears
    ''' it on success, so an older message remains after a later call succeeds.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strDescription() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal value As String)
            mstrDescription = value
        End Set
    End Property

    Public Property strPathFile() As String
        Get
            Return mstrPathFile
        End Get
        Set(ByVal value As String)
            mstrPathFile = value
        End Set
    End Property

    Public Property sngPgHeight() As Single
        Get
            Return msngPgHeight
        End Get
        Set(ByVal value As Single)
            msngPgHeight = value
        End Set
    End Property

    Public Property sngPgWidth() As Single
        Get
            Return msngPgWidth
        End Get
        Set(ByVal value As Single)
            msngPgWidth = value
        End Set
    End Property

    Public Property intRows() As Integer
        Get
            Return mintRows
        End Get
        Set(ByVal value As Integer)
            mintRows = value
        End Set
    End Property

    Public Property intCols() As Integer
        Get
            Return mintCols
        End Get
        Set(ByVal value As Integer)
            mintCols = value
        End Set
    End Property

    Public Property sngRowSpace() As Single
        Get
            Return msngRowSpace
        End Get
        Set(ByVal value As Single)
            msngRowSpace = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same 72.89 factor as the label pixel properties; the default row space of 0 gives
    ''' 0.
    ''' </summary>
    Public ReadOnly Property sngRowSpacePixels() As Single
        Get
            Try
                Return sngRowSpace * 72.89
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public Property sngColSpace() As Single
        Get
            Return msngColSpace
        End Get
        Set(ByVal value As Single)
            msngColSpace = value
        End Set
    End Property

    Public Property sngLabHeight() As Single
        Get
            Return msngLabHeight
        End Get
        Set(ByVal value As Single)
            msngLabHeight = value
        End Set
    End Property

    Public Property sngLabWidth() As Single
        Get
            Return msngLabWidth
        End Get
        Set(ByVal value As Single)
            msngLabWidth = value
        End Set
    End Property

    ''' <summary>
    ''' The result is not rounded: the default width gives 1.8125 * 72.89, about 132.11.
    ''' </summary>
    Public ReadOnly Property sngLabWidthPixels() As Single
        Get
            Return sngLabWidth * 72.89
        End Get
    End Property

    ''' <summary>
    ''' The default height gives 0.75 * 72.89, about 54.67.
    ''' </summary>
    Public ReadOnly Property sngLabHeightPixels() As Single
        Get
            Return sngLabHeight * 72.89
        End Get
    End Property

    Public Property sngMarTop() As Single
        Get
            Return msngMarTop
        End Get
        Set(ByVal value As Single)
            msngMarTop = value
        End Set
    End Property

    Public Property sngMarBottom() As Single
        Get
            Return msngMarBottom
        End Get
        Set(ByVal value As Single)
            msngMarBottom = value
        End Set
    End Property

    Public Property sngMarLeft() As Single
        Get
            Return msngMarLeft
        End Get
        Set(ByVal value As Single)
            msngMarLeft = value
        End Set
    End Property

    Public Property sngMarRight() As Single
        Get
            Return msngMarRight
        End Get
        Set(ByVal value As Single)
            msngMarRight = value
        End Set
    End Property

    ' Printing Properties

    Public Property blnPrintPageMargin() As Boolean
        Get
            Return mblnPrintPageMargin
        End Get
        Set(ByVal value As Boolean)
            mblnPrintPageMargin = value
        End Set
    End Property

    Public Property blnPrintLabelMargin() As Boolean
        Get
            Return mblnPrintLabelMargin
        End Get
        Set(ByVal value As Boolean)
            mblnPrintLabelMargin = value
        End Set
    End Property


#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns True once the file parses, even when it has no root element and so leaves every
    ''' field unchanged; otherwise returns False with strError set.
    ''' </summary>
    Public Function Load(ByVal pstrPathFile As String) As Boolean

        Try
            ' LOAD TO THIS CLASS
            Return LoadLabelFromXML(pstrPathFile)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function LoadLabelFromXML(ByVal pstrPathFilename As String) As Boolean
        Try
            ' use passed in path if labelsheet
            If pstrPathFilename.Substring(0, 2) = "DO" Then
                pstrPathFilename = objSettings.strLabelSheetPath & "\" & pstrPathFilename
            End If

            ' INSTANTIATE XDOCUMENT
            Dim xDoc As XDocument = New XDocument

            ' IF TEMP FILE NOT FOUND RETURN
            Try
                xDoc = XDocument.Load(pstrPathFilename)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try

            'LOAD CLASS OBJECT 
            ' ADD NAMESPACE TO ALL ELEMENT REFERENCES
            Dim xNameSpace As XNamespace = ""
            Dim xnameRoot As XName = xNameSpace + "root"
            Dim xNameDialog As XName = xNameSpace + "Dialog"
            Dim xNamePathFile As XName = xNameSpace + "PathFile"
            Dim xNameDescription As XName = xNameSpace + "Description"
            Dim xNamePgHeight As XName = xNameSpace + "PgHeight"
            Dim xNamePgWidth As XName = xNameSpace + "PgWidth"
            Dim xNameRows As XName = xNameSpace + "Rows"
            Dim xNameCols As XName = xNameSpace + "Cols"
            Dim xNameRowSpace As XName = xNameSpace + "RowSpace"
            Dim xNameColSpace As XName = xNameSpace + "ColSpace"
            Dim xNameLabHeight As XName = xNameSpace + "LabHeight"
            Dim xNameLabWidth As XName = xNameSpace + "LabWidth"
            Dim xNameMarTop As XName = xNameSpace + "MarTop"
            Dim xNameMarBottom As XName = xNameSpace + "MarBottom"
            Dim xNameMarLeft As XName = xNameSpace + "MarLeft"
            Dim xNameMarRight As XName = xNameSpace + "MarRight"
            Dim xNamePrintLabelMargin As XName = xNameSpace + "PrintLabelMargin"
            Dim xNamePrintPageMargin As XName = xNameSpace + "PrintPageMargin"

            ' POPULATE CLASS FIELDS
            For Each elemFile As XElement In xDoc.Descendants(xnameRoot)
                mstrDialog = elemFile.Elements(xNameDialog).Value
                mstrPathFile = elemFile.Elements(xNamePathFile).Value
                mstrDescription = elemFile.Elements(xNameDescription).Value
                ' XmlConvert parses culture-invariant text, which matches how XElement wrote the
                ' Single values in Save, so decimal points read back the same under any regional
                ' setting.
                msngPgHeight = XmlConvert.ToSingle(elemFile.Elements(xNamePgHeight).Value)
                msngPgWidth = XmlConvert.ToSingle(elemFile.Elements(xNamePgWidth).Value)
                mintRows = CInt(elemFile.Elements(xNameRows).Value)
                mintCols = CInt(elemFile.Elements(xNameCols).Value)
                msngRowSpace = XmlConvert.ToSingle(elemFile.Elements(xNameRowSpace).Value)
                msngColSpace = XmlConvert.ToSingle(elemFile.Elements(xNameColSpace).Value)
                msngLabHeight = XmlConvert.ToSingle(elemFile.Elements(xNameLabHeight).Value)
                msngLabWidth = XmlConvert.ToSingle(elemFile.Elements(xNameLabWidth).Value)
                msngMarTop = XmlConvert.ToSingle(elemFile.Elements(xNameMarTop).Value)
                msngMarBottom = XmlConvert.ToSingle(elemFile.Elements(xNameMarBottom).Value)
                msngMarLeft = XmlConvert.ToSingle(elemFile.Elements(xNameMarLeft).Value)
                msngMarRight = XmlConvert.ToSingle(elemFile.Elements(xNameMarRight).Value)
                ' CBool accepts the true and false text that XElement writes for Boolean content.
                mblnPrintLabelMargin = CBool(elemFile.Elements(xNamePrintLabelMargin).Value)
                mblnPrintPageMargin = CBool(elemFile.Elements(xNamePrintPageMargin).Value)
            Next 'file

            ' EXIT FUNCTION
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True after the file is written; on failure strError holds the message and the result
    ''' is False.
    ''' </summary>
    Public Function Save(ByVal pstrPathFile As String) As Boolean

        Try
            'SAVE THIS CLASS OBJECT TO XML FILE
            Return SaveLabelToXML(pstrPathFile)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function SaveLabelToXML(ByVal pstrPathFile As String) As Boolean
        Try
            ' use passed in path if labelsheet
            If pstrPathFile.Substring(0, 2) = "DO" Then
                pstrPathFile = objSettings.strLabelSheetPath & "\" & pstrPathFile
            End If

            ' STEP 1: INSTANTIATE XDOCUMENT 
            Dim xDoc As XDocument = New XDocument(New XDeclaration("1.0", Nothing, Nothing))

            ' ADD NAMESPACE TO ALL ELEMENT REFERENCES
            Dim xNameSpace As XNamespace = ""
            Dim xnameRoot As XName = xNameSpace + "root"
            Dim xNameDialog As XName = xNameSpace + "Dialog"
            Dim xNamePathFile As XName = xNameSpace + "PathFile"
            Dim xNameDescription As XName = xNameSpace + "Description"
            Dim xNamePgHeight As XName = xNameSpace + "PgHeight"
            Dim xNamePgWidth As XName = xNameSpace + "PgWidth"
            Dim xNameRows As XName = xNameSpace + "Rows"
            Dim xNameCols As XName = xNameSpace + "Cols"
            Dim xNameRowSpace As XName = xNameSpace + "RowSpace"
            Dim xNameColSpace As XName = xNameSpace + "ColSpace"
            Dim xNameLabHeight As XName = xNameSpace + "LabHeight"
            Dim xNameLabWidth As XName = xNameSpace + "LabWidth"
            Dim xNameMarTop As XName = xNameSpace + "MarTop"
            Dim xNameMarBottom As XName = xNameSpace + "MarBottom"
            Dim xNameMarLeft As XName = xNameSpace + "MarLeft"
            Dim xNameMarRight As XName = xNameSpace + "MarRight"
            Dim xNamePrintLabelMargin As XName = xNameSpace + "PrintLabelMargin"
            Dim xNamePrintPageMargin As XName = xNameSpace + "PrintPageMargin"

            ' STEP 2 ADD XElements
            With xDoc

                ' Element names and order mirror the reader. PathFile records the resolved path
                ' passed in, so when the name began with DO, a later load sets strPathFile to the
                ' full path.
                .Add(New XElement(xnameRoot, _
                                  New XElement(xNameDialog, mstrDialog), _
                                  New XElement(xNamePathFile, pstrPathFile), _
                                  New XElement(xNameDescription, mstrDescription), _
                                  New XElement(xNamePgHeight, msngPgHeight), _
                                  New XElement(xNamePgWidth, msngPgWidth), _
                                  New XElement(xNameRows, mintRows), _
                                  New XElement(xNameCols, mintCols), _
                                  New XElement(xNameRowSpace, msngRowSpace), _
                                  New XElement(xNameColSpace, msngColSpace), _
                                  New XElement(xNameLabHeight, msngLabHeight), _
                                  New XElement(xNameLabWidth, msngLabWidth), _
                                  New XElement(xNameMarTop, msngMarTop), _
                                  New XElement(xNameMarBottom, msngMarBottom), _
                                  New XElement(xNameMarLeft, msngMarLeft), _
                                  New XElement(xNameMarRight, msngMarRight), _
                                  New XElement(xNamePrintLabelMargin, mblnPrintLabelMargin), _
                                  New XElement(xNamePrintPageMargin, mblnPrintPageMargin)))

            End With

            ' save
            Dim xmlfile As XDocument = xDoc
            ' False means overwrite, so an existing file at this path is replaced rather than
            ' appended to.
            My.Computer.FileSystem.WriteAllText(pstrPathFile, xmlfile.ToString(), False)
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the page at 25 pixels per unit, then the margin box, then a grid of label outlines,
    ''' saves the image as Page.gif in the label sheet folder and returns that path. With the
    ''' defaults, the 8.5 by 11 page becomes 212 by 275 pixels, because storing 212.5 in an Integer
    ''' rounds to even.
    ''' </summary>
    Public Function ShowPage() As String
        Dim strImagePath As String = objSettings.strLabelSheetPath & "\Page.gif"
        Dim bm As Bitmap = Nothing
        Dim objGraphic As Graphics = Nothing
        Dim pn As Pen = Nothing
        Try

            Const intLeft As Integer = 0
            Const intTop As Integer = 0
            Dim intWidth As Integer = (sngPgWidth * 25)
            Dim intHeight As Integer = (sngPgHeight * 25)
            bm = New Bitmap(intWidth, intHeight)
            objGraphic = Graphics.FromImage(bm)
            Using brBack As New SolidBrush(Color.Bisque)
                objGraphic.FillRectangle(brBack, intLeft, intTop, intWidth, intHeight)
            End Using

            ' DRAW PEN
            pn = New Pen(Color.Black, 1)

            ' DRAW MARGIN
            Dim intMarLeft As Integer = (intLeft + (sngMarLeft * 25))
            ' Margins of 0.25 become 6.25 pixels and are stored as 6. The margin width is 212 -
            ' 6.25 - 6.25 = 199.5, which rounds to 200, and the height is 275 - 12.5 = 262.5,
            ' which rounds to 262.
            Dim intMarTop As Integer = (intTop + (sngMarTop * 25))
            Dim intMarWidth As Integer = (intWidth - (sngMarRight * 25) - (sngMarLeft * 25))
            Dim intMarHeight As Integer = (intHeight - (sngMarBottom * 25) - (sngMarTop * 25))
            objGraphic.DrawRectangle(pn, intMarLeft, intMarTop, intMarWidth, intMarHeight)

            ' DRAW LABELS ASSIGN
            Dim intLabLeft As Integer = intMarLeft
            Dim intLabTop As Integer = intMarTop
            ' A 1.8125 by 0.75 label becomes 45 by 19 pixels, from 45.3125 and 18.75 after
            ' rounding.
            Dim intLabWidth As Integer = (sngLabWidth * 25)
            Dim intLabHeight As Integer = (sngLabHeight * 25)
            Dim intX As Integer = intLabWidth
            Dim intY As Integer = intLabHeight
            ' Labels start at the margin corner and are laid out left to right, then top to
            ' bottom. No check keeps them inside the margin box or the bitmap.
            For i As Integer = 1 To intRows
                For j As Integer = 1 To intCols
                    objGraphic.DrawRectangle(pn, intLabLeft, intLabTop, intX, intY)
                    ' Label width plus column space is added as a Single and stored back as an
                    ' Integer, so rounding happens at every column. With the defaults, the left
                    ' edges go 6, 53 (from 52.5625), 100 and 147, and the fourth label ends at
                    ' 192.
                    intLabLeft = intLabLeft + (intLabWidth + (sngColSpace * 25))
                    intX = intLabWidth
                Next j
                ' Each row restarts at the left margin and moves down by label height plus row
                ' space, which is 19 pixels with the defaults. Rows therefore start at 6, 25 and
                ' so on, with the thirteenth at 234 and its bottom at 253.
                intLabLeft = intMarLeft
                intX = intLabWidth
                intLabTop = intLabTop + (intLabHeight + (sngRowSpace * 25))
                intY = intLabHeight
            Next i

            ' POPULATE IMAGE PATH
            Dim dtm As String = Now.TimeOfDay.ToString()
            ' Removing the separators turns a time such as 14:03:27.1234567 into 1403271234567,
            ' which names the fallback file if Page.gif cannot be written.
            dtm = dtm.Replace(".", "")
            dtm = dtm.Replace(":", "")

            ' SAVE BITMAP 
            Try
                bm.Save(strImagePath, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                mstrError = ex.Message
                ' The timestamp goes just before the extension. If this second save also throws,
                ' the outer Catch returns the timestamped path.
                strImagePath = strImagePath.Replace(".gif", dtm & ".gif")
                bm.Save(strImagePath, System.Drawing.Imaging.ImageFormat.Gif)
            End Try

            Return strImagePath
        Catch ex As Exception
            ' The path is returned even after an error, so a returned path on its own does not
            ' show that the image was written; strError does.
            mstrError = ex.Message
            Return strImagePath
        Finally
            ' The bitmap and drawing objects can be disposed here because only the file path
            ' leaves the method.
            If pn IsNot Nothing Then pn.Dispose()
            If objGraphic IsNot Nothing Then objGraphic.Dispose()
            If bm IsNot Nothing Then bm.Dispose()
        End Try

    End Function

#End Region

End Class  'clsDOLabel
