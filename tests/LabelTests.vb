Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Pdf.IO

''' <summary>
''' The Label Printing screen (Maintenance > Label Printing), behind its licence check, and the
''' report PDFs the other screens export.
''' </summary>
Public Class LabelTests
    ''' <summary>
    ''' xUnit creates a new instance of the class for every test, so Fresh runs before each test and
    ''' every test starts from the state it sets up.
    ''' </summary>
    Public Sub New()
        Fresh()
    End Sub

#Region "Helpers"
    ''' <summary>Opens the screen as the program does: main window, Maintenance > Label Printing.</summary>
    Private Shared Function OpenLabels() As frmCALRODORLabels
        ' Goes through the menu item of the main window's default instance rather than creating
        ' the form directly, so the steps the program takes when the screen opens, including the
        ' licence notice, run here too.
        Dim frmMain As frmDACmain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        frmMain.Show()
        Pump(200)
        frmMain.LabelPrintingToolStripMenuItem.PerformClick()
        Dim frm As frmCALRODORLabels = Nothing
        ' The condition finds the open screen and also stores it in frm, so the form returned is
        ' the one seen when the wait succeeded. If it never becomes visible, the test fails here.
        Assert.True(WaitFor(Function()
                                frm = OpenForm(Of frmCALRODORLabels)()
                                Return frm IsNot Nothing AndAlso frm.Visible
                            End Function))
        Pump(200)
        Return frm
    End Function

    ''' <summary>Runs a handler of the screen, as its control would.</summary>
    Private Shared Sub Handle(ByVal frm As frmCALRODORLabels, ByVal pstrHandler As String)
        ' Handlers are found by name among public and non-public instance methods. A name with an
        ' underscore is taken as an event handler and gets a null sender and EventArgs.Empty. Any
        ' other name, such as loadBatches or LoadLogoSettings, is invoked with no arguments, so
        ' that method must take none. A name that doesn't exist makes GetMethod return Nothing,
        ' and the call then throws.
        GetType(frmCALRODORLabels).GetMethod(pstrHandler, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(frm, If(pstrHandler.Contains("_"), New Object() {Nothing, EventArgs.Empty}, New Object() {}))
        Pump(50)
    End Sub

    ''' <summary>
    ''' The screen reports results on the main window's status label, and tests read them here, e.g.
    ''' "Sheets updated.".
    ''' </summary>
    Private Shared Function Status() As String
        Return Global.VelveRo.My.MyProject.Forms.frmDACmain.lblMessage.Text
    End Function

    ''' <summary>A sheet layout as clsDOLabel reads it (sizes in inches).</summary>
    Private Shared Function SheetXml(ByVal pstrDesc As String, ByVal pgW As String, ByVal pgH As String, ByVal rows As Integer, ByVal cols As Integer, ByVal labW As String, ByVal labH As String, ByVal margin As String) As String
        ' The placeholders are not in parameter order: {1} is the page width and {2} the height,
        ' {5} the label width and {6} its height. Row and column gaps are fixed at 0.25 and 0.5
        ' inch, and one margin value fills all four sides. At 72 points an inch, the Letter 2 x 2
        ' sheet becomes margin 36, label 216 x 144, gap 18 down and gap 36 across.
        Return String.Format("<root><Dialog>DOLabel</Dialog><PathFile></PathFile><Description>{0}</Description><PgHeight>{2}</PgHeight><PgWidth>{1}</PgWidth>" &
                             "<Rows>{3}</Rows><Cols>{4}</Cols><RowSpace>0.25</RowSpace><ColSpace>0.5</ColSpace><LabHeight>{6}</LabHeight><LabWidth>{5}</LabWidth>" &
                             "<MarTop>{7}</MarTop><MarBottom>{7}</MarBottom><MarLeft>{7}</MarLeft><MarRight>{7}</MarRight><PrintLabelMargin>false</PrintLabelMargin><PrintPageMargin>false</PrintPageMargin></root>",
                             pstrDesc, pgW, pgH, rows, cols, labW, labH, margin)
    End Function

    ''' <summary>
    ''' A version layout as clsDOLabelData reads it: ID1..ID23 in the row order LoadLabelData fills,
    ''' each "index;name;description;barcode type;print;font;size;colour;x;y;example;format;bold;".
    ''' </summary>
    Private Shared Function VersionXml() As String
        ' Twenty-three names, one per ID element; the name at position i becomes ID(i + 1).
        Dim strNames As String() = {"BC-Item#", "BC-Item#-1st", "BC-Item#-2nd", "BC-Item#-All", "BC-UPC#", "UPC-Item#-1st", "UPC-Item#-2nd", "BC-UPC-All", "MSRP", "Retail", "Item#", "Description",
                                    "Date", "U1UM", "U1QM", "U2UM", "U2QM", "U3UM", "U3QM", "U4UM", "U4QM", "Size", "RtlPak"}
        ' These are the five fields that print. Each spec gives barcode type, print flag, font,
        ' size, colour, x and y. Only BC-Item#-All has a barcode type (EAN8, 70 wide at x 70), so
        ' each label holds one image, and the other four print as text that ReadPdf can find.
        ' Retail is the 12-point red price at (5, 20).
        Dim colPrinted As New Dictionary(Of String, String) From {
            {"BC-Item#-1st", "None;True;Arial;8;Black;5;5"}, {"BC-Item#-All", "EAN8;True;Arial;70;Black;70;5"},
            {"Retail", "None;True;Arial;12;Red;5;20"}, {"Description", "None;True;Arial;8;Black;5;35"}, {"BC-UPC#", "None;True;Arial;8;Black;5;50"}}
        Dim sb As New System.Text.StringBuilder("<root><Dialog>DOLabelData</Dialog>")
        For i As Integer = 0 To strNames.Length - 1
            ' Every other field is written with the print flag False at 0, 0, so all 23 IDs exist
            ' but only five print.
            Dim strSpec As String = If(colPrinted.ContainsKey(strNames(i)), colPrinted(strNames(i)), "None;False;Arial;8;Black;0;0")
            ' The example and format fields stay empty and bold is False. For example, the first
            ' name gives <ID1>1;BC-Item#;BC-Item#
            ' field;None;False;Arial;8;Black;0;0;;;False;</ID1>.
            sb.AppendFormat("<ID{0}>{0};{1};{1} field;{2};;;False;</ID{0}>", i + 1, strNames(i), strSpec)
        Next
        Return sb.Append("</root>").ToString
    End Function

    ''' <summary>
    ''' ITEMS.DAT: item 123456 with units EA (UPC 012345678905) and CS (UPC 112345678902), standard
    ''' selling unit 2, and item 234567 with EA 023456789011 and CS 123456789018, standard unit 1.
    ''' </summary>
    Private Shared Sub PutItems()
        ' File.WriteAllText does not create missing folders, so the import folder is made first.
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        File.WriteAllText(objSettings.strItemPathFile, ItemLine("123456", "012345678905", "112345678902", "2") & vbCrLf & ItemLine("234567", "023456789011", "123456789018", "1") & vbCrLf)
    End Sub
    ''' <summary>
    ''' Builds one fixed-width record in which field i is padded on the right to
    ''' strIDTColumnLength(i) characters. Position 2 holds the item number, 3 the description, 4 and
    ''' 5 the units EA and CS, 16 and 17 their UPCs, 20 the size text and the last field the
    ''' standard selling unit. PadRight never shortens a value, so one longer than its column would
    ''' shift every later field.
    ''' </summary>
    Private Shared Function ItemLine(no$, upc1$, upc2$, std$) As String
        Dim strFields As String() = {"IB", "", no, "Shelf Bracket", "EA", "CS", "", "", "Y", "Y", "", "", "1", "12", "", "", upc1, upc2, "", "",
                                     "12 PK", "", "", "", "", "", "", "A", std}
        Return String.Concat(strFields.Select(Function(s, i) s.PadRight(CInt(strIDTColumnLength(i)))))
    End Function

    ''' <summary>
    ''' File names of the two sheet layouts: a letter page of four 3 x 2 inch labels, and a page of
    ''' one 2 x 1 inch label.
    ''' </summary>
    Private Const Letter2x2 As String = "RSLs2x2.xml"
    Private Const Printer2x1 As String = "RSLs2x1.xml"

    ''' <summary>
    ''' The screen with the label files already downloaded and listed (as EnableUI lists them), the
    ''' sheet chosen and the item file in place.
    ''' </summary>
    Private Shared Function Prepared(ByVal pstrSheet As String) As frmCALRODORLabels
        ' Writes the files the download buttons would otherwise fetch, then fills both combo boxes
        ' directly because nothing came through the screen. The sheet is selected by file name
        ' last, after the lists are filled, so its selection shows that sheet's description.
        Directory.CreateDirectory(objSettings.strLabelSheetPath)
        Directory.CreateDirectory(objSettings.strLabelVersionsPath)
        File.WriteAllText(objSettings.strLabelSheetPath & "\" & Letter2x2, SheetXml("Letter 2 x 2", "8.5", "11", 2, 2, "3", "2", "0.5"))
        File.WriteAllText(objSettings.strLabelSheetPath & "\" & Printer2x1, SheetXml("Printer 2 x 1", "2", "1", 1, 1, "2", "1", "0"))
        File.WriteAllText(objSettings.strLabelVersionsPath & "\RSLv1.xml", VersionXml())
        PutItems()
        Dim frm = OpenLabels()
        frm.FillLabelsCBO(frm.cboLabelSheet)
        frm.FillVersionCBO(frm.cboLabelVersion)
        frm.cboLabelSheet.SelectedItem = pstrSheet
        Return frm
    End Function

    ''' <summary>The Single Label tab with an item number entered and left.</summary>
    Private Shared Function SingleItem(ByVal pstrItem As String) As frmCALRODORLabels
        ' Uses the Letter sheet and the Single Label tab. Calling the Validated handler stands in
        ' for the focus leaving the item box, after which the unit list is filled for the item.
        Dim frm = Prepared(Letter2x2)
        frm.TabControl1.SelectedTab = frm.TabPage2
        Pump()
        frm.txtItemNumber.Text = pstrItem
        Handle(frm, "txtItemNumber_Validated")
        Return frm
    End Function

    ''' <summary>A 40 x 20 logo picture in the data folder.</summary>
    Private Shared Function PutLogo() As String
        ' A blank 40 x 20 picture has a 2:1 shape, so the logo tests can tell it apart from the
        ' barcode by its scaled width. The Using block disposes the bitmap once it is saved.
        Dim strLogo As String = gstrCALRODORPath & "/Logo.png"
        Using bmp As New Bitmap(40, 20)
            bmp.Save(strLogo, Drawing.Imaging.ImageFormat.Png)
        End Using
        Return strLogo
    End Function

    ''' <summary>
    ''' One page as ReadPdf decodes it, in points, with each y turned into a distance from the page
    ''' top so positions read as the program passed them.
    ''' </summary>
    Friend Class PdfSheet
        Public Width, Height As Double
        Public Title As String
        ''' <summary>Text drawn: the text, x, and its baseline from the page top.</summary>
        Public Texts As New List(Of Tuple(Of String, Double, Double))
        ''' <summary>x1, y1, x2, y2 from the page top.</summary>
        Public Lines As New List(Of Double())
        ''' <summary>x, y (top), width, height.</summary>
        Public Boxes As New List(Of Double())
        ''' <summary>
        ''' Placed images as x, top y, width and height, taken from the transform in force when the
        ''' image is drawn.
        ''' </summary>
        Public Images As New List(Of Double())
        ''' <summary>
        ''' Compares whole trimmed strings, so a search for "4.50" misses text that merely contains
        ''' it.
        ''' </summary>
        Public Function Find(ByVal pstr As String) As List(Of Tuple(Of String, Double, Double))
            Return Texts.Where(Function(t) t.Item1.Trim = pstr).ToList
        End Function
    End Class

    ''' <summary>Reads back what a saved PDF draws on each page (as PdfSharpCore writes it).</summary>
    Friend Shared Function ReadPdf(ByVal pstrFile As String) As List(Of PdfSheet)
        ' Works in two passes per page. First it builds a map from glyph code to character for
        ' each font resource, from the font's ToUnicode map. Then it walks the page's content
        ' streams operator by operator and records text, lines, boxes and images, with y measured
        ' from the page top. It follows only BT, Tf, Td, Tj, m, l, re, cm and Do, so text placed
        ' by Tm or shown by TJ is not seen.
        Dim colPages As New List(Of PdfSheet)
        Using objDoc As PdfDocument = PdfReader.Open(pstrFile, PdfDocumentOpenMode.ReadOnly)
            For Each objPage As PdfPage In objDoc.Pages
                Dim pg As New PdfSheet With {.Width = objPage.Width.Point, .Height = objPage.Height.Point, .Title = objDoc.Info.Title}
                Dim colMaps As New Dictionary(Of String, Dictionary(Of Integer, Char))
                Dim objFonts = objPage.Resources.Elements.GetDictionary("/Font")
                If objFonts IsNot Nothing Then
                    For Each strKey As String In objFonts.Elements.Keys
                        Dim colMap As New Dictionary(Of Integer, Char)
                        ' UnfilteredValue gives the stream after decompression, so the map can be
                        ' matched as ASCII text.
                        Dim strCMap As String = System.Text.Encoding.ASCII.GetString(objFonts.Elements.GetDictionary(strKey).Elements.GetDictionary("/ToUnicode").Stream.UnfilteredValue)
                        ' Reads range entries written as three hex codes with nothing between
                        ' them; each code from the first to the second maps to the third plus its
                        ' offset. For <0003><0005><0041>, the codes 3, 4 and 5 become A, B and C.
                        ' Entries in any other layout stay out of the map.
                        For Each m As Match In Regex.Matches(strCMap, "<(\w+)><(\w+)><(\w+)>")
                            Dim intFrom As Integer = Convert.ToInt32(m.Groups(1).Value, 16)
                            For g As Integer = intFrom To Convert.ToInt32(m.Groups(2).Value, 16)
                                colMap(g) = ChrW(Convert.ToInt32(m.Groups(3).Value, 16) + g - intFrom)
                            Next
                        Next
                        colMaps(strKey) = colMap
                    Next
                End If
                ' All content streams of the page are joined with a line feed between them, so the
                ' last token of one stream never runs into the first token of the next.
                Dim strContent As String = String.Concat(Enumerable.Range(0, objPage.Contents.Elements.Count).Select(Function(i) System.Text.Encoding.ASCII.GetString(objPage.Contents.Elements.GetDictionary(i).Stream.UnfilteredValue) & vbLf))
                Dim colArgs As New List(Of String)
                Dim x, y As Double, strFont As String = "", dblCm As Double() = Nothing
                Dim H As Double = pg.Height
                ' A token is a hex string, a bracketed array kept whole, or any run of non-space
                ' characters.
                For Each m As Match In Regex.Matches(strContent, "<[0-9A-Fa-f]*>|\[[^\]]*\]|\S+")
                    Dim t As String = m.Value
                    ' A bare word of letters, optionally ending in *, is an operator. Everything
                    ' else, including names such as /F0, is an operand collected until the next
                    ' operator.
                    If Not Regex.IsMatch(t, "^[A-Za-z]+\*?$") Then
                        colArgs.Add(t)
                        Continue For
                    End If
                    ' Operands are parsed with the invariant culture, so a decimal point reads the
                    ' same on any machine. Operands that are not numbers become 0 here and are
                    ' used only through colArgs.
                    Dim a As Double() = colArgs.Select(Function(s) If(Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing), Double.Parse(s, Globalization.CultureInfo.InvariantCulture), 0)).ToArray
                    Select Case t
                        ' BT resets the text position to the origin and Td moves it relative to
                        ' the current point, so x and y add up all moves inside one text block.
                        Case "BT" : x = 0 : y = 0
                        Case "Tf" : strFont = colArgs(0)
                        Case "Td" : x += a(0) : y += a(1)
                        Case "Tj"
                            Dim strHex As String = colArgs(0).Trim("<"c, ">"c)
                            ' Each glyph is four hex digits, looked up in the map of the font last
                            ' set by Tf. The text is stored with its baseline measured from the
                            ' top: on a 792-point page, a baseline at y 700 is recorded as 92.
                            Dim strText As String = String.Concat(Enumerable.Range(0, strHex.Length \ 4).Select(Function(i) colMaps(strFont)(Convert.ToInt32(strHex.Substring(i * 4, 4), 16))))
                            pg.Texts.Add(Tuple.Create(strText, x, H - y))
                        ' m keeps its start point in the same array that cm uses, and l draws from
                        ' that point.
                        Case "m" : dblCm = a
                        Case "l" : pg.Lines.Add({dblCm(0), H - dblCm(1), a(0), H - a(1)})
                        ' re gives the lower-left corner in PDF terms, so the top is H - y -
                        ' height. A box drawn 70 from the top and 40 high on a 792 page arrives as
                        ' y 682 and is read back as 70.
                        Case "re" : pg.Boxes.Add({a(0), H - a(1) - a(3), a(2), a(3)})
                        ' Only a full six-number matrix is kept. Do then reads the width from its
                        ' first entry, the height from its fourth and the position from the last
                        ' two, which holds for images drawn without rotation. An image 144 x 72 at
                        ' (300, 70) arrives as cm 144 0 0 72 300 650 and is read back as 300, 70,
                        ' 144, 72.
                        Case "cm" : If a.Length = 6 Then dblCm = a
                        Case "Do" : pg.Images.Add({dblCm(4), H - dblCm(5) - dblCm(3), dblCm(0), dblCm(3)})
                    End Select
                    ' Operands are dropped after every operator, handled or not, so each operator
                    ' sees only its own.
                    colArgs.Clear()
                Next
                colPages.Add(pg)
            Next
        End Using
        Return colPages
    End Function
#End Region

    <Fact>
    Public Sub OpeningTheScreenRefusesTheLicenceAndLeavesOnlyAuthorizeUsable()
        ' Fresh settings carry no licence. The screen says so, leaves only the authorization
        ' fields, Help and Cancel enabled, and keeps every working group off.
        Dim frm = OpenLabels()

        Assert.Contains(Messages, Function(s) s.StartsWith("Label Printing is licensed functionality"))
        For Each ctl As Control In {frm.txtAuthUser, frm.txtAuthPass, frm.btnAuthorize, frm.btnHelp, frm.btnCancel}
            Assert.True(ctl.Enabled, ctl.Name)
        Next
        For Each ctl As Control In {frm.grpServerSettings, frm.grpLabelSheets, frm.grpSingle, frm.grpBatches, frm.grpPrinted, frm.grpLabelLogo}
            Assert.False(ctl.Enabled, ctl.Name)
        Next
    End Sub

    <Fact>
    Public Sub EnabledUserWithoutLicenceKeyIsRefused()
        ' Label printing switched on with an expiry 100 days ahead but no licence key still keeps
        ' the screen locked and asks for authorization. The settings are saved first so the screen
        ' reads them when it opens.
        objSettings.blnLabelPrinting = True
        objSettings.strLabelExpires = FormatDateToCALRODORDate(Today.AddDays(100))

        objSettings.SaveModeSettings()
        Dim frm = OpenLabels()

        Assert.Contains("Please click the Authorize button to get the latest license key.", Messages)
        Assert.False(frm.grpSingle.Enabled)
        Assert.True(frm.btnAuthorize.Enabled)
    End Sub

    <Fact>
    Public Sub AuthorizeIsRefusedWithTheReason()
        ' With Chilkat.Ftp2.TestUnlocked False, the refusal's reason is the only message shown,
        ' the groups stay disabled and no licence key is kept.
        Chilkat.Ftp2.TestUnlocked = False
        objSettings.blnLabelPrinting = True
        objSettings.SaveModeSettings()
        Dim frm = OpenLabels()
        ' The messages are cleared after opening so the licence notice shown on open is not
        ' counted. WaitFor lets the reply arrive before the checks.
        Messages.Clear()
        frm.txtAuthUser.Text = "1234567"
        frm.txtAuthPass.Text = "secret"

        frm.btnAuthorize.PerformClick()
        WaitFor(Function() Messages.Count > 0)

        Assert.Equal({"Not a valid account."}, Messages)
        Assert.False(frm.grpSingle.Enabled)
        Assert.Equal("", objSettings.strLicenseKey)
    End Sub

    <Fact>
    Public Sub SheetsAndVersionsAreDownloadedFromTheHost()
        Dim frm = OpenLabels()
        ' Files placed in the host's OUT folder are what the two download buttons copy into the
        ' local sheet and version folders.
        UseHost()
        File.WriteAllText(Host("OUT/" & Printer2x1), SheetXml("Printer 2 x 1", "2", "1", 1, 1, "2", "1", "0"))
        File.WriteAllText(Host("OUT/" & Letter2x2), SheetXml("Letter 2 x 2", "8.5", "11", 2, 2, "3", "2", "0.5"))
        File.WriteAllText(Host("OUT/RSLv1.xml"), VersionXml())

        Handle(frm, "btnDLSheets_Click")
        Assert.Equal("Sheets updated.", Status())
        Handle(frm, "btnDLVersions_Click")
        Assert.Equal("Versions updated.", Status())

        ' The local copies are compared after TrimEnd, so trailing whitespace added on the way
        ' does not fail the test. The sheet list is sorted because its order is not what is
        ' checked.
        Assert.Equal(File.ReadAllText(Host("OUT/" & Letter2x2)), File.ReadAllText(objSettings.strLabelSheetPath & "\" & Letter2x2).TrimEnd)
        Assert.Equal(File.ReadAllText(Host("OUT/RSLv1.xml")), File.ReadAllText(objSettings.strLabelVersionsPath & "\RSLv1.xml").TrimEnd)
        Assert.Equal({Printer2x1, Letter2x2}, frm.cboLabelSheet.Items.Cast(Of String).OrderBy(Function(s) s))
        Assert.Equal({"RSLv1.xml"}, frm.cboLabelVersion.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ChoosingSheetAndVersionShowsTheSheetAndTheVersionFields()
        Dim frm = Prepared(Printer2x1)
        ' The size label shows the Description element of the chosen sheet.
        Assert.Equal("Printer 2 x 1", frm.lblLSsize.Text)

        frm.cboLabelSheet.SelectedItem = Letter2x2
        ' Clearing the version first makes choosing RSLv1.xml a real change even if it was already
        ' selected, so the version's fields get loaded.
        frm.cboLabelVersion.SelectedIndex = -1
        frm.cboLabelVersion.SelectedItem = "RSLv1.xml"

        Assert.Equal("Letter 2 x 2", frm.lblLSsize.Text)
        ' The grid lists only the fields whose print flag is True, in ID order: IDs 2, 4, 5, 10
        ' and 12.
        Dim dt As DataTable = frm.dgSingleItem.DataSource
        Assert.Equal({"BC-Item#-1st", "BC-Item#-All", "BC-UPC#", "Retail", "Description"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Field"))))
    End Sub

    <Fact>
    Public Sub SingleLabelIsPreviewedAndPrintedOnEveryLabelOfTheSheet()
        Dim frm = Prepared(Letter2x2)
        frm.TabControl1.SelectedTab = frm.TabPage2
        Pump()
        frm.txtItemNumber.Text = "123456"
        frm.txtPrice.Text = "4.5"
        ' Validating the price draws the preview at the label size in points; 3 x 2 inches is 216
        ' x 144.
        Handle(frm, "txtPrice_Validated")

        Assert.NotNull(frm.picExample.Image)
        Assert.Equal(New Size(216, 144), frm.picExample.Image.Size)

        Handle(frm, "btnPrintSingle_Click")
        Dim pages = ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Assert.Equal(1, pages.Count)
        Assert.Equal("Labels", pages(0).Title)
        ' The label cells start at x 36 and 36 + 216 + 36 = 288, and at y 36 and 36 + 144 + 18 =
        ' 198. Retail sits 5 across and 20 down inside each cell, giving 41 and 293 across and 56
        ' and 218 down. The check takes the baseline as 11 below the field top.
        Dim colRetail = pages(0).Find("4.50")
        ' one label in each cell: margin 36, label 216 x 144, gaps 36 across and 18 down
        Assert.Equal({Tuple.Create(41.0, 56.0), Tuple.Create(293.0, 56.0), Tuple.Create(41.0, 218.0), Tuple.Create(293.0, 218.0)},
                     colRetail.Select(Function(t) Tuple.Create(Math.Round(t.Item2), Math.Round(t.Item3 - 11.0))))
        ' The description prints on every label. Each label holds one image, the EAN8 barcode,
        ' since the logo is off.
        Assert.Equal(4, pages(0).Find("Shelf Bracket").Count)
        Assert.Equal(4, pages(0).Images.Count)

        ' a PDF that can't be written is reported
        File.Delete(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        ' A folder under the PDF's name blocks the write, and the failure must produce exactly one
        ' message naming the file.
        Directory.CreateDirectory(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Handle(frm, "btnPrintSingle_Click")
        Assert.Single(Messages, Function(s) s.Contains("DERetailLabels.pdf"))
    End Sub

    <Fact>
    Public Sub TheUnitChosenReachesTheLabel()
        Dim frm = SingleItem("123456")
        Assert.True(frm.cboUnit.Visible)
        ' Item 123456 lists the standard selling unit first, then EA with its UPC. Entries are
        ' trimmed before comparing because they can carry padding.
        Assert.Equal({"0-Standard Selling Unit", "1-EA -012345678905"}, frm.cboUnit.Items.Cast(Of String).Select(Function(s) s.Trim))

        frm.cboUnit.SelectedIndex = 1
        Pump()

        Assert.Equal(1, frm.cboUnit.SelectedIndex)
        Handle(frm, "btnPrintSingle_Click")
        Dim pg = ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")(0)
        ' Choosing EA prints its UPC, as plain text from BC-UPC#, on all four labels and leaves
        ' the CS UPC out.
        Assert.Equal(4, pg.Find("012345678905").Count)
        Assert.Empty(pg.Find("112345678902"))
    End Sub

    <Fact>
    Public Sub ANewItemNumberGetsTheUpcOfTheUnitShownForIt()
        Dim frm = SingleItem("123456")
        frm.cboUnit.SelectedIndex = 1
        ' the next number typed key by key, then Print takes the focus
        For i As Integer = 1 To 6
            frm.txtItemNumber.Text = "234567".Substring(0, i)
        Next
        ' Each partial number changes the text box before the single Validated call. Item 234567's
        ' standard unit is 1, its EA, so once the unit box is back on the standard entry, the EA
        ' UPC 023456789011 prints.
        Handle(frm, "txtItemNumber_Validated")

        Handle(frm, "btnPrintSingle_Click")
        Assert.Equal("0-Standard Selling Unit", frm.cboUnit.Text)
        Assert.Equal(4, ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")(0).Find("023456789011").Count)
    End Sub

    <Fact>
    Public Sub AutoBatchesOfTheCustomerAreDownloadedAndRemovedFromTheHost()
        Dim frm = OpenLabels()
        UseHost()
        ' A batch line is I, the item number, a 10-character size and an 8-character right-aligned
        ' price. Only the file named after customer 001234 belongs to this download.
        File.WriteAllText(Host("OUT/001234A1.LBL"), "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8) & vbCrLf)
        File.WriteAllText(Host("OUT/009999A1.LBL"), "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8) & vbCrLf)
        frm.txtCustNum.Text = "001234"
        ' The switch is put back in Finally so a failure in the handler does not leave it on for
        ' other tests.
        Chilkat.Ftp2.TestUnlocked = True
        Try
            Handle(frm, "btnDLBatches_Click")
        Finally
            Chilkat.Ftp2.TestUnlocked = False
        End Try

        ' Downloaded batches go to the auto-batch folder and are removed from the host, while
        ' another customer's file stays there.
        Assert.Equal("Batches updated.", Status())
        Assert.True(File.Exists(objSettings.strLabelAutoBatchesPath & "\001234A1.LBL"))
        Assert.False(File.Exists(Host("OUT/001234A1.LBL")))
        Assert.True(File.Exists(Host("OUT/009999A1.LBL")))
        Assert.Equal({"001234A1.LBL"}, frm.cboLabelBatches.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub AutoBatchDownloadWithoutTheFtpLicenceReportsTheFailure()
        Dim frm = OpenLabels()
        UseHost()
        File.WriteAllText(Host("OUT/001234A1.LBL"), "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8) & vbCrLf)
        frm.txtCustNum.Text = "001234"

        Handle(frm, "btnDLBatches_Click")

        ' Without the switch the download fails: the failure text goes to the status label, the
        ' host keeps the file and nothing is listed.
        Assert.Equal("Batches update failed. Could not download batches, check with distributor. ", Status())
        Assert.True(File.Exists(Host("OUT/001234A1.LBL")))
        Assert.Empty(frm.cboLabelBatches.Items)
    End Sub

    ''' <summary>
    ''' Writes one batch file, creating its folder first; each line gets a line ending.
    ''' </summary>
    Private Shared Sub PutBatch(ByVal pstrFolder As String, ByVal pstrName As String, ParamArray pstrLines As String())
        Directory.CreateDirectory(pstrFolder)
        File.WriteAllLines(pstrFolder & "\" & pstrName, pstrLines)
    End Sub

    ''' <summary>Lists a batch of item 123456 priced 1.00, 2.00, ... and prints it; returns the PDF's pages.</summary>
    Private Shared Function PrintBatch(ByVal frm As frmCALRODORLabels, ByVal pintLabels As Integer) As List(Of PdfSheet)
        ' One item line per label, priced n.00 with a blank size; n = 3 gives "I123456", ten
        ' spaces, then "    3.00".
        PutBatch(objSettings.strLabelAutoBatchesPath, "001234A1.LBL", Enumerable.Range(1, pintLabels).Select(Function(n) "I123456" & "".PadRight(10) & (n & ".00").PadLeft(8)).ToArray)
        frm.TabControl1.SelectedTab = frm.TabPage1
        Handle(frm, "loadBatches")
        Handle(frm, "btnPrint_Click")
        Return ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
    End Function

    <Fact>
    Public Sub BatchIsListedPrintedAndMovedToThePrintedBatches()
        Dim frm = Prepared(Printer2x1)
        ' A header line H001234 comes before the two items. The grid shows only the item lines,
        ' split into type, item, size and price.
        PutBatch(objSettings.strLabelAutoBatchesPath, "001234A1.LBL", "H001234", "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8), "I123456" & "".PadRight(10) & "1.25".PadLeft(8))
        frm.TabControl1.SelectedTab = frm.TabPage1
        Handle(frm, "loadBatches")
        frm.txtLogoPosX.Text = "" ' not used while the logo is off

        Dim dt As DataTable = frm.dgItems.DataSource
        Assert.Equal({"I|123456|12 PK     |    4.50", "I|123456|          |    1.25"}, dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))

        Handle(frm, "btnPrint_Click")

        Dim pages = ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        ' The printer sheet holds one label per page, so two items make two pages, each with its
        ' own price, and both pages come out 792 x 612 points.
        Assert.Equal(2, pages.Count)
        Assert.Equal({792.0, 612.0}, {pages(0).Width, pages(0).Height})
        Assert.Equal("Labels", pages(0).Title)
        Assert.Single(pages(0).Find("4.50"))
        Assert.Single(pages(1).Find("1.25"))
        ' Printing moves the batch from the auto-batch folder to the printed folder and empties
        ' the batch list.
        Assert.True(File.Exists(objSettings.strLabelAutoBatchesSavePath & "\001234A1.LBL"))
        Assert.False(File.Exists(objSettings.strLabelAutoBatchesPath & "\001234A1.LBL"))
        Assert.Empty(frm.cboLabelBatches.Items)

        ' a PDF that can't be written is reported
        PutBatch(objSettings.strLabelAutoBatchesPath, "001234A2.LBL", "I123456" & "".PadRight(10) & "1.25".PadLeft(8))
        File.Delete(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Directory.CreateDirectory(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Handle(frm, "loadBatches")
        Handle(frm, "btnPrint_Click")
        Assert.Single(Messages, Function(s) s.Contains("DERetailLabels.pdf"))
    End Sub

    <Fact>
    Public Sub BatchFillsEveryLabelOfTheSheet()
        ' Five labels on a four-label sheet: the first page takes prices 1.00 to 4.00, each at its
        ' own position, and the fifth starts a second page.
        Dim colPrices = PrintBatch(Prepared(Letter2x2), 5).Select(Function(p) p.Texts.Where(Function(t) t.Item1.EndsWith(".00"))).ToList

        Assert.Equal({"1.00 2.00 3.00 4.00", "5.00"}, colPrices.Select(Function(c) String.Join(" ", c.Select(Function(t) t.Item1))))
        Assert.Equal(4, colPrices(0).Select(Function(t) Tuple.Create(t.Item2, t.Item3)).Distinct.Count)
    End Sub

    <Fact>
    Public Sub EachBatchLabelCarriesTheLogo()
        Dim frm = Prepared(Printer2x1)
        frm.txtLogoFilename.Text = PutLogo()
        frm.chkPrintLogo.Checked = True

        ' Two labels on the one-label printer sheet make two pages. Counting only images 25 wide
        ' leaves the barcode out, so each page must hold exactly one logo.
        Dim pages = PrintBatch(frm, 2)

        ' the logo (2:1) scaled into the default 25 x 25 box, beside the 70 x 35 barcode
        Assert.Equal({1, 1}, pages.Select(Function(p) p.Images.Where(Function(r) r(2) = 25).Count))
    End Sub

    <Fact>
    Public Sub BatchIsDeleted()
        Dim frm = Prepared(Printer2x1)
        PutBatch(objSettings.strLabelAutoBatchesPath, "001234A1.LBL", "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8))
        PutBatch(objSettings.strLabelAutoBatchesPath, "001234A2.LBL", "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8))
        Handle(frm, "loadBatches")
        ' The combo's current item is the batch that the delete removes.
        Dim strChosen As String = frm.cboLabelBatches.Text

        Handle(frm, "btnDelete_Click")

        Assert.False(File.Exists(objSettings.strLabelAutoBatchesPath & "\" & strChosen))
        Assert.Single(frm.cboLabelBatches.Items)
        Assert.NotEqual(strChosen, frm.cboLabelBatches.Items(0))
    End Sub

    <Fact>
    Public Sub PrintedBatchesAreListedReprintedAndDeleted()
        Dim frm = Prepared(Printer2x1)
        ' Printed batches are read from the saved folder on the third tab.
        PutBatch(objSettings.strLabelAutoBatchesSavePath, "001234A1.LBL", "I123456" & "12 PK".PadRight(10) & "4.50".PadLeft(8))
        frm.TabControl1.SelectedTab = frm.TabPage3
        Handle(frm, "loadSavedBatches")
        Assert.Equal({"001234A1.LBL"}, frm.cboSaved.Items.Cast(Of String))
        Assert.Equal(1, CType(frm.dgSaved.DataSource, DataTable).Rows.Count)

        Handle(frm, "btnPrintSaved_Click")
        Assert.Single(ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")(0).Find("4.50"))
        ' Reprinting leaves the file where it is, unlike printing a new batch, which moves it.
        Assert.True(File.Exists(objSettings.strLabelAutoBatchesSavePath & "\001234A1.LBL"))
        ' a PDF that can't be written is reported
        File.Delete(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Directory.CreateDirectory(objSettings.strLocalImportPath & "\DERetailLabels.pdf")
        Handle(frm, "btnPrintSaved_Click")
        Assert.Single(Messages, Function(s) s.Contains("DERetailLabels.pdf"))

        Handle(frm, "btnDelSaved_Click")
        Assert.False(File.Exists(objSettings.strLabelAutoBatchesSavePath & "\001234A1.LBL"))
        Assert.Empty(frm.cboSaved.Items)
    End Sub

    <Fact>
    Public Sub LogoSettingsAreKeptAndTheLogoIsPrintedOnTheLabels()
        Dim frm = Prepared(Letter2x2)
        Dim strLogo As String = PutLogo()
        frm.TabControl1.SelectedTab = frm.TabPage4
        frm.txtLogoFilename.Text = strLogo
        Handle(frm, "txtLogoFilename_Validated")
        frm.chkPrintLogo.Checked = True
        frm.txtLogoHeight.Text = "30"
        Handle(frm, "txtLogoHeight_Validated")
        frm.txtLogoWidth.Text = "60"
        frm.txtLogoPosX.Text = "100"
        frm.txtLogoPosY.Text = "10"

        Dim xml = XDocument.Load(objSettings.strCALRODORPath & "\xLogoSettings.xml").Root
        ' The file holds all six values, including the width and position, which were set here
        ' without a Validated call.
        Assert.Equal({strLogo, "true", "30", "60", "100", "10"}, {"LogoFileName", "LogoPrint", "LogoHeight", "LogoWidth", "LogoPosX", "LogoPosY"}.Select(Function(n) xml.Element(n).Value))
        ' the next run of the program reads them back
        Global.VelveRo.My.MyProject.Forms.frmDACmain.Close()
        Global.VelveRo.My.MyProject.Forms.frmDACmain = Nothing
        frm = Prepared(Letter2x2)
        ' LoadLogoSettings is called directly to read xLogoSettings.xml back into the logo
        ' controls.
        Handle(frm, "LoadLogoSettings")
        Assert.True(frm.chkPrintLogo.Checked)
        Assert.Equal("100", frm.txtLogoPosX.Text)

        frm.txtItemNumber.Text = "123456"
        Handle(frm, "btnPrintSingle_Click")

        ' In the first label the logo lands at 36 + 100 = 136 across and 36 + 10 = 46 down. The
        ' 2:1 picture fills the 60 x 30 box exactly.
        Dim pg = ReadPdf(objSettings.strLocalImportPath & "\DERetailLabels.pdf")(0)
        ' the logo (2:1) scaled into 60 x 30 at (100, 10) inside each label
        Assert.Contains(pg.Images, Function(r) r.Select(Function(v) Math.Round(v)).SequenceEqual({136.0, 46.0, 60.0, 30.0}))
    End Sub

    <Fact>
    Public Sub HelpOpensTheLabelPrintingGuide()
        Dim frm = OpenLabels()

        frm.btnHelp.PerformClick()

        ' Opened records what the program asked to open. The status text is passed as the failure
        ' message, so a help error shows in the test result.
        Assert.True(WaitFor(Function() Opened().Any(Function(f) f.EndsWith("/DEHelp/DELabelPrinting.pdf"))), Status())
    End Sub

    <Fact>
    Public Sub ReportPdfPutsEachItemOnItsPage()
        ' Builds a report directly through the drawing calls. The page size and margins are in
        ' inches; the texts, line, box and image are in points, with their page number before the
        ' coordinates. NewPage comes before anything on page 2.
        objSettings.objPDF = New clsPDFReport()
        objSettings.objPDFData = New clsPDFData()
        objSettings.objPDF.SetPageSize(8.5, 11)
        objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
        objSettings.SetFont("Arial", 16, True)
        objSettings.SetBrush(Brushes.Black)
        objSettings.SetText("Receipt", 1, 18, 30, 500, 20, "L")
        objSettings.SetFont("Arial", 10, False)
        objSettings.SetLine(1, 18, 60, 576, 60)
        objSettings.SetBox(1, 18, 70, 200, 40)
        objSettings.SetImage(New Bitmap(144, 72), 1, 300, 70)
        objSettings.SetText("Qty", 1, 18, 120, 100, 12, "R")
        objSettings.objPDFData.NewPage()
        objSettings.SetText("Second page", 2, 18, 30, 500, 12, "L")
        Dim strFile As String = gstrCALRODORPath & "/report.pdf"
        Directory.CreateDirectory(gstrCALRODORPath)

        ' The 8.5 x 11 inch page comes back as 612 x 792 points.
        objSettings.ExportToPDF(strFile)

        Dim pages = ReadPdf(strFile)
        Assert.Equal(2, pages.Count)
        Assert.Equal({612.0, 792.0}, {pages(0).Width, pages(0).Height})
        ' Text is checked by its baseline, so 16-point Receipt placed at 30 must land between 30
        ' and 50. Right alignment in the 100-wide Qty field moves its start past 80.
        Dim t = pages(0).Find("Receipt").Single
        Assert.Equal(18.0, t.Item2, 1)
        Assert.InRange(t.Item3, 30.0, 50.0)
        Assert.True(pages(0).Find("Qty").Single.Item2 > 80)
        ' The line, box and 144 x 72 image keep exactly the coordinates passed, so report
        ' positions are points from the page's top left.
        Assert.Contains(pages(0).Lines, Function(l) l.SequenceEqual({18.0, 60.0, 576.0, 60.0}))
        Assert.Contains(pages(0).Boxes, Function(b) b.SequenceEqual({18.0, 70.0, 200.0, 40.0}))
        Assert.Contains(pages(0).Images, Function(b) b.SequenceEqual({300.0, 70.0, 144.0, 72.0}))
        Assert.Empty(pages(0).Find("Second page"))
        Assert.Single(pages(1).Find("Second page"))
    End Sub
End Class
