' Reads label field definitions from an XML file into a DataTable, and lists the label-sheet XML
' files available for selection. clsDOLabelData.LoadFromXMLFile resets the table and reads the
' Dialog value and thirty ID elements under each root element. It passes each ID string to
' AddItem, which splits it on semicolons and adds one row for each usable field; Item and Row then
' read that table by position. clsDOLabels fills a ComboBox or CheckedListBox with the .xml file
' names in the configured label sheet folder, and its intSelectedLabel setter loads the file named
' by strFilename into a clsDOLabel and raises SelectedLabel. Both classes catch errors and keep
' them in strError instead of throwing.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' Holds one loaded label definition as rows of untyped columns; every method reports failure
''' through mstrError and a False or empty result rather than an exception.
''' </summary>
Public Class clsDOLabelData

    Private mstrDialog As String = "DOLabelData"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Created lazily by dtData and replaced on every LoadFromXMLFile; Item and Row read it
    ''' directly, so before a load they fall into their error paths.
    ''' </summary>
    Private mdtData As DataTable

    ''' <summary>
    ''' Positions of the columns added by LoadNewDataTable; inteCount is 13, the number of columns.
    ''' </summary>
    Private Enum enumDTColumns As Integer
        inteIndex
        inteName
        inteDesc
        inteBCType
        intePrint
        inteFont
        inteFontColor
        inteFontSize
        intePosX
        intePosY
        inteExample
        inteFormat
        inteBold
        inteCount
    End Enum

#Region "Properties"
    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property
    Public ReadOnly Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
    End Property
    Public Property dtData() As DataTable
        Get
            ' Lazily builds the empty thirteen-column table, so callers such as a grid binding
            ' never receive Nothing.
            If mdtData Is Nothing Then LoadNewDataTable()
            dtData = mdtData
        End Get
        Set(ByVal Value As DataTable)
            mdtData = Value
        End Set
    End Property
#End Region

#Region "New"
    ''' <summary>
    ''' Always replaces mdtData with a new table, discarding any rows from a previous load. Columns
    ''' are added by name only, so they hold strings: an index of 1 is stored as "1".
    ''' </summary>
    Private Function LoadNewDataTable() As Boolean

        'Used for loading the datagrid table

        Try
            mdtData = New DataTable

            If mdtData.Columns.Count = 0 Then
                mdtData.Columns.Add("colIndex")
                mdtData.Columns.Add("colName")
                mdtData.Columns.Add("colDesc")
                mdtData.Columns.Add("colBCType")
                mdtData.Columns.Add("colPrint")
                mdtData.Columns.Add("colFont")
                mdtData.Columns.Add("colFontColor")
                mdtData.Columns.Add("colFontSize")
                mdtData.Columns.Add("colPosX")
                mdtData.Columns.Add("colPosY")
                mdtData.Columns.Add("colExample")
                mdtData.Columns.Add("colFormat")
                mdtData.Columns.Add("colBold")
            End If

            LoadNewDataTable = True
        Catch ex As Exception
            LoadNewDataTable = False
        End Try
    End Function
#End Region

#Region "Loading"
    ''' <summary>
    ''' Takes a file name relative to the label versions folder in the global settings. Returns
    ''' False only when the file can't be loaded or an unexpected error occurs; AddItem records
    ''' failures of single fields in mstrError, but the result is still True.
    ''' </summary>
    Public Function LoadFromXMLFile(ByVal pstrFile As String) As Boolean

        ' The empty namespace makes each XName match unqualified element names.
        Dim ad As XNamespace = ""

        Dim root As XName = ad + "root"
        Dim Dialog As XName = ad + "Dialog"
        Dim ID1 As XName = ad + "ID1"
        Dim ID2 As XName = ad + "ID2"
        Dim ID3 As XName = ad + "ID3"
        Dim ID4 As XName = ad + "ID4"
        Dim ID5 As XName = ad + "ID5"
        Dim ID6 As XName = ad + "ID6"
        Dim ID7 As XName = ad + "ID7"
        Dim ID8 As XName = ad + "ID8"
        Dim ID9 As XName = ad + "ID9"
        Dim ID10 As XName = ad + "ID10"
        Dim ID11 As XName = ad + "ID11"
        Dim ID12 As XName = ad + "ID12"
        Dim ID13 As XName = ad + "ID13"
        Dim ID14 As XName = ad + "ID14"
        Dim ID15 As XName = ad + "ID15"
        Dim ID16 As XName = ad + "ID16"
        Dim ID17 As XName = ad + "ID17"
        Dim ID18 As XName = ad + "ID18"
        Dim ID19 As XName = ad + "ID19"
        Dim ID20 As XName = ad + "ID20"
        Dim ID21 As XName = ad + "ID21"
        Dim ID22 As XName = ad + "ID22"
        Dim ID23 As XName = ad + "ID23"
        Dim ID24 As XName = ad + "ID24"
        Dim ID25 As XName = ad + "ID25"
        Dim ID26 As XName = ad + "ID26"
        Dim ID27 As XName = ad + "ID27"
        Dim ID28 As XName = ad + "ID28"
        Dim ID29 As XName = ad + "ID29"
        Dim ID30 As XName = ad + "ID30"

        Try
            ' Clears rows from any earlier load before this file is read.
            Call LoadNewDataTable()

            Dim strFilePath As String = pstrFile
            strFilePath = modDACglobals.objSettings.strLabelVersionsPath & "\" & strFilePath

            Dim xmlDoc As XDocument = New XDocument

            '------ Load the xmlDoc from the file
            Try
                ' A missing or malformed file ends the load here with a fixed message rather than
                ' the exception text.
                xmlDoc = XDocument.Load(strFilePath)
            Catch ex As Exception
                mstrError = "No file to load."
                LoadFromXMLFile = False
                Exit Function
            End Try


            ' Slots 1 to 30 hold ID1 to ID30; slot 0 is not used.
            Dim strTemp(30) As String
            For intCount As Integer = 1 To 30
                strTemp(intCount) = ""
            Next

            Dim intFields As Integer = 30   '---- Since there are fields ID1-ID30


            ' Each matching element overwrites mstrDialog and the thirty slots and appends its own
            ' rows, so with several root elements the last Dialog value wins while rows
            ' accumulate.
            For Each vanItem_Object As XElement In xmlDoc.Descendants(root)

                '---- Load the Dialog Name
                mstrDialog = vanItem_Object.Elements(Dialog).Value
                ' Value on the element sequence gives the text of the first match, or Nothing when
                ' the ID element is absent; AddItem then fails on that field and records the error
                ' without stopping the loop.
                strTemp(1) = vanItem_Object.Elements(ID1).Value
                strTemp(2) = vanItem_Object.Elements(ID2).Value
                strTemp(3) = vanItem_Object.Elements(ID3).Value
                strTemp(4) = vanItem_Object.Elements(ID4).Value
                strTemp(5) = vanItem_Object.Elements(ID5).Value
                strTemp(6) = vanItem_Object.Elements(ID6).Value
                strTemp(7) = vanItem_Object.Elements(ID7).Value
                strTemp(8) = vanItem_Object.Elements(ID8).Value
                strTemp(9) = vanItem_Object.Elements(ID9).Value
                strTemp(10) = vanItem_Object.Elements(ID10).Value
                strTemp(11) = vanItem_Object.Elements(ID11).Value
                strTemp(12) = vanItem_Object.Elements(ID12).Value
                strTemp(13) = vanItem_Object.Elements(ID13).Value
                strTemp(14) = vanItem_Object.Elements(ID14).Value
                strTemp(15) = vanItem_Object.Elements(ID15).Value
                strTemp(16) = vanItem_Object.Elements(ID16).Value
                strTemp(17) = vanItem_Object.Elements(ID17).Value
                strTemp(18) = vanItem_Object.Elements(ID18).Value
                strTemp(19) = vanItem_Object.Elements(ID19).Value
                strTemp(20) = vanItem_Object.Elements(ID20).Value
                strTemp(21) = vanItem_Object.Elements(ID21).Value
                strTemp(22) = vanItem_Object.Elements(ID22).Value
                strTemp(23) = vanItem_Object.Elements(ID23).Value
                strTemp(24) = vanItem_Object.Elements(ID24).Value
                strTemp(25) = vanItem_Object.Elements(ID25).Value
                strTemp(26) = vanItem_Object.Elements(ID26).Value
                strTemp(27) = vanItem_Object.Elements(ID27).Value
                strTemp(28) = vanItem_Object.Elements(ID28).Value
                strTemp(29) = vanItem_Object.Elements(ID29).Value
                strTemp(30) = vanItem_Object.Elements(ID30).Value


                For intCount As Integer = 1 To intFields
                    ' The field number becomes the row's colIndex, so row positions and field
                    ' numbers differ once any field is skipped.
                    Call AddItem(intCount, strTemp(intCount))
                Next

            Next vanItem_Object

            LoadFromXMLFile = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadFromXMLFile = False
        End Try


    End Function

