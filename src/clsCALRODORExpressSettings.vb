' Holds the application's settings in one object: local folders and files, host transfer options,
' mode flags with their key-name strings, and a cached logo icon. Field initializers run in
' declaration order, so paths built from mstrCALRODORPath or strInstallPath are fixed when the
' object is created, while the import-file and host-folder properties are rebuilt on every read.
' LoadSettings and SaveSettings run a chain of per-area loaders and savers and stop at the first
' one that returns False. Failures and status text are reported through the shared strError and
' strMessage instead of exceptions. The upload and download method indexers fill combo boxes whose
' item positions match the stored method indexes.
Partial Public Class clsCALRODORExpressSettings

    ''' <summary>
    ''' Field initializers run top to bottom when an instance is created, so every path below that
    ''' is built from mstrCALRODORPath starts from the "C:\CALRODOR" set here.
    ''' </summary>
    Private mstrCALRODORPath As String = gstrCALRODORPath 'C:\CALRODOR
    ''' <summary>
    ''' Copied from the module-level install path once, at construction; later changes to that
    ''' global do not reach this instance.
    ''' </summary>
    Private mstrInstallPath As String = modDACglobals.gstrInstallPath
    ''' <summary>
    ''' Reads the strCALRODORPath property. This works only because mstrCALRODORPath is declared and
    ''' initialized above this line.
    ''' </summary>
    Private mstrINIPath As String = strCALRODORPath
    ''' <summary>
    ''' These folder paths are worked out once, at construction. Assigning strCALRODORPath later leaves
    ''' them unchanged, so each must be set on its own. Example: "C:\CALRODOR" &amp; "\LabelSheets" gives
    ''' "C:\CALRODOR\LabelSheets".
    ''' </summary>
    Private mstrLabelSheetPath As String = mstrCALRODORPath & "\LabelSheets"
    Private mstrLabelVersionsPath As String = mstrCALRODORPath & "\LabelVersions"
    Private mstrLabelAutoBatchesPath As String = mstrCALRODORPath & "\LabelAutoBatches"
    Private mstrLabelAutoBatchesSavePath As String = mstrCALRODORPath & "\LabelSaveBatches"
    Private mstrLibraryPath As String = mstrCALRODORPath & "\Library"
    Private mstrSettingsPath As String = mstrCALRODORPath & "\Settings"
    Private mstrTempPath As String = mstrCALRODORPath & "\Temp"
    Private mstrOrderSheetPath As String = mstrCALRODORPath & "\OrderSheets"
    Private mstrAudioPath As String = mstrCALRODORPath & "\Audio"
    ''' <summary>
    ''' Built from the global gstrCALRODORPath, not from mstrCALRODORPath, and has no setter, so
    ''' assigning strCALRODORPath never moves these three files. These fields have no As clause, so
    ''' they are typed Object and are converted to String by the read-only properties below.
    ''' </summary>
    Private mstrPathFileLoadText = gstrCALRODORPath & "\DEItems.txt"
    Private mstrPathFileLoadCSV = gstrCALRODORPath & "\DEItems.csv"
    Private mstrPathFileLoadOPL9728CSV = gstrCALRODORPath & "\DATA.TXT"
    ''' <summary>
    ''' A fixed drive path, not derived from any base folder; unlike the three files above, it can
    ''' be changed through strPathFileLoadCS3070.
    ''' </summary>
    Private mstrPathFileLoadCS3070 = "I:\Scanned Barcodes\Barcodes.txt"

    Private mblnLogoIconChanged As Boolean = False
    ''' <summary>
    ''' strInstallPath is joined with no separator, so the install path must end with "\". Example:
    ''' "C:\App\" &amp; "DE.ico" gives "C:\App\DE.ico". The read works because mstrInstallPath is
    ''' initialized above.
    ''' </summary>
    Private mstrLogoIconFile As String = strInstallPath & "DE.ico"
    ''' <summary>
    ''' Cached icon shared by every read of ico; it is Nothing until the first read finds an
    ''' existing file.
    ''' </summary>
    Private gico As System.Drawing.Icon
    Private mstrRedDot As String = strInstallPath & "RedDot.png"
    Private mstrGreenDot As String = strInstallPath & "GreenDot.png"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""
    Private mblnCancel As Boolean = False
    Private mblnSuperAdmin As Boolean = False
    Private mblnAdminMode As Boolean = False

    Public Property strCALRODORPath() As String
        Get
            Return mstrCALRODORPath
        End Get
        Set(ByVal Value As String)
            mstrCALRODORPath = Value
        End Set
    End Property
    Public Property strInstallPath() As String
        Get
            Return mstrInstallPath
        End Get
        Set(ByVal Value As String)
            mstrInstallPath = Value
        End Set
    End Property
    Public Property strLabelSheetPath() As String
        Get
            Return mstrLabelSheetPath
        End Get
        Set(ByVal Value As String)
            mstrLabelSheetPath = Value
        End Set
    End Property
    Public Property strLabelVersionsPath() As String
        Get
            Return mstrLabelVersionsPath
        End Get
        Set(ByVal Value As String)
            mstrLabelVersionsPath = Value
        End Set
    End Property
    Public Property strLabelAutoBatchesPath() As String
        Get
            Return mstrLabelAutoBatchesPath
        End Get
        Set(ByVal Value As String)
            mstrLabelAutoBatchesPath = Value
        End Set
    End Property
    Public Property strLabelAutoBatchesSavePath() As String
        Get
            Return mstrLabelAutoBatchesSavePath
        End Get
        Set(ByVal Value As String)
            mstrLabelAutoBatchesSavePath = Value
        End Set
    End Property
    Public Property strLibraryPath() As String
        Get
            Return mstrLibraryPath
        End Get
        Set(ByVal Value As String)
            mstrLibraryPath = Value
        End Set
    End Property
    Public Property strSettingsPath() As String
        Get
            Return mstrSettingsPath
        End Get
        Set(ByVal Value As String)
            mstrSettingsPath = Value
        End Set
    End Property
    Public Property strTempPath() As String
        Get
            Return mstrTempPath
        End Get
        Set(ByVal Value As String)
            mstrTempPath = Value
        End Set
    End Property
    Public Property strOrderSheetPath() As String
        Get
            Return mstrOrderSheetPath
        End Get
        Set(ByVal Value As String)
            mstrOrderSheetPath = Value
        End Set
    End Property
    Public Property strAudioPath() As String
        Get
            Return mstrAudioPath
        End Get
        Set(ByVal Value As String)
            mstrAudioPath = Value
        End Set
    End Property
    Public ReadOnly Property strPathFileLoadText() As String
        Get
            Return mstrPathFileLoadText
        End Get
    End Property
    Public ReadOnly Property strPathFileLoadCSV() As String
        Get
            Return mstrPathFileLoadCSV
        End Get
    End Property
    Public ReadOnly Property strPathFileLoadOPL9728CSV() As String
        Get
            Return mstrPathFileLoadOPL9728CSV
        End Get
    End Property
    Public Property strPathFileLoadCS3070() As String
        Get
            Return mstrPathFileLoadCS3070
        End Get
        Set(ByVal Value As String)
            mstrPathFileLoadCS3070 = Value
        End Set
    End Property
    Public Property strLogoIconFile() As String
        Get
            Return mstrLogoIconFile
        End Get
        Set(ByVal value As String)
            ' Raising the flag makes the next read of ico discard the cached icon and load the new
            ' file, even when the path text is unchanged.
            mblnLogoIconChanged = True
            mstrLogoIconFile = value
        End Set
    End Property
    Public ReadOnly Property ico() As System.Drawing.Icon
        Get
            ' Fallback when the configured icon file is absent: the field is overwritten with the
            ' application base folder plus "DE.ico". The overwrite is permanent, so later reads
            ' and strLogoIconFile return the fallback path.
            If System.IO.File.Exists(mstrLogoIconFile) = False Then
                mstrLogoIconFile = System.AppDomain.CurrentDomain.BaseDirectory
                ' No separator is added here, so this relies on BaseDirectory ending with "\".
                mstrLogoIconFile &= "DE.ico"
            End If
            ' Re-tested because the fallback path may not exist either.
            If System.IO.File.Exists(mstrLogoIconFile) = True Then
                ' The flag is cleared after the reload. Once strLogoIconFile has been set, the next
                ' read builds a new Icon from the file.
                If mblnLogoIconChanged = True Then
                    gico = Nothing
                    ' The Icon constructor is not inside a Try, so a file that exists but is not a
                    ' valid icon raises an exception to the caller of ico.
                    gico = New System.Drawing.Icon(mstrLogoIconFile)
                    mblnLogoIconChanged = False
                Else
                    ' With no change pending, the file is loaded at most once and later reads
                    ' return the same Icon object, so callers share one instance.
                    If gico Is Nothing Then
                        gico = New System.Drawing.Icon(mstrLogoIconFile)
                    End If
                End If
            Else
                ' When neither path exists, the cache is cleared and Nothing is returned; callers
                ' must allow for a missing icon.
                gico = Nothing
            End If
            Return gico
        End Get
    End Property
    Public Property strRedDot() As String
        Get
            Return mstrRedDot
        End Get
        Set(ByVal Value As String)
            mstrRedDot = Value
        End Set
    End Property
    Public Property strGreenDot() As String
        Get
            Return mstrGreenDot
        End Get
        Set(ByVal Value As String)
            mstrGreenDot = Value
        End Set
    End Property
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property
    Public Property blnCancel() As Boolean
        Get
            Return mblnCancel
        End Get
        Set(ByVal Value As Boolean)
            mblnCancel = Value
        End Set
    End Property
    Public Property blnSuperAdmin() As Boolean
        Get
            Return mblnSuperAdmin
        End Get
        Set(ByVal Value As Boolean)
            mblnSuperAdmin = Value
        End Set
    End Property
    Public Property blnAdminMode() As Boolean
        Get
            Return mblnAdminMode
        End Get
        Set(ByVal Value As Boolean)
            mblnAdminMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs seven loaders in a fixed order and returns True only if every one succeeds. Loaders
    ''' after a failing one are not called, so the settings after that point keep their previous or
    ''' default values. mstrMessage is cleared first, so a stale message cannot survive a failure.
    ''' </summary>
    Public Function LoadSettings() As Boolean
        Try
            Dim strSQL As String = ""
            mstrMessage = ""
            If Me.LoadHostConnectSettings = False Then GoTo LoadSettingsError
            If Me.LoadCollectionDeviceSettings = False Then GoTo LoadSettingsError
            If Me.LoadModeSettings = False Then GoTo LoadSettingsError
            If Me.LoadLibrarySettings = False Then GoTo LoadSettingsError
            If Me.LoadSheetSettings = False Then GoTo LoadSettingsError
            If Me.LoadVersionSettings = False Then GoTo LoadSettingsError
            If Me.LoadDACordSettings = False Then GoTo LoadSettingsError

            Me.mstrMessage = "Settings loaded."
            Return True
