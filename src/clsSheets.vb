' Keeps order sheets as comma-separated files in one folder. clsDOOrderSheets lists the files that
' match a name pattern into a one-column table keyed by file name, and clsDOOrderSheet reads one
' such file into a typed DataTable and writes a table back out. A caller runs Init to make sure
' the folder exists, load the customer label and build the fixed filter list, then gets a sheet by
' position with Item or by file name with LoadSheet; both load the file list on first use. Each
' sheet object takes its folder from the list, so reading and saving use the same directory.
' Failures are caught and reported through strError with a False or empty return, not thrown.
Imports System.IO

Public Class clsDOOrderSheets
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Path and customer defaults are copied from objSettings when the object is built, so a later
    ''' change to the settings only reaches this instance through strPath or strCustomer.
    ''' </summary>
    Private mstrPath As String = objSettings.strOrderSheetPath
    ''' <summary>
    ''' GetFiles matches this case-insensitively against names whose extension starts with OS, such
    ''' as New.OSH.
    ''' </summary>
    Private mstrFilePattern As String = "*.OS*"
    Private mstrCustomer As String = objSettings.strCustNo
    Private mobjCustomers As clsCALRODORCustomers = New clsCALRODORCustomers
    Private mobjCustomer As clsCALRODORCustomer = New clsCALRODORCustomer
    Private mdtDisplay As DataTable
    Private mdtSheets As DataTable
    Private mdrFilteredRows() As DataRow

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strPath() As String
        Get
            strPath = mstrPath
        End Get
        Set(ByVal value As String)
            mstrPath = value
        End Set
    End Property

    Public Property strCustomer() As String
        Get
            strCustomer = mstrCustomer
        End Get
        Set(ByVal value As String)
            mstrCustomer = value
        End Set
    End Property

    Public Property dtDisplay() As DataTable
        Get
            ' Lazy load: the first read builds the filter list; LoadDisplay then replaces the
            ' empty table created here with its own.
            If mdtDisplay Is Nothing Then
                mdtDisplay = New DataTable
                LoadDisplay()
            End If
            dtDisplay = mdtDisplay
        End Get
        Set(ByVal value As DataTable)
            mdtDisplay = value
        End Set
    End Property


    Public Property dtSheets() As DataTable
        Get
            ' The first read builds the file list from mstrPath; later reads return the same table
            ' until LoadSheets runs again.
            If mdtSheets Is Nothing Then
                mdtSheets = New DataTable
                LoadSheets()
            End If
            dtSheets = mdtSheets
        End Get
        Set(ByVal value As DataTable)
            mdtSheets = value
        End Set
    End Property
    Public ReadOnly Property intCount() As Integer
        Get
            ' Before any load mdtSheets is Nothing, so the count throws; the catch turns that into
            ' 0 and keeps the message in mstrError.
            Try
                intCount = mdtSheets.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Steps run in order and the first failure stops the rest, so a customer load error leaves the
    ''' filter list unbuilt and its text in strError.
    ''' </summary>
    Public Function Init() As Boolean
        Try
            If Not Directory.Exists(mstrPath) Then Directory.CreateDirectory(mstrPath)
            If LoadCustomer() = False Then Throw New Exception(mstrError)
            If LoadDisplay() = False Then Throw New Exception(mstrError)
            Init = True
        Catch ex As Exception
            mstrError = ex.Message
            Init = False
        End Try
    End Function

    Public Function LoadCustomer() As Boolean
        'Purpose: read customer data.
        Try
            ' A new collection is built on each call, so repeated calls never mix customers from
            ' earlier loads.
            If mobjCustomers IsNot Nothing Then mobjCustomers = Nothing
            mobjCustomers = New clsCALRODORCustomers
            strMessage = "Loading customer# " & objSettings.strCustNo
            If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = False Then Throw New Exception("Could not load customers.")
            ' When the first entry's number equals strNull, the configured customer number is
            ' written into that entry with an empty name and used alone as the label; otherwise
            ' the label joins number and name with a hyphen.
            If mobjCustomers.Item(1).mstrCustNumber = strNull Then
                mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo
                mobjCustomers.Item(1).mstrCustomer = ""
                mstrCustomer = objSettings.strCustNo

            Else
                mstrCustomer = mobjCustomers.Item(1).mstrCustNumber & "-" & mobjCustomers.Item(1).mstrCustomer
            End If
            LoadCustomer = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadCustomer = False
        End Try
    End Function

    Public Function LoadDisplay() As Boolean
        Try
            ' The table is always discarded and rebuilt, so the Rows.Count test below is always
            ' true and every call reloads the seven filter rows.
            If mdtDisplay IsNot Nothing Then mdtDisplay = Nothing
            mdtDisplay = New DataTable
            If mdtDisplay.Rows.Count = 0 Then InternalLoadDisplay()
            LoadDisplay = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadDisplay = False
        End Try
    End Function


    Private Function InternalLoadDisplay() As Boolean
        'Purpose: used with the filter control
        Try
            ' A new table has no columns, so this adds the single Name column the filter rows use.
            If mdtDisplay.Columns.Count = 0 Then
                mdtDisplay.Columns.Add("Name")
            End If

        Catch ex As Exception
            mstrError = "Error: InternalLoadDisplay - problem with columns. " & ex.Message
            Return False
        End Try
        Try

            Dim dr As DataRow

            dr = mdtDisplay.NewRow
            ' Each entry is a three-letter code, a hyphen, then the text shown; anything that
            ' reads a selection can split on the first hyphen to get the code.
            dr(0) = "ALL-Show all items"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "CUR-Show items bought this year"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "DIS-Show items no longer bought"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "NEW-Show items not bought last year"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "SBL-Show items with stable order quantity"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "DEC-Show items with declining quantity"
            mdtDisplay.Rows.Add(dr)
            dr = mdtDisplay.NewRow
            dr(0) = "INC-Show items with inclining quantity"
            mdtDisplay.Rows.Add(dr)


        Catch ex As Exception
            mstrError = "Error: InternalLoadDisplay - problem with file. " & ex.Message
            Return False
        End Try

        Return True

    End Function


    Public Function LoadSheets() As Boolean
        Try
            ' The list is rebuilt from disk each time, so files added or removed since the last
            ' call show up.
            If mdtSheets IsNot Nothing Then mdtSheets = Nothing
            mdtSheets = New DataTable
            If mdtSheets.Rows.Count = 0 Then
                If InternalLoadSheets() = False Then Throw New Exception(mstrError)
            End If
            LoadSheets = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadSheets = False
        End Try
    End Function
    Private Function InternalLoadSheets() As Boolean
        Try
            ' Name is the only column; it holds the bare file name, not the full path.
            If mdtSheets.Columns.Count = 0 Then
                mdtSheets.Columns.Add("Name")
            End If

        Catch ex As Exception
            mstrError = "Error: InternalLoadSheets - problem with columns. " & ex.Message
            Return False
        End Try
        ' Rows are added through the dtSheets property, which returns mdtSheets here because
        ' LoadSheets has already created it.
        Try
            'Purpose: read the directory and load the files into a table
            If InternalLoadSheetsFromFile(mstrPath) = False Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = "Error: InternalLoadSheets - problem with file. " & ex.Message
            Return False
        End Try
        ' With a key on Name, LoadSheet can use Rows.Find; two files can't share a name in one
        ' folder, so the key stays unique.
        Try
            'Purpose: Set a primary key on the sheets table to allow queries using .Find
            Dim pk(1) As DataColumn
            pk(0) = mdtSheets.Columns(0)
            mdtSheets.PrimaryKey = pk


        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with file. " & ex.Message
            Return False
        End Try

        Return True

    End Function
    Private Function InternalLoadSheetsFromFile(ByVal pstrPathFile As String) As Boolean
        Try

            Dim dirInfo As DirectoryInfo = New DirectoryInfo(pstrPathFile)
            ' Only the top folder is searched, and each match becomes one row.
            Dim fileObjects() As FileInfo = dirInfo.GetFiles(mstrFilePattern)

            Dim objFile As FileInfo
            Dim dr As DataRow
            For Each objFile In fileObjects
                If objFile.Name.Length > 0 Then
                    dr = dtSheets.NewRow
                    dr(0) = objFile.Name
                    dtSheets.Rows.Add(dr)
                End If
            Next
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pintIndex is a zero-based row position; if it is out of range, the exception is caught and
    ''' an empty sheet object is returned with the message in strError.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsDOOrderSheet
        Try
            Dim objOrder As New clsDOOrderSheet
            Dim dr As DataRow
            If mdtSheets Is Nothing Then
                mdtSheets = New DataTable
            End If
            ' An empty list triggers a reload, so a folder with no matching files is read again on
            ' every call.
            If mdtSheets.Rows.Count = 0 Then
                LoadSheets()
            End If
            dr = mdtSheets.Rows(pintIndex)
            objOrder.strPath = mstrPath
            ' Fill's Boolean result is not checked, so a sheet whose file failed to read is still
            ' returned; its strError holds the reason.
            objOrder.Fill(dr)

            Item = objOrder

        Catch ex As Exception
            mstrError = ex.Message
            Item = New clsDOOrderSheet
        End Try
    End Function
    ''' <summary>
    ''' Looks up a sheet by exact file name through the primary key set in InternalLoadSheets.
    ''' </summary>
    Public Function LoadSheet(ByVal pstrName As String) As clsDOOrderSheet
        Try
            Dim objOrder As New clsDOOrderSheet
            objOrder.strPath = mstrPath


            Dim dr As DataRow
            Dim arrPK(0) As String
            arrPK(0) = pstrName
            If mdtSheets Is Nothing Then
                mdtSheets = New DataTable
            End If
            If mdtSheets.Rows.Count = 0 Then
                LoadSheets()
            End If
            ' Find takes the key values in key order; arrPK has one element for the Name column.
            dr = mdtSheets.Rows.Find(arrPK)
            If dr Is Nothing Then
                'create a blank row
                dr = mdtSheets.NewRow()
                ' An unknown name falls back to the file New.OSH in the same folder; the blank row
                ' is only a carrier for the name and is never added to the list.
                dr(0) = "New.OSH"
                objOrder.FillNew(dr)
            Else
                objOrder.Fill(dr)
            End If
            LoadSheet = objOrder


        Catch ex As Exception
            mstrError = ex.Message
            LoadSheet = New clsDOOrderSheet
        End Try

    End Function


