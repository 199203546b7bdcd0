' Pulls settings and device reports from the host FTP server, applies a downloaded INI file to
' this settings object, and writes status entries to a local data file that is then pushed back to
' the host. InitializeINI drives the INI path. ImportCustomerINIFile downloads a customer-specific
' file, trying it twice, or else a general default file, and hands back which one it got.
' ReadHostINIFile then parses that file through InternalLoadFromFile, which sends each line to a
' per-section handler chosen by the last bracketed header, and deletes the file afterwards. The
' host and device handlers persist each recognised key through SetRegistryValueWithEncryption
' before updating the matching field. The public functions report through shared state:
' mstrMessage holds progress text, mstrError holds the last failure, and exceptions come back as a
' False return instead of being thrown.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Opticon.csp2.net

Partial Public Class clsCALRODORExpressSettings
#Region " Class Level Variable Declarations "

#End Region

#Region " Public Functions "

#Region " Functions used for communication with Device "

    ''' <summary>
    ''' Clears the progress text and returns exactly what ImportDeviceReport returns. On failure the
    ''' reason is already in mstrError, because ImportDeviceReport catches its own exceptions.
    ''' </summary>
    Public Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.DeviceReport"
        mstrMessage = ""
        Try
            If ImportDeviceReport(pblnDebug) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    'This function will download a file from the the host ftp site and save it to the local import directory
    Public Function ImportDeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.ImportDeviceReport"


        Try
            ' A False result from the download helper is turned into an exception, so the shared
            ' catch records one message in mstrError and returns False. On success mstrMessage is
            ' overwritten, not appended to.
            If modCALRODORUtilities.DownloadDeviceViaFTP(pblnDebug) Then
                mstrMessage = "Downloaded usage file. "
            Else
                Throw New Exception("Could not download report. ")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


#End Region

