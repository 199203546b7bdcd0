' Stand-in for the edtFTPnet library (EnterpriseDT.Net.Ftp.FTPConnection and its helper types),
' which is not available here. It is a stand-in, not the library: it carries only the members the
' program calls and hands the real FTP work to FluentFTP.
'
' Licence: the real library refuses to work without a valid licence. Here LicenseOwner and
' LicenseKey never make a connection licensed; Connect and every transfer throw a "not licensed"
' exception unless a test has set FTPConnection.TestLicensed = True itself.

Imports System.IO
Imports System.Threading.Tasks
Imports FluentFTP

Namespace EnterpriseDT.Util.Debug

    ''' <summary>
    ''' How much of the FTP exchange FTPConnection writes to FTPConnection.LogFile. Off writes nothing.
    ''' </summary>
    Public Enum LogLevel
        Off = 0
        [Error] = 1
        Warning = 2
        Information = 3
        Debug = 4
    End Enum

End Namespace

Namespace EnterpriseDT.Net.Ftp

    ''' <summary>
    ''' PASV: the client opens the data connection (passive). ACTIVE: the server connects back (PORT).
    ''' </summary>
    Public Enum FTPConnectMode
        PASV = 1
        ACTIVE = 2
    End Enum

    Public Enum FTPTransferType
        BINARY = 1
        ASCII = 2
    End Enum

    ''' <summary>
    ''' One entry of a directory listing: the name, the raw listing line as the server sent it, and
    ''' its modification time in local time.
    ''' </summary>
    Public Class FTPFile

        Private mstrName As String = ""
        Private mstrRaw As String = ""
        Private mdteLastModified As Date

        Friend Sub New(ByVal pstrName As String, ByVal pstrRaw As String, ByVal pdteLastModified As Date)
            mstrName = pstrName
            mstrRaw = pstrRaw
            mdteLastModified = pdteLastModified
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mstrName
            End Get
        End Property

        Public ReadOnly Property Raw() As String
            Get
                Return mstrRaw
            End Get
        End Property

        Public ReadOnly Property LastModified() As Date
            Get
                Return mdteLastModified
            End Get
        End Property

    End Class

    ''' <summary>
    ''' An FTP session. Set the server, user, password, port, mode, type and (optionally) the start
    ''' folder, then Connect; transfers and listings work on the current remote folder; Close ends it.
    ''' Failures throw exceptions.
    ''' </summary>
    Public Class FTPConnection

#Region " Licence "

        ''' <summary>
        ''' Only a test may set this. While False (the default) the connection is unlicensed: Connect,
        ''' UploadFile, DownloadFile, GetFiles and GetFileInfos throw.
        ''' </summary>
        Public Shared Property TestLicensed As Boolean = False

        Private Const NOT_LICENSED As String = "FTPConnection is not licensed: the LicenseOwner/LicenseKey pair is not a valid licence, so no connection or transfer is made."

        Private mstrLicenseOwner As String = Nothing
        Private mstrLicenseKey As String = Nothing

        ''' <summary>
        ''' Nothing until set. Setting it does not license the connection.
        ''' </summary>
        Public Property LicenseOwner() As String
            Get
                Return mstrLicenseOwner
            End Get
            Set(ByVal Value As String)
                mstrLicenseOwner = Value
            End Set
        End Property

        ''' <summary>
        ''' Nothing until set. Setting it does not license the connection.
        ''' </summary>
        Public Property LicenseKey() As String
            Get
                Return mstrLicenseKey
            End Get
            Set(ByVal Value As String)
                mstrLicenseKey = Value
            End Set
        End Property

        Private Sub CheckLicence()
            If Not TestLicensed Then
                Throw New Exception(NOT_LICENSED)
            End If
        End Sub

#End Region

#Region " Log "

        ''' <summary>
        ''' Shared by every connection in the process. Off (the default) writes no log.
        ''' </summary>
        Public Shared Property LogLevel As EnterpriseDT.Util.Debug.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Off

        ''' <summary>
        ''' File the FTP exchange is appended to while LogLevel is not Off. Shared by every connection.
        ''' </summary>
        Public Shared Property LogFile As String = ""

        Private Shared mobjLogLock As New Object

        ''' <summary>
        ''' Appends one FluentFTP log line to LogFile when its level is within LogLevel. Logging never
        ''' makes an FTP call fail: a file that cannot be written is skipped.
        ''' </summary>
        Private Shared Sub WriteLog(ByVal pLevel As FtpTraceLevel, ByVal pstrText As String)
            Try
                Dim intLevel As Integer
                Select Case pLevel
                    Case FtpTraceLevel.Error
                        intLevel = EnterpriseDT.Util.Debug.LogLevel.Error
                    Case FtpTraceLevel.Warn
                        intLevel = EnterpriseDT.Util.Debug.LogLevel.Warning
                    Case FtpTraceLevel.Info
                        intLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                    Case Else
                        intLevel = EnterpriseDT.Util.Debug.LogLevel.Debug
                End Select
                If LogLevel = EnterpriseDT.Util.Debug.LogLevel.Off OrElse intLevel > LogLevel Then Exit Sub
                If LogFile Is Nothing OrElse LogFile.Trim.Length = 0 Then Exit Sub

                SyncLock mobjLogLock
                    File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & pLevel.ToString & " " & pstrText & vbCrLf)
                End SyncLock
            Catch ex As Exception
                'the log is only a help; never fail the FTP call for it
            End Try
        End Sub

        ''' <summary>
        ''' The last error FluentFTP reported in this session, added to the message of a failed transfer.
        ''' </summary>
        Private mstrLastError As String = ""

        Private Sub ClientLog(ByVal pLevel As FtpTraceLevel, ByVal pstrText As String)
            If pLevel = FtpTraceLevel.Error Then mstrLastError = pstrText.Trim
            WriteLog(pLevel, pstrText)
        End Sub

