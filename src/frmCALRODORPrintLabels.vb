''' <summary>
''' Shows an order's export batch in a grid and prints label sheets for it as PDF files. Dialog_Load
''' must be called with the order first: it loads the batch file named by the order into dgItems,
''' fills the label sheet and label version combo boxes, then shows the form modally. Picking a
''' sheet sets the selected label on the shared labels object, and picking a version loads label
''' data from an XML file; the two print buttons hand both to the shared PDF report object. The
''' blank button draws one page of empty label borders, while the labels button spreads the grid
''' rows over as many pages as the sheet's rows times columns require. Every handler that catches an
''' error keeps its message in mstrError, and some also show it in a message box.
''' </summary>
Public Class frmCALRODORPrintLabels
    Private mobjOrder As clsCALRODOROrder
    Private mstrError As String = ""
    ''' <summary>
    ''' Read from the settings when the form is created; both PDF files are written to this folder.
    ''' </summary>
    Private mstrLocalFolder As String = objSettings.strLocalImportPath

    Private mobjLabelSheet As New clsDOOrderSheet
    Private mobjPDF As New clsDOPDFReport

    ''' <summary>
    ''' Used both directly and through objLabels, which creates the object on first read.
    ''' </summary>
    Private WithEvents mclsLabels As clsDOLabels
    Private mobjLabelVersions As clsDOLabelVersions
    Private mobjLabelData As clsDOLabelData

#Region "Form Specific"
    Public Sub Dialog_Load(ByVal pobjOrder As clsCALRODOROrder)
        Try

            If IsNothing(mobjOrder) Then mobjOrder = New clsCALRODOROrder
            mobjOrder = pobjOrder

            'load the order to export from the file
            Dim dt As New DataTable
            dgItems.DataSource = New DataTable

            'get the entire file
            Dim DEBatch As New clsDEBatches
            ' The batch path joins the export path and the order's old file name; if loading
            ' fails, the catch runs and ShowDialog is skipped, so the form never appears.
            Dim strFile As String = objSettings.strLocalExportPath & "\" & mobjOrder.mstrOldFileName
            DEBatch.Load(strFile)
            dgItems.DataSource = DEBatch.dt

            FillLabelsCBO(cboLabelSheet)
            FillVersionCBO(cboLabelVersion)

            ' ShowDialog blocks, so Dialog_Load returns only after the user closes the form.
            ShowDialog()


        Catch ex As Exception
            mstrError = ex.Message
            MsgBox("***Error: " & mstrError)
        End Try

    End Sub

    
#End Region

#Region "Labels CBO"

    Public Property objLabels() As clsDOLabels
        Get
            If mclsLabels Is Nothing Then mclsLabels = New clsDOLabels
            Return mclsLabels
        End Get
        Set(ByVal value As clsDOLabels)
            mclsLabels = value
        End Set
    End Property

    Public Function FillLabelsCBO( _
        ByRef pcbx As ComboBox _
        ) As Boolean
        '----------------------------------------------------------
        'Fill the label sheet selection CBO with available label sheets
        '----------------------------------------------------------
        Try
            If IsNothing(mclsLabels) Then mclsLabels = New clsDOLabels
            ' Clearing first keeps repeated calls from adding duplicate entries; on error the
            ' function returns False with the message in mstrError.
            pcbx.Items.Clear()
            mclsLabels.PopulateCBO(pcbx)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub cboLabelSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelSheet.SelectedIndexChanged
        ' The file name and index are set before objSelectedLabel is read, since the index decides
        ' which label the description comes from.
        objLabels.strFilename = cboLabelSheet.SelectedItem
        objLabels.intSelectedLabel = cboLabelSheet.SelectedIndex
        lblSheet.Text = objLabels.objSelectedLabel.strDescription
        ShowLabel()
    End Sub

    Private Sub ShowLabel()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Label Version CBO"

    Public Function FillVersionCBO( _
        ByRef pcbx As ComboBox _
        ) As Boolean
        '----------------------------------------------------------
        'Fill the label version selection CBO with available versions
        '----------------------------------------------------------
        Try
            If IsNothing(mobjLabelVersions) Then mobjLabelVersions = New clsDOLabelVersions
            ' Cleared first for the same reason as the label sheet list.
            pcbx.Items.Clear()
            mobjLabelVersions.PopulateCBO(pcbx)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    Private Sub cboLabelVersion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelVersion.SelectedIndexChanged
        Try
            ' The version text is stored and also used as the XML file name for the label data;
            ' load errors are kept in mstrError without a message.
            mobjLabelVersions.intSelectedVersion = cboLabelVersion.SelectedIndex
            mobjLabelVersions.strSelectedVersion = cboLabelVersion.Text
            'load the label data
            If IsNothing(mobjLabelData) Then mobjLabelData = New clsDOLabelData
            mobjLabelData.LoadFromXMLFile(cboLabelVersion.Text)

        Catch ex As Exception
            mstrError = ex.Message

        End Try
    End Sub
#End Region