#Region " Functions used to Load from Cust.ini "
    ''' <summary>
    ''' Order matters: the download must finish before the parse, because the parse reads the file
    ''' the download produced. Either step failing gives False.
    ''' </summary>
    Public Function InitializeINI(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.InitializeINI"
        ' These start as the configured customer INI location but are passed ByRef. After
        ' ImportCustomerINIFile they name whichever file actually downloaded, customer or default,
        ' and that is the file ReadHostINIFile parses and deletes.
        Dim strPath As String = Me.strRCVINIPathFile
        Dim strFile As String = Me.strRCVINIFilename
        Try
            mstrMessage = ""
            If ImportCustomerINIFile(strPath, strFile, pblnDebug) = True Then
                If ReadHostINIFile(strPath, strFile) = False Then
                    Return False
                End If
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills the ByRef pstrPath and pstrFile only when a download succeeds. When all three attempts
    ''' fail, it throws into its own catch, leaving both arguments as the caller passed them and the
    ''' reason in mstrError.
    ''' </summary>
    Public Function ImportCustomerINIFile(ByRef pstrPath As String, ByRef pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.ImportCustomerDeviceFile"
        Dim strFileNamePathLocal As String
        Dim strFileNamePathRemote As String
        Dim strFileNameLocal As String
        Dim strFileNameRemote As String
        Dim strHostDevicePathFile As String

        Try
            'First, check that there is a directory, create one if there is not.
            If Directory.Exists(mstrCALRODORPath) = False Then
                mstrMessage += "Creating Directory: " & mstrCALRODORPath
                ' The directory must exist before any download writes a file into it.
                Directory.CreateDirectory(mstrCALRODORPath)
            End If

            strFileNamePathRemote = mstrCALRODORPath & "\" & Me.strRCVINIFilename

            strFileNameRemote = Me.strHostCALRODORFolderDevices & "/" & Me.strRCVINIFilename
            If mstrHostCALRODORFolder.Trim.Length = 0 Then
                strFileNameRemote = Me.strRCVINIFilename
            End If

            ' Both are reset after the directory step, so "Creating Directory" text added above
            ' does not remain in mstrMessage. mstrError then reflects only the downloads below.
            mstrMessage = ""
            mstrError = ""
            'Please Download the INI File from Host
            strHostDevicePathFile = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolder & "/"
            If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case modDACglobals.objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strHostDevicePathFile = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolder & "/"
                End Select
            End If
            ' All three download attempts use this same Devices/ folder URL; only the local path
            ' and file name arguments differ between the customer and default attempts.
            strHostDevicePathFile &= "Devices/"

            strFileNamePathLocal = modDACglobals.objSettings.strRCVINIPathFile
            strFileNameLocal = modDACglobals.objSettings.strRCVINIFilename


            'Look for a customer specific Ini file on host, if there is one, download it into the cust.ini file.
            'If Not, Download the general ini file onto the cust.ini file.
            If modCALRODORUtilities.DownloadViaFTP(strHostDevicePathFile, strFileNamePathLocal, strFileNameLocal, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded customer specific settings. "
                pstrPath = strFileNamePathLocal
                pstrFile = strFileNameLocal
            ElseIf modCALRODORUtilities.DownloadViaFTP(strHostDevicePathFile, strFileNamePathLocal, strFileNameLocal, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded customer specific settings (2nd try). "
                pstrPath = strFileNamePathLocal
                pstrFile = strFileNameLocal
            Else
                'Now try the general INI file on the Host
                strFileNamePathLocal = modDACglobals.objSettings.strRCVDefaultINIPathFile
                strFileNameLocal = modDACglobals.objSettings.strRCVDefaultINIFilename
                If modCALRODORUtilities.DownloadViaFTP(strHostDevicePathFile, strFileNamePathLocal, strFileNameLocal, mstrError, Not pblnDebug) Then
                    mstrMessage = "Downloaded general settings. "
                    pstrPath = strFileNamePathLocal
                    pstrFile = strFileNameLocal
                Else
                    Throw New Exception("Could not download settings, check with distributor. ")
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Appends a timestamped two-line entry to the local data file, which AppendAllText creates if
    ''' it is absent, and then calls ReplaceRemoteDATFile. An upload failure is only logged as a
    ''' warning with event id 343, so the return value reflects just the local append.
    ''' </summary>
    Public Function WriteINIMessageToDAT() As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.WriteINIMessageToDAT"
        Dim strMessageToWrite As String = "Settings updated from INI file on "
        Try
            mstrMessage = ""
            strMessageToWrite &= " " & Now() & vbCrLf
            ' The second line records the per-user application data folder as the writer of the
            ' entry.
            strMessageToWrite &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, strMessageToWrite)
            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Settings not loaded from INI. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' ImportCustomerDeviceFile(False) must succeed first. Then a test entry is written and
    ''' uploaded through WriteTestMessageToDAT, whose result is not checked, and the local data file
    ''' is deleted so the next entry starts a fresh file. Only a failed import yields False here.
    ''' </summary>
    Public Function TestDeviceCnn() As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.TestDeviceCnn"

        Try
            mstrMessage = ""
            If ImportCustomerDeviceFile(False) Then
                WriteTestMessageToDAT()
                ' File.Delete does not throw when the file is already gone, so this step fails
                ' only on access problems. Those are caught below.
                System.IO.File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same append-then-upload pattern as WriteINIMessageToDAT, with a "Test file sent" entry. An
    ''' upload failure is logged, not returned.
    ''' </summary>
    Public Function WriteTestMessageToDAT() As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.WriteTestMessageToDAT"
        Dim strMessageToWrite As String = "Test file sent "
        Try
            mstrMessage = ""
            strMessageToWrite &= "on " & Now() & vbCrLf
            strMessageToWrite &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, strMessageToWrite)
            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Test file could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same sequence as TestDeviceCnn, but it writes the "Orders sent" entry through
    ''' WriteSendMessageToDAT before deleting the local data file.
    ''' </summary>
    Public Function TestDeviceCnnForSend() As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.TestDeviceCnnForSend"

        Try
            mstrMessage = ""
            If ImportCustomerDeviceFile(False) Then
                WriteSendMessageToDAT()
                System.IO.File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends the "Orders sent" entry and uploads it. A failed upload is logged as warning 343
    ''' while the function still returns True.
    ''' </summary>
    Public Function WriteSendMessageToDAT() As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.WriteSendMessageToDAT"
        Dim strMessageToWrite As String = "Orders sent "
        Try
            mstrMessage = ""
            strMessageToWrite &= "on " & Now() & vbCrLf
            strMessageToWrite &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, strMessageToWrite)
            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Orders could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#End Region

#Region " Standard Reading/writing of Cust.ini File "

    ''' <summary>
    ''' The library document and file properties are direct get/set wrappers over their backing
    ''' fields, with no validation.
    ''' </summary>
    Public Property strLibDoc1() As String
        Get
            Return mstrLibDoc1
        End Get
        Set(ByVal Value As String)
            mstrLibDoc1 = Value
        End Set
    End Property

    Public Property strLibFile1() As String
        Get
            Return mstrLibFile1
        End Get
        Set(ByVal Value As String)
            mstrLibFile1 = Value
        End Set
    End Property

    Public Property strLibDoc2() As String
        Get
            Return mstrLibDoc2
        End Get
        Set(ByVal Value As String)
            mstrLibDoc2 = Value
        End Set
    End Property

    Public Property strLibFile2() As String
        Get
            Return mstrLibFile2
        End Get
        Set(ByVal Value As String)
            mstrLibFile2 = Value
        End Set
    End Property

    Public Property strLibDoc3() As String
        Get
            Return mstrLibDoc3
        End Get
        Set(ByVal Value As String)
            mstrLibDoc3 = Value
        End Set
    End Property

    Public Property strLibFile3() As String
        Get
            Return mstrLibFile3
        End Get
        Set(ByVal Value As String)
            mstrLibFile3 = Value
        End Set
    End Property

    ''' <summary>
    ''' mstrSheets and mstrVersions are also cleared by InternalLoadFromFile at the start of every
    ''' load. A file without [S or [V sections therefore leaves them empty.
    ''' </summary>
    Public Property strSheets() As String
        Get
            Return mstrSheets
        End Get
        Set(ByVal Value As String)
            mstrSheets = Value
        End Set
    End Property
    Public Property strVersions() As String
        Get
            Return mstrVersions
        End Get
        Set(ByVal Value As String)
            mstrVersions = Value
        End Set
    End Property
    ''' <summary>
    ''' mstrReasons is cleared by InternalLoadFromFile each time it meets an [R header.
    ''' </summary>
    Public Property strReasons() As String
        Get
            Return mstrReasons
        End Get
        Set(ByVal Value As String)
            mstrReasons = Value
        End Set
    End Property

    'This function will read the values from the cust.ini file and store the correct inputs.  
    Public Function ReadHostINIFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        ' Only pstrPathFile is read. The file is deleted after a successful parse, so each
        ' downloaded INI is applied once. A parse failure leaves it on disk, and a missing file
        ' returns False without setting mstrError.
        Const strWho As String = "clsCALRODORExpressSettings.ReadHostINIFile"

        Try
            mstrMessage = ""
            ' The existence check and the create call use the field and the property of the same
            ' name respectively.
            If Directory.Exists(mstrCALRODORPath) = False Then
                mstrMessage &= "Creating Directory. "
                Directory.CreateDirectory(strCALRODORPath)
            End If

            If File.Exists(pstrPathFile) Then
                If InternalLoadFromFile(pstrPathFile) Then
                    File.Delete(pstrPathFile)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Line-by-line section parser. A header is recognised from its first two characters alone, so
    ''' "[Host]" and "[H" both select section 1, while "[Device]" begins "[D", is not a header, and
    ''' goes to the current section's handler as data. The mapping is [H host 1, [C device 2, [M
    ''' mode 3, [L library 4, [S sheet 5, [V version 6, [R reasons 7.
    ''' </summary>
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Const strWho As String = "InternalLoadFromFile"
        Dim sr As StreamReader
        Dim intSection As Integer
        Dim intCounter As Integer
        Dim strLine As String
        Dim strSection As String = ""
        Dim strInstruction As String = ""

        Try
            intCounter = 0
            sr = File.OpenText(pstrPathFile)

            intSection = 0
            ' Cleared before reading so values from an earlier load never carry over into this
            ' one.
            mstrSheets = ""
            mstrVersions = ""

            Do While sr.Peek() <> -1
                intCounter = 0
                strLine = sr.ReadLine
                Try
                    ' Skipping is decided on the trimmed length, but the prefix comes from the
                    ' untrimmed line. "  x" is skipped, while "  [H" yields "  ", so it is treated
                    ' as data rather than as a header.
                    If strLine.Trim().Length >= 2 Then
                        strInstruction = strLine.Substring(0, 2)
                    Else
                        Continue Do
                    End If
                    Select Case strInstruction
                        Case "[H"
                            intSection = 1
                        Case "[M"
                            intSection = 3
                        Case "[C"
                            intSection = 2
                        Case "[L"
                            intSection = 4
                        Case "[S"
                            intSection = 5
                        Case "[V"
                            intSection = 6
                        Case "[R"
                            intSection = 7
                            mstrReasons = ""
                        Case Else
                            Select Case intSection
                                ' Section 0 means no header has been seen yet, so any lines before
                                ' the first header are ignored.
                                Case 0
                                    Continue Do
                                Case 1
                                    ' A False return from a handler just moves on to the next
                                    ' line, exactly as success does, so one bad line never stops
                                    ' the load. The host and device handlers leave their error
                                    ' text in mstrError.
                                    If Not ProcessHostINI(strLine) Then Continue Do
                                Case 2
                                    If Not ProcessDeviceINI(strLine) Then Continue Do
                                Case 3
                                    If Not ProcessModeINI(strLine) Then Continue Do
                                Case 4
                                    If Not ProcessLibraryINI(strLine) Then Continue Do
                                Case 5
                                    If Not ProcessSheetINI(strLine) Then Continue Do
                                Case 6
                                    If Not ProcessVersionINI(strLine) Then Continue Do
                                Case 7
                                    If Not ProcessReasonsINI(strLine) Then Continue Do
                            End Select
                    End Select
                Catch ex As Exception
                    ' An exception while handling a line stops reading at that line. The reader is
                    ' still closed and True returned, so settings applied from earlier lines stay
                    ' in effect.
                    Exit Do
                End Try
            Loop
            sr.Close()
            Return True
        Catch ex As Exception
            ' Reached when the file cannot be opened or closed. The message is prefixed with
            ' "InternalLoadFromFile-".
            mstrError = strWho & "-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Applies one Key^Value line from the host section, and a line without a caret is ignored as
    ''' success. Only the first two caret-separated fields are used, so "Password^ab^cd" stores
    ''' "ab". Each known key is written to the registry first, under a registry name that can differ
    ''' from the INI key. If that write fails, the exception path returns False before the field is
    ''' changed.
    ''' </summary>
    Private Function ProcessHostINI(ByVal pstrCmdLine As String) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.ProcessHostINI"
        Dim intPos As Integer
        Dim strInstruction As String
        Dim strValue As String

        Try
            intPos = pstrCmdLine.IndexOf("^")
            If intPos < 0 Then
                Return True
            End If

            strInstruction = pstrCmdLine.Split("^")(0)
            strValue = pstrCmdLine.Split("^")(1)
            Select Case strInstruction
                Case "NewVersion"
                    If Not SetRegistryValueWithEncryption("NewVersion", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnNewVersion = ConvertBoolean(strValue)

                Case "EventLog"
                    If Not SetRegistryValueWithEncryption("WriteToLog", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnWriteToLog = ConvertBoolean(strValue)

                ' The INI key AutoCnn is stored under the registry name TestCnnOnStart, and
                ' EventLog above is stored as WriteToLog.
                Case "AutoCnn"
                    If Not SetRegistryValueWithEncryption("TestCnnOnStart", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnTestCnnOnStart = ConvertBoolean(strValue)

                ' The FTP site, port and folder set here are the values from which the next
                ' settings download builds its URL.
                Case "FTP"
                    If Not SetRegistryValueWithEncryption("HostFTPSite", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostFTPSite = strValue

                Case "FTPPort"
                    If Not SetRegistryValueWithEncryption("HostFTPPort", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostFTPPort = strValue

                Case "HostCnnTimeout"
                    If Not SetRegistryValueWithEncryption("HostCnnTimeout", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostCnnTimeout = strValue

                Case "CALRODORFolder"
                    If Not SetRegistryValueWithEncryption("HostCALRODORFolder", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostCALRODORFolder = strValue

                Case "Username"
                    If Not SetRegistryValueWithEncryption("HostUsername", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostUsername = strValue

                Case "Password"
                    If Not SetRegistryValueWithEncryption("HostPassword", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrHostPassword = strValue

                ' Passive, DownloadMethod and UploadMethod are accepted but change nothing.
                ' Listing them keeps them out of the "Command not valid" message.
                Case "Passive"

                Case "Binary"
                    If Not SetRegistryValueWithEncryption("HostUseBinary", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostUseBinary = ConvertBoolean(strValue)

                Case "KeepAlive"
                    If Not SetRegistryValueWithEncryption("HostKeepAlive", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostKeepAlive = ConvertBoolean(strValue)

                Case "EnableSSL"
                    If Not SetRegistryValueWithEncryption("HostEnableSSL", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnHostEnableSSL = ConvertBoolean(strValue)

                Case "DownloadMethod"

                Case "UploadMethod"

                Case "LocalExportPath"
                    If Not SetRegistryValueWithEncryption("LocalExportPath", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalExportPath = strValue

                Case "AppName"
                    If Not SetRegistryValueWithEncryption("AppName", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrAppName = strValue
                    ' Also copied to the global gstrAppName, so code outside this object sees the
                    ' new name.
                    gstrAppName = mstrAppName

                Case "LocalImportPath"
                    If Not SetRegistryValueWithEncryption("LocalImportPath", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalImportPath = strValue

                Case "LocalSavePath"
                    If Not SetRegistryValueWithEncryption("LocalSavePath", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLocalSavePath = strValue

                Case "CustFile"
                    If Not SetRegistryValueWithEncryption("ImportCustFile", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportCustFile = strValue

                Case "CustFileExt"
                    If Not SetRegistryValueWithEncryption("ImportCustFileExt", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportCustFileExt = strValue

                Case "ItemFile"
                    If Not SetRegistryValueWithEncryption("ImportItemFile", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportItemFile = strValue

                Case "ItemFileExt"
                    If Not SetRegistryValueWithEncryption("ImportItemFileExt", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportItemFileExt = strValue

                Case "UPCFile"
                    If Not SetRegistryValueWithEncryption("ImportUPCFile", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportUPCFile = strValue

                Case "UPCFileExt"
                    If Not SetRegistryValueWithEncryption("ImportUPCFileExt", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrImportUPCFileExt = strValue

                Case "DistributorName"
                    If Not SetRegistryValueWithEncryption("DistributorName", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDistributorName = strValue
                    ' Mirrored into gstrDistributorName in the same way as AppName.
                    gstrDistributorName = mstrDistributorName

                ' Unknown keys are appended to mstrMessage, one per line, and the function still
                ' returns True. Keys must match exactly, so "FTP ^x", with a space before the
                ' caret, is reported as not valid.
                Case Else
                    'ignore all other commands for now.
                    mstrMessage &= "Command not valid : " & pstrCmdLine & vbCrLf
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same Key^Value handling as ProcessHostINI, applied to the device section. Port and ScanType
    ''' are persisted to the registry and then stored; any other key is noted in mstrMessage.
    ''' </summary>
    Private Function ProcessDeviceINI(ByVal pstrCmdLine) As Boolean
        Const strWho As String = "clsCALRODORExpressSettings.ProcessDeviceINI"
        Dim intPos As Integer
        Dim strInstruction As String
        Dim strValue As String

        Try
            intPos = pstrCmdLine.IndexOf("^")
            If intPos < 0 Then
                Return True
            End If

            strInstruction = pstrCmdLine.Split("^")(0)
            strValue = pstrCmdLine.Split("^")(1)
            Select Case strInstruction
                Case "Port"
                    If Not Me.SetRegistryValueWithEncryption("ColDevPort", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrColDevPort = strValue

                Case "ScanType"
                    If Not Me.SetRegistryValueWithEncryption("ScanType", strValue, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    ' CInt runs after the registry write. A non-numeric value such as "abc" is
                    ' therefore stored in the registry before the conversion throws, leaving
                    ' mintScanType unchanged and this call returning False.
                    mintScanType = CInt(strValue)

                Case Else
                    'ignore all other commands for now.
                    mstrMessage += "Command not valid : " & pstrCmdLine & vbCrLf
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region
End Class
