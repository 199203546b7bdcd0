' Applies "Name^Value" update lines to registry values and matching in-memory fields, and writes
' those fields back out as a local INI file of the same caret format. Also lazily builds and
' caches the item, UPC, customer, sheet and version collections, and downloads the DAT and
' customer files over FTP. Each Process method writes the registry before it sets the field, so a
' failed write leaves the field as it was. Every method reports failure by returning False with
' the exception text in mstrError, and progress notes collect in mstrMessage. The customer
' download sets mblnCustFileUpdated, which the objCusts property reads to decide when to rebuild
' its cache.
Imports System.IO

Partial Public Class clsCALRODORExpressSettings

    ''''''''''''''''''''''''''''''''''''
#Region "Import INI File for Updates"

    ''' <summary>
    ''' Handles one line of the mode section; the name before the first caret picks the setting and
    ''' the text after it is the value.
    ''' </summary>
    Private Function ProcessModeINI(ByVal pstrCmdLine As String) As Boolean
        Try
            Dim intPos As Integer
            Dim strName As String
            Dim strValue As String

            intPos = pstrCmdLine.IndexOf("^")
            ' Lines without a caret, such as a "[Mode Settings]" header or the single-space line
            ' that ends each section, are skipped and count as success.
            If intPos < 0 Then Return True
            ' Only the first two pieces are used, so "Mode^A^B" stores "A" and "CustNo^" stores an
            ' empty value; names are matched case-sensitively.
            strName = pstrCmdLine.Split("^"c)(0)
            strValue = pstrCmdLine.Split("^"c)(1)
            Select Case strName
                Case "Mode"
                    ' When the registry write returns False, the message it left in mstrError is
                    ' rethrown, so the catch below returns False and mstrMode keeps its old value.
                    If Not SetRegistryValueWithEncryption(mstrRegNmMode, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrMode = strValue

                Case "ModeIndex"
                    If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    ' The string is converted to the integer field implicitly; a non-numeric value
                    ' raises an exception that is caught below, after the registry value has
                    ' already been stored.
                    mintModeIndex = strValue

                Case "CustNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCustNo = strValue

                Case "SlsmnNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrSlsmnNo = strValue

                Case "CorpCustNos"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCorpCustNos = strValue


                Case "Credits"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    ' The registry keeps the raw text, while the field holds the result of
                    ' ConvertBoolean on it.
                    mblnAllowCR = ConvertBoolean(strValue)

                Case "DefaultCreditsToUM1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDefaultCreditsToUM1 = ConvertBoolean(strValue)

                Case "Labels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowLabels = ConvertBoolean(strValue)

                Case "AutoLabels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowAutoLabels = ConvertBoolean(strValue)

                Case "RetailInv"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRetailInv = ConvertBoolean(strValue)

                Case "Prebooks"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPrebooks = ConvertBoolean(strValue)

                Case "Price"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPriceChg = ConvertBoolean(strValue)

                Case "Routes"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRoutes = ConvertBoolean(strValue)

                Case "POs"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPOs = ConvertBoolean(strValue)

                Case "MultipleWarehouse"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleWarehouse = ConvertBoolean(strValue)

                Case "Warehouses"
                    If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrWarehouses = strValue

                Case "ClearScanner"
                    If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnClearScanner = ConvertBoolean(strValue)

                Case "AutoUpdateFiles"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAutoUpdateFiles = ConvertBoolean(strValue)

                Case "Unit1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit1 = ConvertBoolean(strValue)

                Case "Unit2"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit2 = ConvertBoolean(strValue)

                Case "Unit3"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit3 = ConvertBoolean(strValue)

                Case "Unit4"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit4 = ConvertBoolean(strValue)

                Case "DeviceCode"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDeviceCode = strValue

                ' DeviceIndex is accepted without error, but it changes neither the registry nor
                ' any field.
                Case "DeviceIndex"

                ' The file key SeqNo is stored under the RCV code registry name and field;
                ' CreateINIModeRecord writes the same field back out under SeqNo.
                Case "SeqNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrRCVCode = strValue

                Case "DisplayTicker"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDisplayTicker = ConvertBoolean(strValue)

                Case "LabelPrinting"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnLabelPrinting = ConvertBoolean(strValue)

                Case "LabelExpires"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLabelExpires = strValue

                Case "AllowMultOpen"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleOpen, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleOpen = ConvertBoolean(strValue)

                ' Unknown names are only noted in mstrMessage, and the method still returns True.
                Case Else
                    'Invalid record
                    mstrMessage = mstrMessage & "Command not valid : " & pstrCmdLine & vbCrLf
            End Select

            Return True
        Catch ex As Exception
            ' Every failure above ends here, including a failed registry write rethrown as an
            ' exception, so the caller only sees False and reads mstrError.
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Handles library lines of the form "DocN^document^file" for N from 1 to 3, storing both
    ''' values for that slot.
    ''' </summary>
    Private Function ProcessLibraryINI(ByVal pstrCmdLine As String) As Boolean
        Try
            Dim intPos As Integer
            Dim strName As String
            Dim strValue As String
            Dim strValue2 As String

            intPos = pstrCmdLine.IndexOf("^")
            ' A line with no caret is skipped, as in ProcessModeINI.
            If intPos < 0 Then Return True
            strName = pstrCmdLine.Split("^"c)(0)
            strValue = pstrCmdLine.Split("^"c)(1)
            ' A line with exactly one caret has no third piece, so this index raises an exception
            ' and the method returns False before anything is stored.
            strValue2 = pstrCmdLine.Split("^"c)(2)
            ' There is no Case Else here, so unknown names are ignored without any note in
            ' mstrMessage.
            Select Case strName
                Case "Doc1"
                    ' The document value is written before the file value, so a failure on the
                    ' second write leaves the document already saved in the registry and in
                    ' mstrLibDoc1.
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc1, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibDoc1 = strValue
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibFile1, strValue2, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibFile1 = strValue2


                Case "Doc2"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc2, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibDoc2 = strValue
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibFile2, strValue2, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibFile2 = strValue2

                Case "Doc3"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc3, strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibDoc3 = strValue
                    If Not SetRegistryValueWithEncryption(mstrRegNmLibFile3, strValue2, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLibFile3 = strValue2
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each call appends one record to the comma-separated mstrSheets list and then rewrites the
    ''' whole list to the registry. Starting from an empty list, "A" gives "A" and then "B" gives
    ''' "A,B". A list that holds only spaces is replaced rather than appended to. Records join
    ''' whatever list mstrSheets already holds, so a fresh list depends on it being emptied
    ''' beforehand.
    ''' </summary>
    Private Function ProcessSheetINI(ByVal pstrCmdLine As Object) As Boolean
        Try
            Dim strRec As String

            strRec = CStr(pstrCmdLine)
            If mstrSheets.Trim.Length = 0 Then
                mstrSheets = strRec
            Else
                mstrSheets = mstrSheets & "," & strRec
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then
                Throw New Exception(mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds mstrVersions in the same way as ProcessSheetINI builds sheets: the record is appended
    ''' after a comma unless the list is blank, then the full list is written to the registry.
    ''' </summary>
    Private Function ProcessVersionINI(ByVal pstrCmdLine As Object) As Boolean
        Try
            Dim strRec As String

            strRec = CStr(pstrCmdLine)
            If mstrVersions.Trim.Length = 0 Then
                mstrVersions = strRec
            Else
                mstrVersions = mstrVersions & "," & strRec
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then
                Throw New Exception(mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds mstrReasons in the same append-then-store way as the sheet and version lists, so the
    ''' registry always receives the complete list, not only the newest record.
    ''' </summary>
    Private Function ProcessReasonsINI(ByVal pstrCmdLine As Object) As Boolean
        Try
            Dim strRec As String

            strRec = CStr(pstrCmdLine)
            If mstrReasons.Trim.Length = 0 Then
                mstrReasons = strRec
            Else
                mstrReasons = mstrReasons & "," & strRec
            End If
            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then
                Throw New Exception(mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

#End Region
    ''''''''''''''''''''''''''''''''''''
#Region "Create INI for Collection Device"

    ''' <summary>
    ''' Rebuilds the local INI file by concatenating the host, device and mode sections in that
    ''' order. mstrMessage is reset first, so it reports only this run. A section builder that fails
    ''' returns an empty string and leaves its message in mstrError, so the file is still written
    ''' without that section.
    ''' </summary>
    Public Function CreateLocalINIFile() As Boolean
        Dim strContents As String = ""

        Try
            mstrMessage = ""
            If Not Directory.Exists(mstrCALRODORPath) Then
                mstrMessage = mstrMessage & "Creating Directory. "
                ' CreateDirectory builds any missing parent folders as well, so the write below
                ' has a folder to go into.
                Directory.CreateDirectory(mstrCALRODORPath)
            End If

            If File.Exists(strRCVINIPathFile) Then
                File.Delete(strRCVINIPathFile)
            End If

            strContents = CreateINIHostRecord()
            strContents = strContents & CreateINIDeviceRecord()
            strContents = strContents & CreateINIModeRecord()
            File.WriteAllText(strRCVINIPathFile, strContents)
            mstrMessage = mstrMessage & "File Created. "

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Produces the host section as "Name^Value" lines, the same format the Process methods parse.
    ''' Booleans joined with &amp; appear as "True" or "False" and integers appear as digits. The
    ''' section ends with a line holding a single space.
    ''' </summary>
    Private Function CreateINIHostRecord() As String
        Dim strValue As String
        Dim strRec As String = ""

        Try
            strValue = "[Host Settings]" & vbCrLf
            strValue = strValue & "NewVersion^" & mblnNewVersion & vbCrLf
            strValue = strValue & "EventLog^" & mblnWriteToLog & vbCrLf
            strValue = strValue & "AutoCnn^" & mblnTestCnnOnStart & vbCrLf
            strValue = strValue & "FTP^" & mstrHostFTPSite & vbCrLf
            strValue = strValue & "FTPPort^" & mstrHostFTPPort & vbCrLf
            strValue = strValue & "HostCnnTimeout^" & mstrHostCnnTimeout & vbCrLf
            strValue = strValue & "CALRODORFolder^" & mstrHostCALRODORFolder & vbCrLf
            strValue = strValue & "Username^" & mstrHostUsername & vbCrLf
            strValue = strValue & "Password^" & mstrHostPassword & vbCrLf
            strValue = strValue & "Passive^" & mblnHostUsePassive & vbCrLf
            strValue = strValue & "Binary^" & mblnHostUseBinary & vbCrLf
            strValue = strValue & "KeepAlive^" & mblnHostKeepAlive & vbCrLf
            strValue = strValue & "EnableSSL^" & mblnHostEnableSSL & vbCrLf
            strValue = strValue & "DownloadMethod^" & mintDownloadMethodIndex & vbCrLf
            strValue = strValue & "UploadMethod^" & mintUploadMethodIndex & vbCrLf
            strValue = strValue & "AppName^" & mstrAppName & vbCrLf
            strValue = strValue & "LocalExportPath^" & mstrLocalExportPath & vbCrLf
            strValue = strValue & "LocalImportPath^" & mstrLocalImportPath & vbCrLf
            strValue = strValue & "LocalSavePath^" & mstrLocalSavePath & vbCrLf
            strValue = strValue & "CustFile^" & mstrImportCustFile & vbCrLf
            strValue = strValue & "CustFileExt^" & mstrImportCustFileExt & vbCrLf
            strValue = strValue & "ItemFile^" & mstrImportItemFile & vbCrLf
            strValue = strValue & "ItemFileExt^" & mstrImportItemFileExt & vbCrLf
            strValue = strValue & "UPCFile^" & mstrImportUPCFile & vbCrLf
            strValue = strValue & "UPCFileExt^" & mstrImportUPCFileExt & vbCrLf
            ' This line has no caret, so the parsers skip it as a separator.
            strValue = strValue & " " & vbCrLf

            Return strValue
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Produces the collection device section with the port and the scan type number, in the same
    ''' caret format and with the same closing space line.
    ''' </summary>
    Private Function CreateINIDeviceRecord() As String
        Dim strValue As String
        Dim strRec As String = ""

        Try
            strValue = "[Collection Device Settings]" & vbCrLf
            strValue = strValue & "Port^" & mstrColDevPort & vbCrLf
            strValue = strValue & "ScanType^" & mintScanType & vbCrLf
            strValue = strValue & " " & vbCrLf

            Return strValue
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Produces the mode section. Its keys match names handled by ProcessModeINI, so this output
    ''' can be read back line by line. Several settings that ProcessModeINI accepts, such as
    ''' Warehouses, the Unit flags and AllowMultOpen, are not written here. DeviceIndex is written
    ''' but ignored when read back.
    ''' </summary>
    Private Function CreateINIModeRecord() As String
        Dim strValue As String
        Dim strRec As String = ""

        Try
            strValue = "[Mode Settings]" & vbCrLf
            strValue = strValue & "Mode^" & mstrMode & vbCrLf
            strValue = strValue & "ModeIndex^" & mintModeIndex & vbCrLf
            strValue = strValue & "CustNo^" & mstrCustNo & vbCrLf
            strValue = strValue & "SlsmnNo^" & mstrSlsmnNo & vbCrLf
            strValue = strValue & "Credits^" & mblnAllowCR & vbCrLf
            strValue = strValue & "DefaultCreditsToUM1^" & mblnDefaultCreditsToUM1 & vbCrLf
            strValue = strValue & "Labels^" & mblnAllowLabels & vbCrLf
            strValue = strValue & "AutoLabels^" & mblnAllowAutoLabels & vbCrLf
            strValue = strValue & "Prebooks^" & mblnAllowPrebooks & vbCrLf
            strValue = strValue & "Price^" & mblnAllowPriceChg & vbCrLf
            strValue = strValue & "Routes^" & mblnAllowRoutes & vbCrLf
            strValue = strValue & "POs^" & mblnAllowPOs & vbCrLf
            strValue = strValue & "RetailInv^" & mblnAllowRetailInv & vbCrLf
            strValue = strValue & "DeviceCode^" & mstrDeviceCode & vbCrLf
            strValue = strValue & "DeviceIndex^" & mintDeviceIndex & vbCrLf
            strValue = strValue & "SeqNo^" & mstrRCVCode & vbCrLf
            strValue = strValue & "DisplayTicker^" & mblnDisplayTicker & vbCrLf
            strValue = strValue & "LabelPrinting^" & mblnLabelPrinting & vbCrLf
            strValue = strValue & "LabelExpires^" & mstrLabelExpires & vbCrLf
            strValue = strValue & " " & vbCrLf

            Return strValue
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

#End Region
    ''''''''''''''''''''''''''''''''''''
#Region "Convenience functions for accessing files"

    ''' <summary>
    ''' Cached item list. The cache is dropped whenever mblnItemFileUpdated is False, and the flag
    ''' is set True after a load, so later reads reuse the cached list. Clearing the flag forces a
    ''' reload on the next read.
    ''' </summary>
    Public Property objItems() As clsDEItems
        Get
            If mblnItemFileUpdated = False Then
                mobjItems = Nothing
            End If
            If mobjItems Is Nothing Then
                mobjItems = New clsDEItems
            End If
            ' The list is reloaded whenever it is empty, even if the flag is already True.
            If mobjItems.intCount = 0 Then
                mobjItems.LoadItems()
                mblnItemFileUpdated = True
            End If

            Return mobjItems
        End Get
        Set(value As clsDEItems)
            mobjItems = value
        End Set

    End Property

    ''' <summary>
    ''' The flag works in the opposite sense from objItems: while mblnUPCFileUpdated is True the
    ''' cache is discarded on every read. Nothing in this getter clears the flag, so each read
    ''' rebuilds the list from the UPC file until other code does.
    ''' </summary>
    Public Property objScans() As clsCALRODORUpcs
        Get
            If mblnUPCFileUpdated = True Then
                mobjScans = Nothing
            End If
            If mobjScans Is Nothing Then
                mobjScans = New clsCALRODORUpcs
            End If
            ' A new or empty collection is filled from the UPC path held by objSettings.
            If mobjScans.Count = 0 Then
                mobjScans.getObjects(objSettings.strUPCPathFile)
            End If

            Return mobjScans
        End Get
        Set(value As clsCALRODORUpcs)
            mobjScans = value
        End Set

    End Property

    ''' <summary>
    ''' Follows the same rule as objScans. ImportCustomerFile sets mblnCustFileUpdated to True after
    ''' a successful download, and from then on every read reloads the customer file until the flag
    ''' is cleared again.
    ''' </summary>
    Public Property objCusts() As clsCALRODORCustomers
        Get
            If mblnCustFileUpdated = True Then
                mobjCusts = Nothing
            End If
            If mobjCusts Is Nothing Then
                mobjCusts = New clsCALRODORCustomers
            End If
            If mobjCusts.Count = 0 Then
                mobjCusts.getObjects(objSettings.strCustomerPathFile)
            End If

            Return mobjCusts
        End Get
        Set(value As clsCALRODORCustomers)
            mobjCusts = value
        End Set

    End Property


    ''' <summary>
    ''' Cached sheet list with no update flag: the collection is created once and loaded only while
    ''' it is empty. Assigning Nothing through the setter forces a new instance on the next read.
    ''' </summary>
    Public Property objSheets() As clsDESheets
        Get
            If mobjSheets Is Nothing Then
                mobjSheets = New clsDESheets
            End If
            If mobjSheets.intCount = 0 Then
                mobjSheets.Load()
            End If

            Return mobjSheets
        End Get
        Set(value As clsDESheets)
            mobjSheets = value
        End Set

    End Property

    ''' <summary>
    ''' Cached version list, created and loaded the same way as objSheets.
    ''' </summary>
    Public Property objVersions() As clsDEVersions
        Get
            If mobjVersions Is Nothing Then
                mobjVersions = New clsDEVersions
            End If
            If mobjVersions.intCount = 0 Then
                mobjVersions.Load()
            End If

            Return mobjVersions
        End Get
        Set(value As clsDEVersions)
            mobjVersions = value
        End Set

    End Property

#End Region
    ''''''''''''''''''''''''''''''''''''
#Region "Import Files from Host on Station"

    ''' <summary>
    ''' Downloads the current DAT file from the host. The existing local file is first copied to a
    ''' backup name, and that backup is copied back if the download fails. Debug mode is passed to
    ''' DownloadViaFTP as its last argument, inverted.
    ''' </summary>
    Public Function ImportDATFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strErrorMessage As String = ""
        Dim strSourceFileName As String
        Dim strSourceFileNameC As String
        Dim strDestFilePath As String
        Dim strHostURL As String

        Try
            If Not Directory.Exists(mstrLocalExportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalExportPath
                Directory.CreateDirectory(mstrLocalExportPath)
            End If

            strSourceFileName = mstrLocalExportPath & "\" & strRCVDataFilename
            ' The backup name swaps every ".D" in the full path for ".C", so "ORDERS.DAT" becomes
            ' "ORDERS.CAT". A path with no ".D" gives the same name as the source. The backup copy
            ' that follows has no existence check, so a missing local file raises an exception and
            ' ends the method before any download.
            strSourceFileNameC = strSourceFileName.Replace(".D", ".C")

            strDestFilePath = strHostCALRODORFolderDevices & "/" & strRCVDataFilename
            If mstrHostCALRODORFolder.Trim.Length = 0 Then
                strDestFilePath = strRCVDataFilename
            End If

            'Backup old files
            File.Copy(strSourceFileName, strSourceFileNameC, True)

            'get Current DAT file from Host Server
            mstrMessage = ""
            ' Both messages are cleared here, so the directory note added above is not kept once
            ' this point is reached.
            mstrError = ""
            strHostURL = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolder & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                strHostURL = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolder & "/"
            End If

            ' On success only the message is set; on failure the backup is copied over the local
            ' file before the exception is raised.
            If DownloadViaFTP(strHostURL, objSettings.strTestPathFile, objSettings.strTestFile, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded DAT file. "
            Else
                'take back old files, cleanup here is easier than returning from multiple locations
                File.Copy(strSourceFileNameC, strSourceFileName, True)

                ' The download error left in mstrError is kept in the exception text, which the
                ' catch then stores back into mstrError.
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads the customer file into the import folder with the same backup-and-restore pattern
    ''' as ImportDATFile. In Customer or Corporate mode it then narrows the customer file to the
    ''' configured customer number and saves it. Any other mode returns right after the download.
    ''' </summary>
    Public Function ImportCustomerFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strErrorMessage As String = ""
        Dim strSourceFileName As String
        Dim strSourceFileNameC As String
        Dim strDestFilePath As String
        Dim strHostURL As String
        ' This local collection hides the objCusts property, so the counts and loads below use
        ' this new instance, not the cached one.
        Dim objCusts As New clsCALRODORCustomers

        Try
            'Turn off file monitoring
            mblnCustFileUpdated = False

            If Not Directory.Exists(mstrLocalImportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalImportPath
                Directory.CreateDirectory(mstrLocalImportPath)
            End If

            'get Current DAT file from Host Server
            mstrMessage = ""
            mstrError = ""
            ' This URL points at the host's outgoing folder, not the folder used by ImportDATFile.
            strHostURL = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                ' Ports "0" and "21" leave the URL without a port, since 21 is the FTP default.
                ' The untrimmed value is compared, so " 21" falls to Case Else and is inserted.
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                        'do nothing
                    Case Else 'works for fileserver
                        strHostURL = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If

            strSourceFileName = mstrLocalImportPath & "\" & strImportCustFile & strImportCustFileExt
            ' The backup name is built with the same ".D" to ".C" swap as in ImportDATFile.
            strSourceFileNameC = strSourceFileName.Replace(".D", ".C")
            strDestFilePath = strImportCustFile & strImportCustFileExt
            'Backup old files
            If File.Exists(strSourceFileName) Then
                ' The backup is made only when a local file exists. If there was none and the
                ' download fails, the restore copy below throws, and its message replaces the
                ' download error in mstrError.
                File.Copy(strSourceFileName, strSourceFileNameC, True)
            End If
            If DownloadViaFTP(strHostURL, strSourceFileName, strDestFilePath, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded DAT file. "
                ' This flag tells the objCusts property to drop its cache and reload from the
                ' customer file.
                mblnCustFileUpdated = True
            Else
                'No file, use Backup file - need to put it back
                File.Copy(strSourceFileNameC, strSourceFileName, True)
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If

            ' Mode names are compared exactly, including case, so any other spelling takes the
            ' distributor branch and returns True.
            If objSettings.strMode = "Customer Mode" Then
                If objCusts.Count = 0 Then
                    ' The file is filtered to the configured customer and saved back. If the save
                    ' fails, the customer file is deleted rather than left in a partial state.
                    If objCusts.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = True Then
                        If objCusts.SaveToFile(objSettings.strCustomerPathFile) = False Then
                            File.Delete(objSettings.strCustomerPathFile)
                        End If
                    Else
                        Throw New Exception("Problem loading customer file, check mode settings for valid customer number.")
                    End If
                End If
            ElseIf objSettings.strMode = "Corporate Mode" Then
                If objCusts.Count = 0 Then
                    ' Corporate mode filters by corporate customer with the same customer number
                    ' and handles a failed save the same way.
                    If objCusts.getObjectsForCorporateCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = True Then
                        If objCusts.SaveToFile(objSettings.strCustomerPathFile) = False Then
                            File.Delete(objSettings.strCustomerPathFile)
                        End If
                    Else
                        Throw New Exception("Problem loading corporate customer file, check mode settings for valid customer number.")
                    End If
                End If
            Else
                'This is ok, this is the Distributor mode, CustFile is not available for importing
                Return True
            End If

            ' Even after a successful load, an empty result means no customer matched the number,
            ' and that is reported as an error.
            If objCusts.Count = 0 Then
                Throw New Exception("Problem loading customer file, check mode settings for valid customer number.")
            End If

            Return True
        Catch ex As Exception
            ' Every failure above ends here with False. A failed download will already have
            ' restored the backup file.
            mstrError = ex.Message
            Return False
        End Try

    End Function


#End Region
    ''''''''''''''''''''''''''''''''''''

End Class
