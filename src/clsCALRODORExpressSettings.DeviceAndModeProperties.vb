' Holds the device, mode and file-naming settings of the settings class, plus routines that push a
' local test file to a host over FTP and remove it locally. Collection-device values (port, scan
' type, CS3070 path file) move between the backing fields and the registry through
' LoadCollectionDeviceSettings and SaveCollectionDeviceSettings. Most other members are plain
' accessors over m-prefixed fields declared elsewhere in the class. The mode index (0 salesman, 2
' corporate, anything else customer) drives strMode, the mode flags and the RCV file names, most
' of which join a mode prefix, the device code and an extension. Methods report through shared
' state: mstrMessage carries progress text, mstrError the last failure text, and the Boolean
' result says which one to read.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.IO

Partial Public Class clsCALRODORExpressSettings


    ''' <summary>
    ''' Uploads the same local test file to four host folders in a fixed order: the main folder,
    ''' then Devices, IN and OUT. The first failed upload stops the sequence, so later folders are
    ''' not tried. On success mstrMessage names the last folder reached. On failure the caller gets
    ''' False, mstrError holds the upload error and the user sees a message box.
    ''' </summary>
    Public Function SendLocalTestFileAll() As Boolean
        Dim strPathFile As String
        Dim strHostURL As String
        Dim strFilename As String

        'Set Strings to empty
        mstrMessage = ""
        mstrError = ""

        strHostURL = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
        If mstrHostFTPPort.Trim.Length > 0 Then
            strHostURL = "ftp://" & strHostFTPSite & ":" + mstrHostFTPPort.Trim + "/" & strHostCALRODORFolder & "/"
        End If
        ' The test file's full path and its bare name are both passed to the upload, which uses
        ' the name for the remote file.
        strPathFile = strTestPathFile
        strFilename = strTestFile

        Try
            'Copy the test file to host
            If modCALRODORUtilities.UploadViaFTP(strHostURL, strPathFile, strFilename, mstrError, False) = False Then
                ' Turns a False result into an exception, so every upload failure ends in the
                ' single Catch below with the helper's error text.
                Throw New Exception(mstrError)
            End If
            ' Each step overwrites mstrMessage, so after a failure it still describes the last
            ' folder that did succeed.
            mstrMessage = "Test File was sent to the DACEXP folder."

            'CALRODORStructure for Test file
            'DEVICES
            strHostURL = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"
            If mstrHostFTPPort.Trim.Length > 0 Then
                strHostURL = "ftp://" & strHostFTPSite & ":" + mstrHostFTPPort.Trim + "/" & strHostCALRODORFolderDevices & "/"
            End If
            If modCALRODORUtilities.UploadViaFTP(strHostURL, strPathFile, strFilename, mstrError, False) = False Then
                Throw New Exception(mstrError)
            End If
            mstrMessage = "Test File was sent to the DACEXP Devices folder."

            'IN
            strHostURL = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderIn & "/"
            If mstrHostFTPPort.Trim.Length > 0 Then
                strHostURL = "ftp://" & strHostFTPSite & ":" + mstrHostFTPPort.Trim + "/" & strHostCALRODORFolderIn & "/"
            End If
            If modCALRODORUtilities.UploadViaFTP(strHostURL, strPathFile, strFilename, mstrError, False) = False Then
                Throw New Exception(mstrError)
            End If
            mstrMessage = "Test File was sent to the DACEXP IN folder."

            'OUT
            strHostURL = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderOut & "/"
            If mstrHostFTPPort.Trim.Length > 0 Then
                strHostURL = "ftp://" & strHostFTPSite & ":" + mstrHostFTPPort.Trim + "/" & strHostCALRODORFolderOut & "/"
            End If
            If modCALRODORUtilities.UploadViaFTP(strHostURL, strPathFile, strFilename, mstrError, False) = False Then
                Throw New Exception(mstrError)
            End If
            ' Reaching here means all four uploads returned True.
            mstrMessage = "Test File was sent to the DACEXP OUT folder."

        Catch ex As Exception
            ' The message box shows strHostURL as it was when the failure happened, so it names
            ' the folder whose upload failed.
            mstrError = ex.Message
            MsgBox("Uploaded Failed: " & strHostURL & ". Message=" & ex.Message & ".")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Clears mstrMessage and returns True; it contacts no host and deletes nothing remotely.
    ''' </summary>
    Public Function DeleteRemoteTestFile() As Boolean
        Dim strError As String = ""

        Try
            mstrMessage = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the file at mstrTestPathFile. A missing file is not an error: the method still
    ''' returns True and only the message differs. A delete that throws, for example on a locked
    ''' file, returns False with the exception text in mstrError.
    ''' </summary>
    Public Function DeleteLocalTestFile() As Boolean
        Dim strError As String = ""
        Try
            mstrMessage = ""
            If System.IO.File.Exists(mstrTestPathFile) Then
                System.IO.File.Delete(mstrTestPathFile)
                mstrMessage = "Local test file deleted."
            Else
                mstrMessage = "Local test file doesn't exist."
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Property strColDevPort() As String
        Get
            strColDevPort = mstrColDevPort
        End Get
        Set(ByVal Value As String)
            mstrColDevPort = Value
        End Set
    End Property

    Public Property intScanType() As Integer
        Get
            intScanType = mintScanType
        End Get
        Set(ByVal Value As Integer)
            mintScanType = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the three collection-device values from the registry, passing each current field as
    ''' the value to fall back on. A field is overwritten only when the read gives a non-empty
    ''' string. The first failure stops the load, so later values keep their previous contents.
    ''' </summary>
    Public Function LoadCollectionDeviceSettings() As Boolean
        Dim strValue As String
        Try
            strValue = ""
            mstrMessage = ""
            'Reads the name of the ComPort
            If LoadRegistryValue("ColDevPort", strValue, mstrColDevPort, mstrError) = False Then
                ' A False result from the registry read is turned into an exception so that the
                ' single Catch sets mstrError and returns False.
                Throw New Exception(mstrError)
            End If
            ' An empty result keeps the field's existing value instead of blanking it.
            If strValue <> "" Then
                mstrColDevPort = strValue
            End If

            'Reads the name of the Scan Type
            If LoadRegistryValue("ScanType", strValue, mintScanType, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                ' A non-numeric stored scan type makes CInt throw. The load then fails with
                ' mstrError set, and the CS3070 path is not read.
                mintScanType = CInt(strValue)
            End If

            ' The registry names used here must match the ones SaveCollectionDeviceSettings
            ' writes, or saved values will not come back.
            If LoadRegistryValue("CS3070PathFile", strValue, mstrPathFileLoadCS3070, mstrError) = False Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then
                mstrPathFileLoadCS3070 = strValue
            End If

            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the same three values under the same registry names the load uses, in the same order.
    ''' It stops at the first write that fails and returns False with mstrError set; earlier writes
    ''' are not undone.
    ''' </summary>
    Public Function SaveCollectionDeviceSettings() As Boolean
        Dim strError As String
        Try
            strError = ""
            mstrMessage = ""

            'Saves the name of the ComPort
            If SetRegistryValueWithEncryption("ColDevPort", mstrColDevPort, mstrError) = False Then
                Throw New Exception(mstrError)
            End If

            'Saves the name of the Scan Type
            If SetRegistryValueWithEncryption("ScanType", mintScanType, mstrError) = False Then
                Throw New Exception(mstrError)
            End If

            If SetRegistryValueWithEncryption("CS3070PathFile", mstrPathFileLoadCS3070, mstrError) = False Then
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Property blnEnableOrderPrinting() As Boolean
        Get
            blnEnableOrderPrinting = mblnEnableOrderPrinting
        End Get
        Set(ByVal Value As Boolean)
            mblnEnableOrderPrinting = Value
        End Set
    End Property

    Friend Property strWarehouses() As String
        Get
            strWarehouses = mstrWarehouses
        End Get
        Set(ByVal Value As String)
            mstrWarehouses = Value
        End Set
    End Property
    ''' <summary>
    ''' Treats strWarehouses as a comma-separated list and returns the entry at a zero-based index.
    ''' For "A,B,C", index 1 gives "B", while index 5 or a negative index makes the lookup throw and
    ''' returns "". Entries are not trimmed, so "A, B" at index 1 gives " B". A Nothing list also
    ''' ends in "".
    ''' </summary>
    Public ReadOnly Property strWarehouse(ByVal pintIndex As Integer) As String
        Get
            Try
                Return strWarehouses.Split(",")(pintIndex)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Property strDefaultWarehouse() As String
        Get
            strDefaultWarehouse = mstrDefaultWarehouse
        End Get
        Set(ByVal Value As String)
            mstrDefaultWarehouse = Value
        End Set
    End Property


    Public Property intModeIndex() As Integer
        Get
            intModeIndex = CInt(mintModeIndex)
        End Get
        Set(ByVal Value As Integer)
            mintModeIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Recomputes mblnSalesmanMode from mintModeIndex on every read, so the flag is True only for
    ''' index 0 whatever was stored before.
    ''' </summary>
    Public ReadOnly Property blnSalesmanMode() As Boolean
        Get
            If mintModeIndex = 0 Then
                mblnSalesmanMode = True
            Else
                mblnSalesmanMode = False
            End If
            blnSalesmanMode = mblnSalesmanMode
        End Get
    End Property
    ''' <summary>
    ''' True only for mode index 2; the backing field is refreshed on each read in the same way.
    ''' </summary>
    Public ReadOnly Property blnCorporateMode() As Boolean
        Get
            If mintModeIndex = 2 Then
                mblnCorporateMode = True
            Else
                mblnCorporateMode = False
            End If
            blnCorporateMode = mblnCorporateMode
        End Get
    End Property

    ''' <summary>
    ''' Maps the mode index to its display label. Index 0 is salesman, 2 is corporate, and every
    ''' other value, including 1 and out-of-range numbers, falls to customer.
    ''' </summary>
    Public ReadOnly Property strMode() As String
        Get
            Select Case intModeIndex
                Case 0
                    mstrMode = "Salesman Mode"
                Case 2
                    mstrMode = "Corporate Mode"
                ' Customer mode is the catch-all, so an unexpected mode index still yields a
                ' usable label.
                Case Else
                    mstrMode = "Customer Mode"
            End Select

            strMode = mstrMode
        End Get
    End Property
    Public Property strCustNo() As String
        Get
            strCustNo = mstrCustNo
        End Get
        Set(ByVal Value As String)
            mstrCustNo = Value
        End Set
    End Property
    Public Property strSlsmnNo() As String
        Get
            strSlsmnNo = mstrSlsmnNo
        End Get
        Set(ByVal Value As String)
            mstrSlsmnNo = Value
        End Set
    End Property
    Public Property strCorpCustNos() As String
        Get
            strCorpCustNos = mstrCorpCustNos
        End Get
        Set(ByVal Value As String)
            mstrCorpCustNos = Value
        End Set
    End Property
    Public Property blnAllowCR() As Boolean
        Get
            blnAllowCR = mblnAllowCR
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowCR = Value
        End Set
    End Property

    Public Property blnDefaultCreditsToUM1() As Boolean
        Get
            blnDefaultCreditsToUM1 = mblnDefaultCreditsToUM1
        End Get
        Set(ByVal Value As Boolean)
            mblnDefaultCreditsToUM1 = Value
        End Set
    End Property

    Public Property blnAllowLabels() As Boolean
        Get
            blnAllowLabels = mblnAllowLabels
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowLabels = Value
        End Set
    End Property

    Public Property blnAllowAutoLabels() As Boolean
        Get
            blnAllowAutoLabels = mblnAllowAutoLabels
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowAutoLabels = Value
        End Set
    End Property

    Public Property blnAllowRetailInv() As Boolean
        Get
            blnAllowRetailInv = mblnAllowRetailInv
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowRetailInv = Value
        End Set
    End Property

    Public Property blnAllowPrebooks() As Boolean
        Get
            blnAllowPrebooks = mblnAllowPrebooks
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPrebooks = Value
        End Set
    End Property

    Public Property blnAllowPriceChg() As Boolean
        Get
            blnAllowPriceChg = mblnAllowPriceChg
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPriceChg = Value
        End Set
    End Property

    Public Property blnAllowRoutes() As Boolean
        Get
            blnAllowRoutes = mblnAllowRoutes
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowRoutes = Value
        End Set
    End Property

    Public Property blnAllowPOs() As Boolean
        Get
            blnAllowPOs = mblnAllowPOs
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowPOs = Value
        End Set
    End Property

    Public Property blnMultipleWarehouse() As Boolean
        Get
            blnMultipleWarehouse = mblnMultipleWarehouse
        End Get
        Set(ByVal Value As Boolean)
            mblnMultipleWarehouse = Value
        End Set
    End Property
    Public Property blnClearScanner() As Boolean
        Get
            blnClearScanner = mblnClearScanner
        End Get
        Set(ByVal Value As Boolean)
            mblnClearScanner = Value
        End Set
    End Property

    Public Property blnAutoUpdateFiles() As Boolean
        Get
            blnAutoUpdateFiles = mblnAutoUpdateFiles
        End Get
        Set(ByVal Value As Boolean)
            mblnAutoUpdateFiles = Value
        End Set
    End Property

    Public Property blnAllowUnit1() As Boolean
        Get
            blnAllowUnit1 = mblnAllowUnit1
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit1 = Value
        End Set
    End Property

    Public Property blnAllowUnit2() As Boolean
        Get
            blnAllowUnit2 = mblnAllowUnit2
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit2 = Value
        End Set
    End Property

    Public Property blnAllowUnit3() As Boolean
        Get
            blnAllowUnit3 = mblnAllowUnit3
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit3 = Value
        End Set
    End Property

    Public Property blnAllowUnit4() As Boolean
        Get
            blnAllowUnit4 = mblnAllowUnit4
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowUnit4 = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces a negative or too-large index with 0, then takes the device code as the
    ''' single character of mstrAlphabet at that index. With index 3 the code becomes the fourth
    ''' character. An index of mstrAlphabet.Length or more also resets to 0. This keeps
    ''' strDeviceCode in step with the index, though strDeviceCode can still be set directly.
    ''' </summary>
    Public Property intDeviceIndex() As Integer
        Get
            intDeviceIndex = mintDeviceIndex
        End Get
        Set(ByVal Value As Integer)
            'Validate
            If CInt(Value) < 0 Then
                Value = 0
            ElseIf CInt(Value) >= mstrAlphabet.Length Then
                Value = 0
            End If

            'Set Index
            mintDeviceIndex = CInt(Value)
            ' Substring with length 1 yields exactly one character, so the device code adds one
            ' character to every RCV file name.
            mstrDeviceCode = mstrAlphabet.Substring(mintDeviceIndex, 1)
        End Set
    End Property
    Public Property strDeviceCode() As String
        Get
            strDeviceCode = mstrDeviceCode
        End Get
        Set(ByVal Value As String)
            mstrDeviceCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any string but replaces values whose numeric prefix is 999 or more with
    ''' "100". For example, "1200" is stored as "100", while "250" or "abc" are stored as given,
    ''' since Val gives 0 for text with no leading number.
    ''' </summary>
    Public Property strRCVCode() As String
        Get
            strRCVCode = mstrRCVCode
        End Get
        Set(ByVal Value As String)
            'Oddity error check
            If CType(Val(Value), Double) >= CType(999, Double) Then
                Value = 100
            End If

            'Set Info
            mstrRCVCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the RCV file name from this instance's current mode without syncing it first, so it
    ''' can preview a name for a mode being edited. Salesman "12", device code "B" and RCV code
    ''' "100" give "S12B.100"; in any other mode, customer "4500" gives "C4500B.100".
    ''' </summary>
    Public ReadOnly Property strExampleRCVFilename() As String
        Get
            Dim strResult As String = ""

            'All characters
            'Salesman
            Select Case intModeIndex
                Case 0
                    strResult = "S" & strSlsmnNo
                Case Else
                    strResult = "C" & strCustNo
            End Select
            strResult &= strDeviceCode
            strResult = strResult & "." & strRCVCode

            strExampleRCVFilename = strResult
        End Get
    End Property
    ''' <summary>
    ''' Same naming as strExampleRCVFilename, but reading the property first copies the mode index
    ''' from objSettings into this instance. The name therefore follows the stored settings, and the
    ''' getter changes intModeIndex as a side effect.
    ''' </summary>
    Public ReadOnly Property strRCVFilename() As String
        Get
            Dim strResult As String = ""

            'All characters
            intModeIndex = objSettings.intModeIndex
            Select Case intModeIndex
                Case 0  'Salesman mode
                    strResult = "S" & strSlsmnNo
                Case Else
                    strResult = "C" & strCustNo
            End Select
            strResult &= strDeviceCode
            strResult = strResult & "." & strRCVCode

            strRCVFilename = strResult
        End Get
    End Property

    ''' <summary>
    ''' Builds the data file name with a .DAT extension after syncing the mode from objSettings.
    ''' When no salesman number is set, the mode is forced away from salesman so the name takes the
    ''' customer prefix. For example, salesman "None", customer "4500" and device "A" give
    ''' "C4500A.DAT".
    ''' </summary>
    Public ReadOnly Property strRCVDataFilename() As String
        Get
            Dim strResult As String = ""

            'All characters
            intModeIndex = objSettings.intModeIndex
            ' Both "None" and an empty string count as having no salesman. Corporate mode is kept
            ' as 2 and anything else becomes 1, and both give the "C" prefix below. This override
            ' stays on the instance after the getter returns.
            If strSlsmnNo = "None" Or strSlsmnNo = "" Then
                If blnCorporateMode = True Then
                    intModeIndex = 2
                Else
                    intModeIndex = 1
                End If
            End If
            Select Case intModeIndex
                Case 0  'Salesman mode
                    strResult = "S" & strSlsmnNo
                Case Else
                    strResult = "C" & strCustNo
            End Select
            strResult &= strDeviceCode
            strResult = strResult & ".DAT"

            strRCVDataFilename = strResult
        End Get
    End Property

    ''' <summary>
    ''' Joins the local export folder and the data file name with a backslash, so each read repeats
    ''' the mode sync done by strRCVDataFilename.
    ''' </summary>
    Public ReadOnly Property strRCVDataPathFile() As String
        Get
            Return mstrLocalExportPath & "\" & strRCVDataFilename
        End Get
    End Property

    ''' <summary>
    ''' Same prefix and device code as the RCV file name with an .INI extension, using the current
    ''' mode index without syncing it from objSettings.
    ''' </summary>
    Public ReadOnly Property strRCVINIFilename() As String
        Get
            Dim strResult As String = ""

            'All characters
            Select Case intModeIndex
                Case 0
                    strResult = "S" & strSlsmnNo
                Case Else
                    strResult = "C" & strCustNo
            End Select
            strResult &= strDeviceCode
            strResult = strResult & ".INI"

            strRCVINIFilename = strResult
        End Get
    End Property
    Public ReadOnly Property strRCVINIPathFile() As String
        Get
            strRCVINIPathFile = mstrCALRODORPath & "\" & strRCVINIFilename
        End Get
    End Property
    ''' <summary>
    ''' Picks a per-mode default INI name with no device code: "Salesrep.INI" for mode 0 and
    ''' "Customer.INI" for every other mode, corporate included.
    ''' </summary>
    Public ReadOnly Property strRCVDefaultINIFilename() As String
        Get
            Dim strResult As String = ""

            'All characters
            Select Case intModeIndex
                Case 0
                    strResult = "Salesrep"
                Case Else
                    strResult = "Customer"
            End Select
            strResult = strResult & ".INI"

            strRCVDefaultINIFilename = strResult
        End Get
    End Property

    Public ReadOnly Property strRCVDefaultINIPathFile() As String
        Get
            strRCVDefaultINIPathFile = mstrCALRODORPath & "\" & strRCVDefaultINIFilename
        End Get
    End Property

    Public Property blnDisplayTicker() As Boolean
        Get
            blnDisplayTicker = mblnDisplayTicker
        End Get
        Set(ByVal Value As Boolean)
            mblnDisplayTicker = Value
        End Set
    End Property

    Public Property blnLabelPrinting() As Boolean
        Get
            blnLabelPrinting = mblnLabelPrinting
        End Get
        Set(ByVal Value As Boolean)
            mblnLabelPrinting = Value
        End Set
    End Property

    Public Property strLabelExpires() As String
        Get
            strLabelExpires = mstrLabelExpires
        End Get
        Set(ByVal Value As String)
            mstrLabelExpires = Value
        End Set
    End Property

    Public Property strLicenseKey() As String
        Get
            strLicenseKey = mstrLicenseKey
        End Get
        Set(ByVal Value As String)
            mstrLicenseKey = Value
        End Set
    End Property

    Public Property strLabelServer() As String
        Get
            strLabelServer = mstrLabelServer
        End Get
        Set(ByVal Value As String)
            mstrLabelServer = Value
        End Set
    End Property

    Public Property strAuthUser() As String
        Get
            strAuthUser = mstrAuthUser
        End Get
        Set(ByVal Value As String)
            mstrAuthUser = Value
        End Set
    End Property

    Public Property strAuthPass() As String
        Get
            strAuthPass = mstrAuthPass
        End Get
        Set(ByVal Value As String)
            mstrAuthPass = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns True only when strLabelExpires exactly matches one of four fixed strings, compared
    ''' as text. Any other value, including an empty one, gives False.
    ''' </summary>
    Public Function checkLabelPrintingValidity() As Boolean
        Try
            If strLabelExpires = "1131231" Then Return True
            If strLabelExpires = "1131221" Then Return True
            If strLabelExpires = "1141231" Then Return True
            If strLabelExpires = "1151231" Then Return True

            'Only Until the above date, after that it expires
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo box by stepping the mode index through 0, 1 and 2 and adding strMode each
    ''' time. The item positions therefore equal the mode indexes: Salesman Mode, Customer Mode,
    ''' Corporate Mode.
    ''' </summary>
    Public Function LoadModeCBO(ByRef pcbo As ComboBox) As Boolean
        Dim intIndex As Integer
        Try
            'Reset Strings
            mstrMessage = ""

            'Load the combo box with the available modes
            pcbo.Items.Clear()
            For intIndex = 0 To 2 'Salesman, Customer, Corporate
                ' Setting intModeIndex is what makes strMode return the label for this position.
                ' The loop leaves the index at 2 when the method returns, so a caller that needs
                ' the previous mode must set it again.
                intModeIndex = intIndex
                pcbo.Items.Add(strMode)
            Next

            ' A combo box passed as Nothing makes Clear throw, which returns False with mstrError
            ' set and this message not reached.
            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