End Class

''' <summary>
''' Holds one sheet: mstrName and mstrPath locate the file, and mdtSheet receives its columns and
''' rows.
''' </summary>
Public Class clsDOOrderSheet
    Private mstrError As String = ""
    ''' <summary>
    ''' Defaults to the settings folder, and clsDOOrderSheets overwrites it with its own path before
    ''' filling.
    ''' </summary>
    Private mstrPath As String = objSettings.strOrderSheetPath
    Private mstrName As String = strNull
    Private mdtSheet As DataTable

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strPath() As String
        Get
            strPath = mstrPath
        End Get
        Set(ByVal value As String)
            mstrPath = value
        End Set
    End Property
    Public ReadOnly Property strPathFile() As String
        Get
            ' Joins folder and name with a backslash, for example folder Sheets and name A.OSH
            ' give Sheets\A.OSH.
            strPathFile = mstrPath & "\" & mstrName
        End Get
    End Property
    Public ReadOnly Property strName() As String
        Get
            strName = mstrName
        End Get
    End Property
    Public Property dtSheet() As DataTable
        Get
            If mdtSheet Is Nothing Then mdtSheet = New DataTable
            dtSheet = mdtSheet
        End Get
        Set(ByVal value As DataTable)
            mdtSheet = value
        End Set
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            ' The row must have a Name column; its value picks the file that InternalLoadSheet
            ' reads.
            mstrName = pdr("Name")

            If InternalLoadSheet() = False Then Throw New Exception(mstrError)
            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False

        End Try
    End Function

    ''' <summary>
    ''' Does the same work as Fill, including reading the named file from disk, so the file must
    ''' exist for this to return True.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrName = pdr("Name")

            If InternalLoadSheet() = False Then Throw New Exception(mstrError)
            FillNew = True
        Catch ex As Exception
            mstrError = ex.Message
            FillNew = False

        End Try
    End Function


    Private Function InternalLoadSheet() As Boolean
        Try
            ' Columns are added to the existing table, so filling the same object twice adds each
            ' header name again and the duplicate column makes the second load fail.
            If mdtSheet Is Nothing Then mdtSheet = New DataTable

        Catch ex As Exception
            mstrError = "Error: InternalLoadSheets - problem with columns. " & ex.Message
            Return False
        End Try
        ' The message from the file reader is wrapped here and passed up through Fill or FillNew.
        Try
            'Purpose: read the sheet file and load it into a table
            If InternalLoadSheetsFromFile(strPathFile) = False Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = "Error: InternalLoadSheets - problem with file. " & ex.Message
            Return False
        End Try

        Return True

    End Function


    Private Function InternalLoadSheetsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim srFile As StreamReader = Nothing
        Try
            'Read the header line to define the columns we need (and order)
            Dim lngStartPos As Long
            Dim strData As String

            ' An absent file throws here, and the outer catch returns False with that message.
            srFile = New StreamReader(pstrPathFile)
            lngStartPos = 0

            ' The first line is the header; its comma-separated names become the columns, in file
            ' order.
            strData = srFile.ReadLine
            Dim astrSchema() As String = strData.Split(",")
            Dim dt As New DataTable
            For Each v As String In astrSchema
                ' Name matching ignores case, but each column keeps the spelling found in the
                ' header.
                Select Case v.ToUpper
                    Case "TOTINV", "YTDQTY", "LYRQTY", "MINQTY", "MAXQTY", "LINE", "QTY"
                        ' Quantity and line columns are typed Integer so they sort and compare as
                        ' numbers; PRICE is Single; every other column stays a string.
                        dtSheet.Columns.Add(New DataColumn(v, GetType(Integer)))
                    Case "PRICE"
                        dtSheet.Columns.Add(New DataColumn(v, GetType(Single)))
                    Case Else
                        dtSheet.Columns.Add(New DataColumn(v))
                End Select
            Next
            ' Reading stops at end of file or at the first blank line, so rows after a blank line
            ' are not loaded.
            Do
                'Purpose: Read and write the data into the class data holder. Let the class and property
                '  indicate data types to store into the binding property
                Try
                    strData = srFile.ReadLine

                Catch ex As Exception
                End Try
                If strData <> String.Empty Then
                    Dim dr As DataRow = dtSheet.NewRow
                    ' Each field is converted to its column's type; a value that can't convert, or
                    ' a line with more fields than the header, throws and the whole load returns
                    ' False.
                    dr.ItemArray = strData.Split(",")
                    dtSheet.Rows.Add(dr)
                End If

            Loop While strData <> String.Empty
            ' Finally closes the reader again; closing an already closed StreamReader does
            ' nothing.
            srFile.Close()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        Finally
            If srFile IsNot Nothing Then srFile.Close()
        End Try

    End Function

    ''' <summary>
    ''' Writes the given table, not dtSheet, under the sheet's current name, so the caller decides
    ''' which rows and columns are saved.
    ''' </summary>
    Public Function Save(ByVal pdt As DataTable) As Boolean
        'Purpose: Write the sheet to a CSV file
        Try
            If WriteToFileCSV(strName, pdt) = False Then Throw New Exception(mstrError)

            Save = True
        Catch ex As Exception
            mstrError = ex.Message
            Save = False
        End Try
    End Function

    Public Function WriteToFileCSV(ByVal pstrFile As String, ByVal dt As DataTable) As Boolean
        Try

            'Make sure the output folder exists. Make sure a fresh file can be written out.
            Dim pstrFolder As String = mstrPath
            ' The folder comes from strPath, so a sheet is saved back into the folder it was
            ' loaded from.
            Dim pstrFullFile As String = pstrFolder & "\" & pstrFile
            If Not Directory.Exists(pstrFolder) Then Directory.CreateDirectory(pstrFolder)
            ' The old file is deleted first, so a failed write leaves no file rather than the
            ' previous contents.
            If File.Exists(pstrFullFile) Then File.Delete(pstrFullFile)

            ' Any exception from DataTable2CSV is caught below and returned as False with the
            ' message in mstrError.
            DataTable2CSV(dt, pstrFullFile, ",")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)
        Dim writer As System.IO.StreamWriter
        ' The writer is opened before the Try, so a failure to create the file goes straight to
        ' the caller without touching mstrError.
        writer = New System.IO.StreamWriter(filename)
        Try
            ' first write a line with the columns name

            Dim sep As String = ""
            Dim builder As New System.Text.StringBuilder
            ' The header row lists column names in table order, which is the same order
            ' InternalLoadSheetsFromFile expects when it reads the file back.
            For Each col As DataColumn In table.Columns
                builder.Append(sep).Append(col.ColumnName)
                sep = sepChar
            Next
            writer.WriteLine(builder.ToString())

            ' then write all the rows
            For Each row As DataRow In table.Rows
                sep = ""
                builder = New System.Text.StringBuilder

                For Each col As DataColumn In table.Columns
                    ' Values are written without quoting, using the current culture's formatting,
                    ' so a comma inside a text value, or a decimal comma in PRICE (1.5 as "1,5"),
                    ' adds a field and the file no longer reloads. An empty number is written as 0.
                    builder.Append(sep).Append(If(IsDBNull(row(col.ColumnName)) AndAlso col.DataType IsNot GetType(String), 0, row(col.ColumnName)))
                    sep = sepChar
                Next
                writer.WriteLine(builder.ToString())
            Next
        Catch ex As Exception
            mstrError = ex.Message
            ' The error is kept in mstrError and also rethrown, so WriteToFileCSV sees the failure
            ' and returns False.
            Throw
        Finally
            ' Close runs in Finally, so the file is closed even when writing a row fails.
            writer.Close()
        End Try

    End Sub


End Class