#End Region

#Region "Data Access"
    ''' <summary>
    ''' Returns the cell text at a zero-based row and column position (see enumDTColumns); an
    ''' out-of-range position or an unloaded table gives an empty string and sets mstrError.
    ''' </summary>
    Public Function Item(ByVal pintRow As Integer, ByVal pintCol As Integer) As String
        Try
            Dim strTemp As String = mdtData.Rows(pintRow).Item(pintCol).ToString()
            Return strTemp
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' On failure returns a new detached row from dtData, which has the right columns but isn't
    ''' part of the table, so changes to it don't appear in mdtData.
    ''' </summary>
    Public Function Row(ByVal pintRow As Integer) As DataRow
        Try
            Row = mdtData.Rows(pintRow)
        Catch ex As Exception
            mstrError = ex.Message
            Row = dtData.NewRow
        End Try
    End Function
#End Region

#Region "Add Item"

    ''' <summary>
    ''' Turns one semicolon-separated field string into a row. Positions 0 and 13 of the split are
    ''' ignored; positions 1 to 12 fill colName to colBold, except that position 6 goes to
    ''' colFontSize and position 7 goes to colFontColor.
    ''' </summary>
    Private Function AddItem(ByVal tintCol As Integer, ByVal pstrArray As String) As Boolean
        Try
            Dim aryArray() As String = pstrArray.Split(";")

            Dim drNewRow As DataRow = mdtData.NewRow
            drNewRow.Item(0) = tintCol

            ' A blank name marks an unused field and is thrown so that the catch records it and
            ' returns False. A string with no semicolon, including an empty one, also fails here
            ' because the second element is missing.
            If aryArray(1).Trim = "" Then
                Throw New Exception("Unused Field")
            End If
            ' Only exactly 14 parts add a row; any other count is skipped silently and the method
            ' still returns True. For example "x;Title;Desc;BC;1;Arial;10;0;5;6;Ex;Fmt;True;"
            ' splits into 14 parts (the trailing semicolon gives an empty fourteenth), giving
            ' colFontSize "10" and colFontColor "0".
            If aryArray.Length = 14 Then
                drNewRow.Item(1) = aryArray.GetValue(1)
                drNewRow.Item(2) = aryArray.GetValue(2)
                drNewRow.Item(3) = aryArray.GetValue(3)
                drNewRow.Item(4) = aryArray.GetValue(4)
                drNewRow.Item(5) = aryArray.GetValue(5)
                drNewRow.Item(7) = aryArray.GetValue(6)
                drNewRow.Item(6) = aryArray.GetValue(7)
                drNewRow.Item(8) = aryArray.GetValue(8)
                drNewRow.Item(9) = aryArray.GetValue(9)
                drNewRow.Item(10) = aryArray.GetValue(10)
                drNewRow.Item(11) = aryArray.GetValue(11)

                Try
                    drNewRow.Item(12) = aryArray.GetValue(12)
                Catch ex As Exception
                    drNewRow.Item(12) = False
                End Try

                mdtData.Rows.Add(drNewRow)
            End If

            AddItem = True
        Catch ex As Exception
            mstrError = ex.Message
            AddItem = False
        End Try

    End Function

#End Region
End Class

''' <summary>
''' Lists the label-sheet XML files and tracks the chosen one as a clsDOLabel.
''' </summary>
Public Class clsDOLabels
    Private mstrDialog As String = "CALRODORLabels"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Read from the global settings once, when the instance is created; later changes to that
    ''' setting don't reach an existing instance.
    ''' </summary>
    Private mstrDefaultPath As String = modDACglobals.objSettings.strLabelSheetPath
    Private mstrFilename As String = "xDOLabel0.xml"
    Private mintSelectedLabel As Integer = 0
    Private mobjSelectedLabel As clsDOLabel

    Private mstrDefaultLabelSheet1File As String = "\DODefault4x13.xml"
    Private mstrDefaultLabelSheet2File As String = "\DODefault4x10.xml"
    Private mstrDefaultLabelSheet3File As String = "\DODefault3x10.xml"
    Private mstrDefaultLabelSheet4File As String = "\DODefault6x10.xml"

    Public Property strFilename() As String
        Get
            strFilename = mstrFilename
        End Get
        Set(ByVal Value As String)
            mstrFilename = Value
        End Set
    End Property
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Public Event SelectedLabel()

    ''' <summary>
    ''' Setting this loads the file named by strFilename from the label sheet folder, not a file
    ''' chosen by the index, so strFilename must be set first; SelectedLabel is raised after the
    ''' load call returns.
    ''' </summary>
    Public Property intSelectedLabel() As Integer
        Get
            intSelectedLabel = mintSelectedLabel
        End Get
        Set(ByVal Value As Integer)
            mintSelectedLabel = Value

            If mobjSelectedLabel Is Nothing Then mobjSelectedLabel = New clsDOLabel
            mobjSelectedLabel.Load(mstrDefaultPath & "\" & mstrFilename)
            RaiseEvent SelectedLabel()

        End Set
    End Property
    ''' <summary>
    ''' The getter creates an empty clsDOLabel whenever the field is Nothing, so callers never
    ''' receive Nothing even after Nothing is assigned.
    ''' </summary>
    Public Property objSelectedLabel() As clsDOLabel
        Get
            If mobjSelectedLabel Is Nothing Then mobjSelectedLabel = New clsDOLabel
            objSelectedLabel = mobjSelectedLabel
        End Get

        Set(ByVal Value As clsDOLabel)
            mobjSelectedLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the combo box with the names of the .xml files in the label sheet folder and selects
    ''' the first, which raises the control's selection-change events.
    ''' </summary>
    Public Function PopulateCBO(ByRef pcbx As System.Windows.Forms.ComboBox) As Boolean
        Try
            Dim strDefaultPath As String = mstrDefaultPath
            Dim blnDefaultExists As Boolean = True

            pcbx.Items.Clear()

            Try
                ' A failure to create the folder is recorded and the listing still runs; GetFiles
                ' then throws if the folder is missing, and the outer catch returns False.
                If System.IO.Directory.Exists(strDefaultPath) = False Then
                    System.IO.Directory.CreateDirectory(strDefaultPath)
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Exit Try
            End Try

            Dim dinfDefaultDir As New System.IO.DirectoryInfo(strDefaultPath)
            Dim ailDisplayedList As System.IO.FileInfo() = dinfDefaultDir.GetFiles("*.xml")
            For Each suaFile As System.IO.FileInfo In ailDisplayedList
                If suaFile.Name.Length > 0 Then
                    pcbx.Items.Add(suaFile.Name)
                End If
            Next
            ' An empty folder leaves the box empty with no selection, and the method still returns
            ' True.
            If pcbx.Items.Count >= 1 Then
                pcbx.SelectedIndex = 0
            End If

            PopulateCBO = True
        Catch ex As Exception
            mstrError = ex.Message
            PopulateCBO = False
        End Try

    End Function
    ''' <summary>
    ''' Same steps as PopulateCBO, for a CheckedListBox; selecting the first entry highlights it but
    ''' doesn't check it.
    ''' </summary>
    Public Function PopulateCLB(ByRef pclb As System.Windows.Forms.CheckedListBox) As Boolean
        Try
            Dim strDefaultPath As String = mstrDefaultPath
            Dim blnDefaultExists As Boolean = True

            pclb.Items.Clear()

            Try
                If System.IO.Directory.Exists(strDefaultPath) = False Then
                    System.IO.Directory.CreateDirectory(strDefaultPath)
                End If
            Catch ex As Exception
                mstrError = ex.Message
                Exit Try
            End Try

            Dim dinfDefaultDir As New System.IO.DirectoryInfo(strDefaultPath)
            Dim ailDisplayedList As System.IO.FileInfo() = dinfDefaultDir.GetFiles("*.xml")
            For Each suaFile As System.IO.FileInfo In ailDisplayedList
                If suaFile.Name.Length > 0 Then
                    pclb.Items.Add(suaFile.Name)
                End If
            Next
            If pclb.Items.Count >= 1 Then
                pclb.SelectedIndex = 0
            End If

            PopulateCLB = True
        Catch ex As Exception
            mstrError = ex.Message
            PopulateCLB = False
        End Try

    End Function

End Class