#Region "PDF Labels"

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        PrintBlankLabelSheet()

    End Sub

    Private Function PrintBlankLabelSheet() As Boolean
        '----------------------------------------------------------
        'print the blank table from the selected label sheet
        '----------------------------------------------------------
        Dim strFile As String = "DEBlankLabels.pdf"
        Dim strPathFile As String = mstrLocalFolder & "\" & strFile
        mstrError = ""

        Try
            'delete the file if it exists
            Try
                ' A failed delete is recorded but does not stop the run; the later Save then meets
                ' the existing file.
                If System.IO.File.Exists(strPathFile) Then System.IO.File.Delete(strPathFile)
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            mobjPDF.objSheet = mclsLabels.objSelectedLabel

            Dim pblnPageOrder As Boolean
            Dim pblnMargin As Boolean
            ' The sheet's two margin flags are saved, forced to True so the blank page shows every
            ' border, and set back after the PDF is opened.
            pblnPageOrder = mobjPDF.objSheet.blnPrintPageMargin
            pblnMargin = mobjPDF.objSheet.blnPrintLabelMargin
            mobjPDF.objSheet.blnPrintPageMargin = True
            mobjPDF.objSheet.blnPrintLabelMargin = True

            mobjPDF.PrintDocmentInfo()
            mobjPDF.SetPageSize(objLabels.objSelectedLabel.sngPgWidth, objLabels.objSelectedLabel.sngPgHeight)
            ' Landscape when the page is wider than tall, else when a label is wider than tall;
            ' e.g. an 8.5 x 11 page with 4 x 2 labels turns landscape through the second test.
            If mobjPDF.sngPageHeight < mobjPDF.sngPageWidth Then
                mobjPDF.objDoc.Landscape = True
            ElseIf objLabels.objSelectedLabel.sngLabHeight < objLabels.objSelectedLabel.sngLabWidth Then
                mobjPDF.objDoc.Landscape = True
            End If

            'set the number of labels
            mobjPDF.intItems = (mobjPDF.objSheet.intRows * mobjPDF.objSheet.intCols)

            ' One page only, so the footer gets page 1.
            For i As Integer = 1 To 1 'print 1 page

                ' The blank sheet prints the company header and page-of footer, while the order
                ' labels turn both off.
                mobjPDF.blnHeaderCompany = True
                mobjPDF.PrintHeader()
                mobjPDF.PrintMarginBorder()
                mobjPDF.PrintLabelBorders()

                mobjPDF.blnFooterPageOf = True
                mobjPDF.PrintFooter(i)
            Next

            mobjPDF.objDoc.Save(strPathFile)

            OpenDocument(strPathFile)

            mobjPDF.objSheet.blnPrintPageMargin = pblnPageOrder
            mobjPDF.objSheet.blnPrintLabelMargin = pblnMargin
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox("***Error: " & mstrError)
        End Try
    End Function


    Private Sub btnLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabels.Click
        PrintOrderLabels(dgItems)

    End Sub


    ''' <summary>
    ''' Fills labels from the grid rows, a full sheet per page, and saves the PDF under a name
    ''' holding the order number, so each order gets its own file.
    ''' </summary>
    Private Function PrintOrderLabels(ByVal pdg As DataGridView) As Boolean
        '----------------------------------------------------------
        'print the labels to go on the shelf
        '----------------------------------------------------------
        Dim strFile As String = "DEOrderLabels" & mobjOrder.mstrOrderNumber & ".pdf"
        Dim strPathFile As String = mstrLocalFolder & "\" & strFile

        mstrError = ""
        Try

            Dim objItem As New clsDEItem
            Dim strSort As String = ""
            Dim lngItem As Short = 0
            Dim strKey As String = ""
            Dim intStart As Integer = 1

            Dim intEnd As Integer = 0
            'get the total number of stickers to print
            Dim intTotal As Integer = pdg.Rows.Count

            Dim intItems As Integer = objLabels.objSelectedLabel.intCols * objLabels.objSelectedLabel.intRows
            ' Pages are rows over labels per sheet, rounded up: 25 rows on a 3 x 10 sheet need 1
            ' page, 31 need 2; an empty grid still gets one page.
            intEnd = CInt(Math.Ceiling(intTotal / intItems))
            If intEnd < 1 Then intEnd = 1

            ' Setting intItems starts a new document, so it comes before the document settings.
            mobjPDF.intItems = intTotal
            mobjPDF.PrintDocmentInfo()
            mobjPDF.objSheet = mclsLabels.objSelectedLabel
            mobjPDF.SetPageSize(objLabels.objSelectedLabel.sngPgWidth, objLabels.objSelectedLabel.sngPgHeight)
            If mobjPDF.sngPageHeight < mobjPDF.sngPageWidth Then
                mobjPDF.objDoc.Landscape = True
            End If
            ' Unlike the blank sheet, both tests run on their own, which gives the same result.
            If objLabels.objSelectedLabel.sngLabHeight < objLabels.objSelectedLabel.sngLabWidth Then
                mobjPDF.objDoc.Landscape = True
            End If

            For i As Integer = 1 To intEnd

                ' The document starts with one page, so only later pages are added.
                If i > 1 Then mobjPDF.NewPage()

                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader()
                mobjPDF.PrintMarginBorder()
                mobjPDF.PrintLabelBorders()

                'set the grid to a datatable so I can use it here, 
                mobjPDF.objLabelData = mobjLabelData
                ' The label data from the chosen version is attached before each page; the grid's
                ' DataSource is the batch table loaded in Dialog_Load, and the page number picks
                ' that page's rows.
                mobjPDF.PrintLabelData(i, pdg.DataSource, lngItem)
                ' Gets the page number and the total row count set above.
                mobjPDF.PrintLabelLogo(i, mobjPDF.intItems)

                mobjPDF.blnFooterPageOf = False
                mobjPDF.PrintFooter(i)

            Next

            mobjPDF.objDoc.Save(strPathFile)

            ' Opened only after a successful save; any failure goes to the catch, which shows the
            ' message and returns False.
            OpenDocument(strPathFile)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox("***Error: " & mstrError)
            Return False
        End Try
    End Function
#End Region

End Class