#End Region

#Region " Settings "

        Private mobjClient As FtpClient = Nothing

        Private mstrServerAddress As String = ""
        Private mintServerPort As Integer = 21
        Private mstrUserName As String = ""
        Private mstrPassword As String = ""
        Private mstrServerDirectory As String = ""
        Private mConnectMode As FTPConnectMode = FTPConnectMode.PASV
        Private mTransferType As FTPTransferType = FTPTransferType.BINARY

        Public Property ServerAddress() As String
            Get
                Return mstrServerAddress
            End Get
            Set(ByVal Value As String)
                mstrServerAddress = Value
            End Set
        End Property

        ''' <summary>
        ''' 21 unless set.
        ''' </summary>
        Public Property ServerPort() As Integer
            Get
                Return mintServerPort
            End Get
            Set(ByVal Value As Integer)
                mintServerPort = Value
            End Set
        End Property

        Public Property UserName() As String
            Get
                Return mstrUserName
            End Get
            Set(ByVal Value As String)
                mstrUserName = Value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return mstrPassword
            End Get
            Set(ByVal Value As String)
                mstrPassword = Value
            End Set
        End Property

        ''' <summary>
        ''' While not connected: the folder Connect changes into after logging in (blank: stay in the
        ''' login folder). While connected: reading gives the current remote folder, setting changes
        ''' into the folder.
        ''' </summary>
        Public Property ServerDirectory() As String
            Get
                If IsConnected Then
                    Return RunSyncResult(Function() mobjClient.GetWorkingDirectoryAsync())
                End If
                Return mstrServerDirectory
            End Get
            Set(ByVal Value As String)
                If IsConnected AndAlso Value IsNot Nothing AndAlso Value.Length > 0 Then
                    RunSync(Function() mobjClient.SetWorkingDirectoryAsync(Value))
                End If
                mstrServerDirectory = Value
            End Set
        End Property

        ''' <summary>
        ''' PASV unless set. Applies from the next Connect.
        ''' </summary>
        Public Property ConnectMode() As FTPConnectMode
            Get
                Return mConnectMode
            End Get
            Set(ByVal Value As FTPConnectMode)
                mConnectMode = Value
            End Set
        End Property

        ''' <summary>
        ''' BINARY unless set. Applies to the transfers that follow.
        ''' </summary>
        Public Property TransferType() As FTPTransferType
            Get
                Return mTransferType
            End Get
            Set(ByVal Value As FTPTransferType)
                mTransferType = Value
                If mobjClient IsNot Nothing Then ApplyTransferType(mobjClient)
            End Set
        End Property

        Private Sub ApplyTransferType(ByVal pobjClient As FtpClient)
            If mTransferType = FTPTransferType.ASCII Then
                pobjClient.UploadDataType = FtpDataType.ASCII
                pobjClient.DownloadDataType = FtpDataType.ASCII
                pobjClient.ListingDataType = FtpDataType.ASCII
            Else
                pobjClient.UploadDataType = FtpDataType.Binary
                pobjClient.DownloadDataType = FtpDataType.Binary
                pobjClient.ListingDataType = FtpDataType.Binary
            End If
        End Sub

#End Region