' Reached only through GoTo, because the success path returns above it.
LoadSettingsError:
            ' The Catch below catches this exception at once and copies its Message back into
            ' mstrError, so the text left by the failing loader is kept. An exception raised
            ' inside any loader also lands in the same Catch, with its own Message.
            Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as LoadSettings, with five savers called in order and a stop at the first
    ''' False. On failure, strMessage stays empty and strError holds the reason.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Try
            Dim strSQL As String = ""
            mstrMessage = ""
            If Me.SaveHostConnectSettings() = False Then GoTo SaveSettingsError
            If Me.SaveCollectionDeviceSettings() = False Then GoTo SaveSettingsError
            If Me.SaveModeSettings() = False Then GoTo SaveSettingsError
            If Me.SaveLibrarySettings() = False Then GoTo SaveSettingsError
            If Me.SaveDACordSettings() = False Then GoTo SaveSettingsError

            Me.mstrMessage = "Settings saved."
            Return True
SaveSettingsError:
            Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Built on each read from the current import path, file name and extension. The extension must
    ''' include its dot, and the import path must not end with "\". Example: "C:\CALRODOR\FilesToImport"
    ''' &amp; "\" &amp; "ITEMS" &amp; ".DAT" gives "C:\CALRODOR\FilesToImport\ITEMS.DAT".
    ''' </summary>
    Public ReadOnly Property strItemPathFile() As String
        Get
            Return strLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
        End Get
    End Property
    Public ReadOnly Property strCustomerPathFile() As String
        Get
            ' With the defaults this gives "C:\CALRODOR\FilesToImport\CUSTS.DAT"; the same rules
            ' on separator and dotted extension apply.
            Return strLocalImportPath & "\" & strImportCustFile & strImportCustFileExt
        End Get
    End Property
    Public ReadOnly Property strUPCPathFile() As String
        Get
            ' With the defaults this gives "C:\CALRODOR\FilesToImport\SCANS.DAT".
            Return strLocalImportPath & "\" & strImportUPCFile & strImportUPCFileExt
        End Get
    End Property
    Public ReadOnly Property strTestPathFile() As String
        Get
            ' Reads the current strLocalExportPath, so it follows later changes, unlike the
            ' mstrTestPathFile field fixed at construction. mstrTestFile already carries its
            ' extension, so nothing more is appended.
            Return strLocalExportPath & "\" & mstrTestFile
        End Get
    End Property
    Public ReadOnly Property strTestFile() As String
        Get
            Return mstrTestFile
        End Get
    End Property
    Private mblnNewVersion As Boolean = False
    Private mblnWriteToLog As Boolean = False
    Private mblnTestCnnOnStart As Boolean = False
    Public Property blnNewVersion() As Boolean
        Get
            Return mblnNewVersion
        End Get
        Set(ByVal Value As Boolean)
            mblnNewVersion = Value
        End Set
    End Property
    Public Property blnWriteToLog() As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(ByVal Value As Boolean)
            mblnWriteToLog = Value
        End Set
    End Property
    Public Property blnTestCnnOnStart() As Boolean
        Get
            Return mblnTestCnnOnStart
        End Get
        Set(ByVal Value As Boolean)
            mblnTestCnnOnStart = Value
        End Set
    End Property
    ''' <summary>
    ''' Host settings, including port and timeout, are kept as strings, so any caller needing a
    ''' number must convert them.
    ''' </summary>
    Private mstrHostFTPSite As String = "0.0.0.0"
    Private mstrHostFTPPort As String = "0"
    Private mstrHostCnnTimeout As String = "10000"
    Private mstrHostCALRODORFolder As String = "/QDLS/CALRODORExp"
    Private mstrHostCALRODORFolderIn As String = "/IN"
    Private mstrHostCALRODORFolderOut As String = "/OUT"
    Private mstrHostCALRODORFolderDevices As String = "/Devices"
    Private mstrHostUsername As String = "dacexp"
    Private mstrHostPassword As String = "YOUR_HOST_PASSWORD"
    Public Property strHostFTPSite() As String
        Get
            Return mstrHostFTPSite
        End Get
        Set(ByVal Value As String)
            mstrHostFTPSite = Value
        End Set
    End Property
    Public Property strHostFTPPort() As String
        Get
            Return mstrHostFTPPort
        End Get
        Set(ByVal Value As String)
            mstrHostFTPPort = Value
        End Set
    End Property
    Public Property strHostCnnTimeout() As String
        Get
            ' A blank or whitespace-only value is replaced by "10000" and stored, so "   " reads
            ' back as "10000". The value must not be Nothing: calling Trim on Nothing raises a
            ' NullReferenceException in this getter.
            If mstrHostCnnTimeout.Trim.Length = 0 Then
                mstrHostCnnTimeout = "10000"
            End If
            Return mstrHostCnnTimeout
        End Get
        Set(ByVal Value As String)
            mstrHostCnnTimeout = Value
        End Set
    End Property
    Public Property strHostCALRODORFolder() As String
        Get
            Return mstrHostCALRODORFolder
        End Get
        Set(ByVal Value As String)
            mstrHostCALRODORFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' Joined with no separator, so strHostCALRODORFolder must not end with "/". Example: "/QDLS/CALRODORExp"
    ''' &amp; "/IN" gives "/QDLS/CALRODORExp/IN". The Out and Devices folders follow the same rule.
    ''' </summary>
    Public ReadOnly Property strHostCALRODORFolderIn() As String
        Get
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderIn
        End Get
    End Property
    Public ReadOnly Property strHostCALRODORFolderOut() As String
        Get
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderOut
        End Get
    End Property
    Public ReadOnly Property strHostCALRODORFolderDevices() As String
        Get
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderDevices
        End Get
    End Property
    ''' <summary>
    ''' Passive mode and binary transfer default to on; keep-alive and SSL default to off.
    ''' </summary>
    Private mblnHostUsePassive As Boolean = True
    Private mblnHostUseBinary As Boolean = True
    Private mblnHostKeepAlive As Boolean = False
    Private mblnHostEnableSSL As Boolean = False
    Public Property blnHostUsePassive() As Boolean
        Get
            Return mblnHostUsePassive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUsePassive = Value
        End Set
    End Property
    Public Property blnHostUseBinary() As Boolean
        Get
            Return mblnHostUseBinary
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUseBinary = Value
        End Set
    End Property
    Public Property blnHostKeepAlive() As Boolean
        Get
            Return mblnHostKeepAlive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostKeepAlive = Value
        End Set
    End Property
    Public Property blnHostEnableSSL() As Boolean
        Get
            Return mblnHostEnableSSL
        End Get
        Set(ByVal Value As Boolean)
            mblnHostEnableSSL = Value
        End Set
    End Property
    Public Property strHostUsername() As String
        Get
            Return mstrHostUsername
        End Get
        Set(ByVal Value As String)
            mstrHostUsername = Value
        End Set
    End Property
    Public Property strHostPassword() As String
        Get
            Return mstrHostPassword
        End Get
        Set(ByVal Value As String)
            mstrHostPassword = Value
        End Set
    End Property
    ''' <summary>
    ''' Copied from the module-level application name at construction.
    ''' </summary>
    Private mstrAppName As String = modDACglobals.gstrAppName
    ''' <summary>
    ''' Also fixed at construction from the default CALRODOR folder. Example: "C:\CALRODOR" &amp;
    ''' "\FilesToImport" gives "C:\CALRODOR\FilesToImport".
    ''' </summary>
    Private mstrLocalImportPath As String = mstrCALRODORPath & "\FilesToImport"
    Private mstrLocalExportPath As String = mstrCALRODORPath & "\OrdersToExport"
    Private mstrLocalSavePath As String = mstrCALRODORPath & "\SavedOrders"
    ''' <summary>
    ''' Starts out equal to mstrTempPath ("C:\CALRODOR\Temp"), but the two are separate fields and
    ''' can be changed independently.
    ''' </summary>
    Private mstrLocalTempPath As String = mstrCALRODORPath & "\Temp"
    ''' <summary>
    ''' Base names and extensions are held apart and joined by the path properties above, so each
    ''' extension keeps its leading dot.
    ''' </summary>
    Private mstrImportItemFile As String = "ITEMS"
    Private mstrImportItemFileExt As String = ".DAT"
    Private mstrImportCustFile As String = "CUSTS"
    Private mstrImportCustFileExt As String = ".DAT"
    Private mstrImportUPCFile As String = "SCANS"
    Private mstrImportUPCFileExt As String = ".DAT"
    Private mstrTestFile As String = "Test.DAT"
    ''' <summary>
    ''' Fixed at construction from the default export path, giving "C:\CALRODOR\OrdersToExport\Test.DAT".
    ''' Later changes to strLocalExportPath do not reach it. mstrDevicePathFile below follows the
    ''' same rule.
    ''' </summary>
    Private mstrTestPathFile As String = mstrLocalExportPath & "\" & mstrTestFile
    Private mstrDeviceFile As String = "Device.DAT"
    Private mstrDevicePathFile As String = mstrLocalExportPath & "\" & mstrDeviceFile
    Public Property strAppName() As String
        Get
            Return mstrAppName
        End Get
        Set(ByVal Value As String)
            mstrAppName = Value
        End Set
    End Property
    Public Property strLocalExportPath() As String
        Get
            Return mstrLocalExportPath
        End Get
        Set(ByVal Value As String)
            ' Takes effect at once for strTestPathFile, which reads this property, but not for the
            ' mstrTestPathFile and mstrDevicePathFile fields.
            mstrLocalExportPath = Value
        End Set
    End Property
    Public Property strLocalImportPath() As String
        Get
            Return mstrLocalImportPath
        End Get
        Set(ByVal Value As String)
            ' strItemPathFile, strCustomerPathFile and strUPCPathFile read this on every call, so
            ' a new value changes all three at once. Give it without a trailing "\".
            mstrLocalImportPath = Value
        End Set
    End Property
    Public Property strLocalSavePath() As String
        Get
            Return mstrLocalSavePath
        End Get
        Set(ByVal Value As String)
            mstrLocalSavePath = Value
        End Set
    End Property
    Public Property strLocalTempPath() As String
        Get
            Return mstrLocalTempPath
        End Get
        Set(ByVal Value As String)
            mstrLocalTempPath = Value
        End Set
    End Property
    Public Property strImportItemFile() As String
        Get
            Return mstrImportItemFile
        End Get
        Set(ByVal value As String)
            mstrImportItemFile = value
        End Set
    End Property
    Public Property strImportItemFileExt() As String
        Get
            Return mstrImportItemFileExt
        End Get
        Set(ByVal value As String)
            mstrImportItemFileExt = value
        End Set
    End Property
    Public Property strImportCustFile() As String
        Get
            Return mstrImportCustFile
        End Get
        Set(ByVal value As String)
            mstrImportCustFile = value
        End Set
    End Property
    Public Property strImportCustFileExt() As String
        Get
            Return mstrImportCustFileExt
        End Get
        Set(ByVal value As String)
            mstrImportCustFileExt = value
        End Set
    End Property
    Public Property strImportUPCFile() As String
        Get
            Return mstrImportUPCFile
        End Get
        Set(ByVal value As String)
            mstrImportUPCFile = value
        End Set
    End Property
    Public Property strImportUPCFileExt() As String
        Get
            Return mstrImportUPCFileExt
        End Get
        Set(ByVal value As String)
            mstrImportUPCFileExt = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field is declared below; VB runs field initializers regardless of where
    ''' properties appear, so this returns "Distributor" unless a member not shown in this file
    ''' changes the field.
    ''' </summary>
    Public ReadOnly Property strDistributorName() As String
        Get
            Return mstrDistributorName
        End Get
    End Property
    Private mstrDistributorName As String = "Distributor"
    ''' <summary>
    ''' Indexes are zero-based. The default 3 maps to "Use Method 4-FTP Control", and the download
    ''' default of 5 maps to "Use Method 6-FTP Control".
    ''' </summary>
    Private mintUploadMethodIndex As Integer = 3
    Private mstrUploadMethod As String = ""
    Private mintDownloadMethodIndex As Integer = 5
    Private mstrDownloadMethod As String = ""
    Private mstrColDevPort As String = "0"
    Private mintScanType As Integer = 0
    Public Property intUploadMethodIndex() As Integer
        Get
            Return mintUploadMethodIndex
        End Get
        Set(ByVal Value As Integer)
            ' Any integer is accepted; a value outside 0 to 4 reads back through strUploadMethod
            ' as "Method Undefined".
            mintUploadMethodIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared Default, so an instance can be indexed directly, as obj(2), to get "Use Method
    ''' 3-DOS". Each read overwrites mstrUploadMethod, so that field only holds the text from the
    ''' last lookup.
    ''' </summary>
    Default Public ReadOnly Property strUploadMethod(ByVal pint As Integer) As String
        Get
            Select Case pint
                Case 0
                    mstrUploadMethod = "Use Method 1- FTPWebRequest"
                Case 1
                    mstrUploadMethod = "Use Method 2- WebClient"
                Case 2
                    mstrUploadMethod = "Use Method 3-DOS"
                Case 3
                    mstrUploadMethod = "Use Method 4-FTP Control"
                Case 4
                    mstrUploadMethod = "Use Method 5-FTP2 Control"
                Case Else
                    ' Also catches negative indexes such as -1.
                    mstrUploadMethod = "Method Undefined"

            End Select
            Return mstrUploadMethod
        End Get
    End Property
    ''' <summary>
    ''' Clears the list and adds entries for indexes 0 to 4 in order, so each item's position equals
    ''' its method index and a combo box SelectedIndex can be stored as intUploadMethodIndex
    ''' unchanged. If Add fails partway, the list is left partly filled and the method returns False
    ''' with strError set.
    ''' </summary>
    Public Function LoadUploadMethodCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        '*****************************************************************
        '  Loads the upload method CBO with the list of methods
        '       in the desired sequence.
        '       Created:        08-DEC-2007
        '******************************************************************
        Dim int As Integer

        Try
            mstrMessage = ""

            pcbo.Items.Clear()
            ' The upper bound must match the last defined Case in strUploadMethod, or "Method
            ' Undefined" will appear in the list.
            For int = 0 To 4
                pcbo.Items.Add(strUploadMethod(int))
            Next

            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    Public Property intDownloadMethodIndex() As Integer
        Get
            Return mintDownloadMethodIndex
        End Get
        Set(ByVal Value As Integer)
            mintDownloadMethodIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Not Default, because a class can have only one default property; read it by name. Each read
    ''' overwrites mstrDownloadMethod.
    ''' </summary>
    Public ReadOnly Property strDownloadMethod(ByVal pint As Integer) As String
        Get
            Select Case pint
                Case 0
                    mstrDownloadMethod = "Use Method 1-Net Combo"
                Case 1
                    mstrDownloadMethod = "Use Method 2-MyC Combo"
                Case 2
                    mstrDownloadMethod = "Use Method 3-MyC"
                Case 3
                    mstrDownloadMethod = "Use Method 4-Net"
                Case 4
                    mstrDownloadMethod = "Use Method 5-Dos"
                Case 5
                    mstrDownloadMethod = "Use Method 6-FTP Control"
                Case 6
                    mstrDownloadMethod = "Use Method 7-FTP2 Control"
                Case Else
                    ' Any index outside 0 to 6 gives this text.
                    mstrDownloadMethod = "Use Method Undefined"

            End Select
            Return mstrDownloadMethod
        End Get
    End Property
    Public Function LoadDownloadMethodCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        '*****************************************************************
        '  Loads the Download method CBO with the list of methods
        '       in the desired sequence.
        '       Created:        05-MAR-2009
        '******************************************************************
        Dim int As Integer

        Try
            mstrMessage = ""

            pcbo.Items.Clear()
            ' Seven entries, 0 to 6, so positions line up with intDownloadMethodIndex just as in
            ' the upload list.
            For int = 0 To 6
                pcbo.Items.Add(strDownloadMethod(int))
            Next

            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fixed name strings, one for each mode, device, label and access setting; each field's text
    ''' is kept as shown.
    ''' </summary>
    Private mstrRegNmModeIndex As String = "ModeIndex"
    Private mstrRegNmMode As String = "Mode"
    Private mstrRegNmSlsmnNo As String = "ModeSlsmnNo"
    Private mstrRegNmCustNo As String = "ModeCustNo"
    Private mstrRegNmCorpCustNos As String = "CorpCustNos"
    Private mstrRegNmAllowCR As String = "ModeAllowCR"
    Private mstrRegNmDefaultCreditsToUM1 As String = "ModeDefaultCreditsToUM1"
    Private mstrRegNmAllowLabels As String = "ModeAllowLabels"
    Private mstrRegNmAllowAutoLabels As String = "ModeAllowAutoLabels"
    Private mstrRegNmAllowRetailInv As String = "ModeAllowRetailInv"
    Private mstrRegNmAllowPrebooks As String = "ModeAllowPrebooks"
    Private mstrRegNmAllowPriceChg As String = "ModeAllowPC"
    Private mstrRegNmAllowRoutes As String = "ModeAllowRoutes"
    Private mstrRegNmAllowPOs As String = "ModeAllowPOs"
    Private mstrRegNmMultipleWarehouse As String = "ModeMultipleWarehouse"
    Private mstrRegNmWarehouses As String = "ModeWarehouses"
    Private mstrRegNmClearScanner As String = "ModeClearScanner"
    Private mstrRegNmAutoUpdateFiles As String = "ModeAutoUpdateFiles"
    Private mstrRegNmAllowUnit1 As String = "ModeAllowUnit1"
    Private mstrRegNmAllowUnit2 As String = "ModeAllowUnit2"
    Private mstrRegNmAllowUnit3 As String = "ModeAllowUnit3"
    Private mstrRegNmAllowUnit4 As String = "ModeAllowUnit4"
    Private mstrRegNmDeviceIndex As String = "DeviceNumber"
    Private mstrRegNmDeviceCode As String = "DeviceCode"
    Private mstrRegNmRCVCode As String = "RCVCode"
    Private mstrRegNmDspTicker As String = "DisplayTicker"
    Private mstrRegNmLabelPrinting As String = "LabelPrinting"
    Private mstrRegNmLabelExpires As String = "LabelExpires"
    Private mstrRegNmLabelServer As String = "LabelServer"
    Private mstrRegNmAuthUser As String = "AuthUser"
    Private mstrRegNmAuthPass As String = "AuthPass"
    Private mstrRegNmMultipleOpen As String = "MultipleOpen"
    Private mstrRegNmLicenseKey As String = "LicenseKey"
    ''' <summary>
    ''' Declared As String but initialized with the number 1, so the field holds the text "1".
    ''' </summary>
    Private mintModeIndex As String = 1
    Private mstrMode As String = "Customer Mode"
    Private mstrSlsmnNo As String = "None"
    ''' <summary>
    ''' Customer numbers are kept as strings, so leading zeros such as "000000" survive.
    ''' </summary>
    Private mstrCustNo As String = "000000"
    Private mstrCorpCustNos As String = "000000"
    Private mblnAllowCR As Boolean = False
    Private mblnDefaultCreditsToUM1 As Boolean = False
    Private mblnAllowLabels As Boolean = False
    Private mblnAllowAutoLabels As Boolean = False
    Private mblnAllowRetailInv As Boolean = False
    Private mblnAllowPrebooks As Boolean = False
    Private mblnAllowPriceChg As Boolean = False
    Private mblnAllowRoutes As Boolean = False
    Private mblnAllowPOs As Boolean = False
    Private mblnMultipleWarehouse As Boolean = False
    ''' <summary>
    ''' Among the mode flags above, clearing the scanner is the one that defaults to True.
    ''' </summary>
    Private mblnClearScanner As Boolean = True
    Private mblnAutoUpdateFiles As Boolean = False
    Private mblnAllowUnit1 As Boolean = False
    Private mblnAllowUnit2 As Boolean = False
    Private mblnAllowUnit3 As Boolean = False
    Private mblnAllowUnit4 As Boolean = False
    Private mstrAlphabet As String = "0ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789"
    Private mintDeviceIndex As Integer = 1
    Private mstrDeviceCode As String = "A"
    Private mstrRCVCode As String = "100"
    Private mblnSalesmanMode As Boolean = False
    Private mblnCorporateMode As Boolean = False
    Private mblnDisplayTicker As Boolean = False
    Private mblnMultipleOpen As Boolean = False
    Private mblnLabelPrinting As Boolean = False
    Private mstrLabelExpires As String = "1120701"
    Private mstrLabelServer As String = ""
    Private mstrLabelKey As String = ""
    Private mstrAuthUser As String = ""
    Private mstrAuthPass As String = ""
    Private mstrLicenseKey As String = ""
    Private mblnEnableOrderPrinting As Boolean = False
    Private mstrWarehouses As String = ""
    Private mstrDefaultWarehouse As String = ""

    '
    '   Library container 
    '
    Private mstrRegNmLibDoc1 As String = "LibDoc1"
    Private mstrRegNmLibFile1 As String = "LibFile1"
    Private mstrRegNmLibDoc2 As String = "LibDoc2"
    Private mstrRegNmLibFile2 As String = "LibFile2"
    Private mstrRegNmLibDoc3 As String = "LibDoc3"
    Private mstrRegNmLibFile3 As String = "LibFile3"
    Private mstrLibDoc1 As String = ""
    Private mstrLibFile1 As String = ""
    Private mstrLibDoc2 As String = ""
    Private mstrLibFile2 As String = ""
    Private mstrLibDoc3 As String = ""
    Private mstrLibFile3 As String = ""

    '
    '   Sheet former's settings 
    '
    Private mstrRegNmSheets As String = "RSLSheets"
    Private mstrSheets As String = ""
    Private mstrRegNmVersions As String = "RSLVersions"
    Private mstrVersions As String = ""
    Private mstrRegNmReasons As String = "CreditReasons"
    Private mstrReasons As String = ""

    '
    '   Store Master Files
    '
    Public mblnItemFileUpdated As Boolean = False
    Public mblnUPCFileUpdated As Boolean = False
    Public mblnCustFileUpdated As Boolean = False

    ''' <summary>
    ''' Declared without New, so these objects stay Nothing until something assigns them; code using
    ''' them must allow for that.
    ''' </summary>
    Private mobjItems As clsDEItems
    Private mobjScans As clsCALRODORUpcs
    Private mobjCusts As clsCALRODORCustomers
    Private mobjSheets As clsDESheets
    Private mobjVersions As clsDEVersions

    ''' <summary>
    ''' -1 is outside any valid zero-based index, which keeps these defaults apart from real order
    ''' numbers and list positions.
    ''' </summary>
    Private mintLastOrderNumber As Integer = -1
    Private mintCustomerCBOIndex As Integer = -1
    Private mstrOrderRoute As String = ""
    Private mstrOrderMessage As String = ""
    ''' <summary>
    ''' No As clause, so this field is typed Object; it holds a path under HKEY_CURRENT_USER ending
    ''' in "\".
    ''' </summary>
    Private gstrHKEY = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\CALRODORExpress\"
    ''' <summary>
    ''' Fixed at construction under the default CALRODOR folder, like the other paths.
    ''' </summary>
    Private mstrPDFOrder As String = mstrCALRODORPath & "\CALRODORExpressOrder.pdf"
    Private mstrPDFFilename As String = mstrCALRODORPath & "\CALRODORExpressQtyScans.pdf"
    Private mstrPDFLabel As String = mstrCALRODORPath & "\Item.pdf"
    ''' <summary>
    ''' Created with New at construction, so each settings instance owns its own report and data
    ''' objects.
    ''' </summary>
    Private mobjPDF As New clsPDFReport
    Private mobjPDFData As New clsPDFData

End Class
