' Stand-in for the Chilkat FTP component (Chilkat.Ftp2), which is not available here. It is a
' stand-in, not the library: it carries only the members the program calls and hands the real FTP
' work to FluentFTP. (The program also imports the namespace ChilkatDotNet2; no type of it is used.)
'
' Licence: the real component refuses to work until UnlockComponent succeeds. Here UnlockComponent
' never succeeds (whatever code is given) unless a test has set Ftp2.TestUnlocked = True itself;
' Connect returns False with "not unlocked" in LastErrorText until it has.

Imports System.IO
Imports System.Text
Imports System.Threading.Tasks
Imports System.Text.RegularExpressions
Imports FluentFTP

Namespace Chilkat

    ''' <summary>
    ''' An FTP session. Methods report failure by returning False (NumFilesAndDirs: -1,
    ''' GetCurrentRemoteDir: Nothing); LastErrorText then says why. LastErrorText always holds the
    ''' log of the last method called, also after a success.
    ''' </summary>
    Public Class Ftp2

#Region " Licence "

        ''' <summary>
        ''' Only a test may set this. While False (the default) UnlockComponent returns False.
        ''' </summary>
        Public Shared Property TestUnlocked As Boolean = False

        Private mblnUnlocked As Boolean = False

        ''' <summary>
        ''' Returns False and says "not licensed" in LastErrorText: no unlock code is accepted. Only
        ''' while a test has set TestUnlocked does it return True.
        ''' </summary>
        Public Function UnlockComponent(ByVal unlockCode As String) As Boolean
            StartLog("UnlockComponent")
            If TestUnlocked Then
                mblnUnlocked = True
                Return EndLog(True)
            End If
            mblnUnlocked = False
            mobjLog.AppendLine("The unlock code is not valid: the component is not licensed.")
            Return EndLog(False)
        End Function

#End Region

#Region " LastErrorText "

        Private mobjLog As New StringBuilder
        Private mstrLastErrorText As String = ""

        Public ReadOnly Property LastErrorText() As String
            Get
                Return mstrLastErrorText
            End Get
        End Property

        Private Sub StartLog(ByVal pstrMethod As String)
            mobjLog = New StringBuilder
            mobjLog.AppendLine(pstrMethod & ":")
            mstrLastErrorText = mobjLog.ToString
        End Sub

        Private Function EndLog(ByVal pblnSuccess As Boolean) As Boolean
            If pblnSuccess Then
                mobjLog.AppendLine("Success.")
            Else
                mobjLog.AppendLine("Failed.")
            End If
            mstrLastErrorText = mobjLog.ToString
            Return pblnSuccess
        End Function

        Private Function Fail(ByVal ex As Exception) As Boolean
            mobjLog.AppendLine(ex.Message)
            If ex.InnerException IsNot Nothing Then mobjLog.AppendLine(ex.InnerException.Message)
            Return EndLog(False)
        End Function

        ''' <summary>
        ''' FluentFTP's log of the exchange goes into the current method's LastErrorText.
        ''' </summary>
        Private Sub ClientLog(ByVal pLevel As FtpTraceLevel, ByVal pstrText As String)
            mobjLog.AppendLine(pstrText)
        End Sub

#End Region

#Region " Settings "

        Private mobjClient As FtpClient = Nothing

        Public Property Hostname As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""

        ''' <summary>
        ''' 21 unless set.
        ''' </summary>
        Public Property Port As Integer = 21

        ''' <summary>
        ''' True: passive data connections (PASV); False: active (PORT).
        ''' </summary>
        Public Property Passive As Boolean = True

        ''' <summary>
        ''' With Passive: connect the data connection to the control connection's host instead of the
        ''' address in the server's PASV reply.
        ''' </summary>
        Public Property PassiveUseHostAddr As Boolean = False

        ''' <summary>
        ''' Kept as set; the stand-in keeps no session log apart from LastErrorText.
        ''' </summary>
        Public Property KeepSessionLog As Boolean = False

        ''' <summary>
        ''' Seconds to wait for the server to answer a connect.
        ''' </summary>
        Public Property ConnectTimeout As Integer = 30

        ''' <summary>
        ''' Explicit TLS (AUTH TLS after connecting).
        ''' </summary>
        Public Property AuthTls As Boolean = False

        ''' <summary>
        ''' Implicit SSL/TLS from the first byte.
        ''' </summary>
        Public Property Ssl As Boolean = False

#End Region

#Region " Connection "

        Private ReadOnly Property IsConnected() As Boolean
            Get
                Return mobjClient IsNot Nothing AndAlso mobjClient.IsConnected
            End Get
        End Property

        ''' <summary>
        ''' Connects to Hostname:Port and logs in. False (with the reason in LastErrorText) when the
        ''' component is not unlocked, the server cannot be reached or the login is refused.
        ''' </summary>
        Public Function Connect() As Boolean
            StartLog("Connect")
            If Not mblnUnlocked Then
                mobjLog.AppendLine("The component is not unlocked (not licensed): call UnlockComponent with a valid unlock code first.")
                Return EndLog(False)
            End If

            CloseClient()

            Dim objClient As FtpClient = Nothing
            Try
                mobjLog.AppendLine("Hostname: " & Hostname & ", Port: " & Port & ", Username: " & Username)
                objClient = New FtpClient(Hostname, Port, Username, Password)
                If Not Passive Then
                    objClient.DataConnectionType = FtpDataConnectionType.PORT
                ElseIf PassiveUseHostAddr Then
                    objClient.DataConnectionType = FtpDataConnectionType.PASVEX
                Else
                    objClient.DataConnectionType = FtpDataConnectionType.PASV
                End If
                If ConnectTimeout > 0 Then objClient.ConnectTimeout = ConnectTimeout * 1000
                If Ssl Then
                    objClient.EncryptionMode = FtpEncryptionMode.Implicit
                    objClient.ValidateAnyCertificate = True
                ElseIf AuthTls Then
                    objClient.EncryptionMode = FtpEncryptionMode.Explicit
                    objClient.ValidateAnyCertificate = True
                Else
                    objClient.EncryptionMode = FtpEncryptionMode.None
                End If
                objClient.UploadDataType = FtpDataType.Binary
                objClient.DownloadDataType = FtpDataType.Binary
                ' Listing times are sent in UTC by the server; the Get...Time methods give local time.
                objClient.TimeConversion = FtpDate.LocalTime
                objClient.OnLogEvent = AddressOf ClientLog

                RunSync(Function() objClient.ConnectAsync())
                mobjClient = objClient
                Return EndLog(True)
            Catch ex As Exception
                If objClient IsNot Nothing Then EndClient(objClient)
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>
        ''' Ends the session. True also when there was none.
        ''' </summary>
        Public Function Disconnect() As Boolean
            StartLog("Disconnect")
            Try
                CloseClient()
                Return EndLog(True)
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Private Sub CloseClient()
            mobjListing = Nothing
            If mobjClient Is Nothing Then Exit Sub
            Dim objClient As FtpClient = mobjClient
            mobjClient = Nothing
            EndClient(objClient)
        End Sub

        Private Function ConnectedClient() As FtpClient
            If Not IsConnected Then
                Throw New Exception("Not connected to an FTP server.")
            End If
            Return mobjClient
        End Function

#End Region

#Region " Folders and files "

        ''' <summary>
        ''' The current remote folder, or Nothing on failure.
        ''' </summary>
        Public Function GetCurrentRemoteDir() As String
            StartLog("GetCurrentRemoteDir")
            Try
                Dim strDir As String = RunSyncResult(Function() ConnectedClient.GetWorkingDirectoryAsync())
                EndLog(True)
                Return strDir
            Catch ex As Exception
                Fail(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Changes into dir (relative to the current remote folder, or absolute).
        ''' </summary>
        Public Function ChangeRemoteDir(ByVal dir As String) As Boolean
            StartLog("ChangeRemoteDir")
            Try
                mobjLog.AppendLine("Directory: " & dir)
                mobjListing = Nothing
                RunSync(Function() ConnectedClient.SetWorkingDirectoryAsync(dir))
                Return EndLog(True)
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>
        ''' Uploads the local file as remoteFilename (relative to the current remote folder, or
        ''' absolute), replacing a remote file of that name. Binary.
        ''' </summary>
        Public Function PutFile(ByVal localFilename As String, ByVal remoteFilename As String) As Boolean
            StartLog("PutFile")
            Try
                mobjLog.AppendLine("Local: " & localFilename & ", Remote: " & remoteFilename)
                Dim objClient As FtpClient = ConnectedClient()
                If Not File.Exists(localFilename) Then
                    Throw New FileNotFoundException("Local file not found: " & localFilename, localFilename)
                End If
                mobjListing = Nothing
                Dim objStatus As FtpStatus = RunSyncResult(Function() objClient.UploadFileAsync(localFilename, remoteFilename, FtpRemoteExists.Overwrite, False, FtpVerify.None))
                Return EndLog(objStatus = FtpStatus.Success)
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>
        ''' Downloads remoteFilename (relative to the current remote folder, or absolute) into the
        ''' local file, replacing it. Binary.
        ''' </summary>
        Public Function GetFile(ByVal remoteFilename As String, ByVal localFilename As String) As Boolean
            StartLog("GetFile")
            Try
                mobjLog.AppendLine("Remote: " & remoteFilename & ", Local: " & localFilename)
                Dim objStatus As FtpStatus = RunSyncResult(Function() ConnectedClient.DownloadFileAsync(localFilename, remoteFilename, FtpLocalExists.Overwrite, FtpVerify.None))
                Return EndLog(objStatus = FtpStatus.Success)
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function DeleteRemoteFile(ByVal filename As String) As Boolean
            StartLog("DeleteRemoteFile")
            Try
                mobjLog.AppendLine("Filename: " & filename)
                mobjListing = Nothing
                RunSync(Function() ConnectedClient.DeleteFileAsync(filename))
                Return EndLog(True)
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

#End Region

#Region " Listing "

        Private mstrListPattern As String = "*"
        ''' <summary>
        ''' The entries of the current remote folder that matched ListPattern at the last
        ''' NumFilesAndDirs, in the server's order. Nothing until listed.
        ''' </summary>
        Private mobjListing As List(Of FtpListItem) = Nothing

        ''' <summary>
        ''' Wildcard ("*" any run of characters, "?" one character) the entries of the current remote
        ''' folder must match to be counted by NumFilesAndDirs; matched without regard to case. "*"
        ''' unless set.
        ''' </summary>
        Public Property ListPattern() As String
            Get
                Return mstrListPattern
            End Get
            Set(ByVal Value As String)
                mstrListPattern = Value
                mobjListing = Nothing
            End Set
        End Property

        ''' <summary>
        ''' Lists the current remote folder and returns how many entries (files and folders) match
        ''' ListPattern; -1 on failure. GetFilename, GetIsDirectory, GetCreateTime and
        ''' GetLastModifiedTime then read entry 0 to count - 1 of that listing.
        ''' </summary>
        Public ReadOnly Property NumFilesAndDirs() As Integer
            Get
                StartLog("NumFilesAndDirs")
                Try
                    mobjListing = Nothing
                    Dim objClient As FtpClient = ConnectedClient()
                    Dim strPattern As String = mstrListPattern
                    If strPattern Is Nothing OrElse strPattern.Length = 0 Then strPattern = "*"
                    Dim objRegex As New Regex("^" & Regex.Escape(strPattern).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
                    mobjLog.AppendLine("ListPattern: " & strPattern)

                    Dim objListing As New List(Of FtpListItem)
                    Dim strDir As String = RunSyncResult(Function() objClient.GetWorkingDirectoryAsync())
                    For Each objItem As FtpListItem In RunSyncResult(Function() objClient.GetListingAsync(strDir))
                        If objRegex.IsMatch(objItem.Name) Then
                            objListing.Add(objItem)
                        End If
                    Next
                    mobjListing = objListing
                    EndLog(True)
                    Return objListing.Count
                Catch ex As Exception
                    Fail(ex)
                    Return -1
                End Try
            End Get
        End Property

        Private Function ListingItem(ByVal index As Integer) As FtpListItem
            If mobjListing Is Nothing Then
                Throw New Exception("No directory listing: read NumFilesAndDirs first.")
            End If
            If index < 0 OrElse index >= mobjListing.Count Then
                Throw New ArgumentOutOfRangeException("index", "Index " & index & " is outside the listing (" & mobjListing.Count & " entries).")
            End If
            Return mobjListing(index)
        End Function

        Public Function GetIsDirectory(ByVal index As Integer) As Boolean
            Return ListingItem(index).Type = FtpFileSystemObjectType.Directory
        End Function

        Public Function GetFilename(ByVal index As Integer) As String
            Return ListingItem(index).Name
        End Function

        ''' <summary>
        ''' The creation time when the server reports one, else the last-modified time (FTP listings
        ''' usually carry only that). Local time.
        ''' </summary>
        Public Function GetCreateTime(ByVal index As Integer) As Date
            Dim objItem As FtpListItem = ListingItem(index)
            If objItem.Created > Date.MinValue Then Return objItem.Created
            Return objItem.Modified
        End Function

        ''' <summary>
        ''' Local time.
        ''' </summary>
        Public Function GetLastModifiedTime(ByVal index As Integer) As Date
            Return ListingItem(index).Modified
        End Function

#End Region

    End Class

End Namespace