#Region " Connection "

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mobjClient IsNot Nothing AndAlso mobjClient.IsConnected
            End Get
        End Property

        ''' <summary>
        ''' Logs in to ServerAddress:ServerPort as UserName and changes into ServerDirectory when one is
        ''' set. Throws when unlicensed, when the server cannot be reached, when the login is refused or
        ''' when the start folder does not exist (the session is then closed again).
        ''' </summary>
        Public Sub Connect()
            CheckLicence()

            If mobjClient IsNot Nothing Then Close()

            Dim objClient As New FtpClient(mstrServerAddress, mintServerPort, mstrUserName, mstrPassword)
            If mConnectMode = FTPConnectMode.ACTIVE Then
                objClient.DataConnectionType = FtpDataConnectionType.PORT
            Else
                objClient.DataConnectionType = FtpDataConnectionType.PASV
            End If
            ApplyTransferType(objClient)
            ' Listing times are sent in UTC by the server; LastModified is given in local time.
            objClient.TimeConversion = FtpDate.LocalTime
            objClient.OnLogEvent = AddressOf ClientLog

            Try
                RunSync(Function() objClient.ConnectAsync())
                If mstrServerDirectory IsNot Nothing AndAlso mstrServerDirectory.Trim.Length > 0 Then
                    RunSync(Function() objClient.SetWorkingDirectoryAsync(mstrServerDirectory))
                End If
            Catch ex As Exception
                EndClient(objClient)
                Throw
            End Try

            mobjClient = objClient
        End Sub

        ''' <summary>
        ''' Ends the session. Does nothing when not connected.
        ''' </summary>
        Public Sub Close()
            If mobjClient Is Nothing Then Exit Sub
            Dim objClient As FtpClient = mobjClient
            mobjClient = Nothing
            EndClient(objClient)
        End Sub

        Private Function ConnectedClient() As FtpClient
            CheckLicence()
            If Not IsConnected Then
                Throw New Exception("Not connected to an FTP server: call Connect first.")
            End If
            Return mobjClient
        End Function

#End Region

#Region " Transfers "

        ''' <summary>
        ''' Sends the local file to remote (relative to the current remote folder, or absolute),
        ''' replacing a remote file of that name. Throws on failure.
        ''' </summary>
        Public Sub UploadFile(ByVal localPath As String, ByVal remoteFile As String)
            Dim objClient As FtpClient = ConnectedClient()
            If Not File.Exists(localPath) Then
                Throw New FileNotFoundException("Local file not found: " & localPath, localPath)
            End If
            mstrLastError = ""
            Dim objStatus As FtpStatus = RunSyncResult(Function() objClient.UploadFileAsync(localPath, remoteFile, FtpRemoteExists.Overwrite, False, FtpVerify.None))
            If objStatus <> FtpStatus.Success Then
                Throw New Exception(("Upload of " & localPath & " to " & remoteFile & " failed. " & mstrLastError).Trim)
            End If
        End Sub

        ''' <summary>
        ''' Fetches remote (relative to the current remote folder, or absolute) into the local file,
        ''' replacing it. Throws on failure.
        ''' </summary>
        Public Sub DownloadFile(ByVal localPath As String, ByVal remoteFile As String)
            Dim objClient As FtpClient = ConnectedClient()
            mstrLastError = ""
            Dim objStatus As FtpStatus = RunSyncResult(Function() objClient.DownloadFileAsync(localPath, remoteFile, FtpLocalExists.Overwrite, FtpVerify.None))
            If objStatus <> FtpStatus.Success Then
                Throw New Exception(("Download of " & remoteFile & " to " & localPath & " failed. " & mstrLastError).Trim)
            End If
        End Sub

#End Region

#Region " Listings "

        ''' <summary>
        ''' The current remote folder's entries, in the order the server lists them (LIST, so each
        ''' entry keeps its raw line).
        ''' </summary>
        Private Function ListCurrentDirectory() As FtpListItem()
            Dim objClient As FtpClient = ConnectedClient()
            Dim strDir As String = RunSyncResult(Function() objClient.GetWorkingDirectoryAsync())
            Return RunSyncResult(Function() objClient.GetListingAsync(strDir, FtpListOption.ForceList))
        End Function

        ''' <summary>
        ''' Names of the entries in the current remote folder, in listing order (same order as
        ''' GetFileInfos).
        ''' </summary>
        Public Function GetFiles() As String()
            Dim objItems() As FtpListItem = ListCurrentDirectory()
            Dim strNames(objItems.Length - 1) As String
            For intItem As Integer = 0 To objItems.Length - 1
                strNames(intItem) = objItems(intItem).Name
            Next
            Return strNames
        End Function

        ''' <summary>
        ''' Details of the entries in the current remote folder, in listing order (same order as
        ''' GetFiles).
        ''' </summary>
        Public Function GetFileInfos() As FTPFile()
            Dim objItems() As FtpListItem = ListCurrentDirectory()
            Dim objFiles(objItems.Length - 1) As FTPFile
            For intItem As Integer = 0 To objItems.Length - 1
                objFiles(intItem) = New FTPFile(objItems(intItem).Name, objItems(intItem).Input, objItems(intItem).Modified)
            Next
            Return objFiles
        End Function

#End Region

    End Class

End Namespace
