''' <summary>
''' Opens a direct WinINet session, connects to the FTP server and account written in the code, and
''' shows the name of the first entry in the server's current directory in a message box. All
''' handles are locals of DownloadNow and are closed in its Finally block, innermost first. A failed
''' API call shows a message and leaves the function without setting a value, so the caller gets
''' False. An exception stores its message in mstrError and also returns False. The ANSI
''' declarations pass the find data as a structure with inline fixed-length name fields, so the
''' marshaler does the string conversion.
''' </summary>
Public Class clsFTP2
    ''' <summary>
    ''' Set only by the Catch in DownloadNow, to the message of the exception caught there.
    ''' </summary>
    Private mstrError As String = ""


    Private Const FTP_TRANSFER_TYPE_UNKNOWN = &H0
    Private Const FTP_TRANSFER_TYPE_ASCII = &H1
    Private Const FTP_TRANSFER_TYPE_BINARY = &H2

    Private Const INTERNET_DEFAULT_FTP_PORT = 21
    Private Const INTERNET_SERVICE_FTP = 1
    Private Const INTERNET_FLAG_PASSIVE = &H8000000
    Private Const INTERNET_OPEN_TYPE_PRECONFIG = 0 '   use registry configuration
    Private Const INTERNET_OPEN_TYPE_DIRECT = 1 '   direct to net
    Private Const INTERNET_OPEN_TYPE_PROXY = 3 '   via named proxy
    Private Const INTERNET_OPEN_TYPE_PRECONFIG_WITH_NO_AUTOPROXY = 4
    Private Const MAX_PATH = 260

    Private Const PassiveConnection = True

    ''' <summary>
    ''' Same 64-bit time layout as in cFtp, held here in two signed halves.
    ''' </summary>
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' ANSI find data with the names stored inline. ByValTStr with SizeConst makes the marshaler
    ''' reserve exactly 260 and 14 characters and turn them into Strings.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(MAX_PATH), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Dim cFileName As String
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=14)> Dim cAlternate As String
    End Structure


    Private Declare Function InternetCloseHandle Lib "wininet" (ByVal hInet As IntPtr) As Integer
    Private Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" _
        (ByVal hInternetSession As IntPtr, _
    ByVal sServerName As String, ByVal nServerPort As Integer, _
    ByVal sUserName As String, ByVal sPassword As String, ByVal lService As Integer, _
    ByVal lFlags As Integer, ByVal lContext As IntPtr) As IntPtr

    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" _
(ByVal sAgent As String, ByVal lAccessType As Integer, ByVal _
sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As IntPtr

    'Ftp Functions
    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" Alias "FtpGetCurrentDirectoryA" (ByVal hFtpSession As Long, ByVal lpszCurrentDirectory As String, ByVal lpdwCurrentDirectory As Long) As Long
    Private Declare Function FtpCreateDirectory Lib "wininet.dll" Alias "FtpCreateDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" Alias "FtpRemoveDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpDeleteFile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hFtpSession As Long, ByVal lpszFileName As String) As Boolean
    Private Declare Function FtpRenameFile Lib "wininet.dll" Alias "FtpRenameFileA" (ByVal hFtpSession As Long, ByVal lpszExisting As String, ByVal lpszNew As String) As Boolean
    Private Declare Function FtpGetFile Lib "wininet.dll" Alias "FtpGetFileA" (ByVal hConnect As Long, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Long, ByVal dwFlagsAndAttributes As Long, ByVal dwFlags As Long, ByRef dwContext As Long) As Boolean
    Private Declare Function FtpPutFile Lib "wininet.dll" Alias "FtpPutFileA" (ByVal hConnect As Long, ByVal lpszLocalFile As String, ByVal lpszNewRemoteFile As String, ByVal dwFlags As Long, ByVal dwContext As Long) As Boolean
    Private Declare Function InternetGetLastResponseInfo Lib "wininet.dll" Alias "InternetGetLastResponseInfoA" (ByVal lpdwError As Long, ByVal lpszBuffer As String, ByVal lpdwBufferLength As Long) As Boolean
    ''' <summary>
    ''' The structure is passed ByRef, so the API writes the first match straight into the caller's
    ''' variable.
    ''' </summary>
    Private Declare Function FtpFindFirstFile Lib "wininet.dll" Alias "FtpFindFirstFileA" (ByVal hFtpSession As IntPtr, ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, ByVal dwFlags As Integer, ByVal dwContent As IntPtr) As IntPtr
    Private Declare Function InternetFindNextFile Lib "wininet.dll" Alias "InternetFindNextFileA" (ByVal hFind As Long, ByVal lpvFindData As WIN32_FIND_DATA) As Long

    Public Function DownloadNow() As Boolean
        Dim hInternet As IntPtr
        Dim hFtpSession As IntPtr
        Dim hFind As IntPtr
        Dim pData As WIN32_FIND_DATA
        Dim sAgent As String

        Try

            sAgent = "CALRODORExpress"

            ' Open internet connection

            hInternet = InternetOpen(sAgent, INTERNET_OPEN_TYPE_DIRECT, vbNullString, _
              vbNullString, 0)

            If hInternet = IntPtr.Zero Then
                MsgBox("InternetOpen FAILED.")
                Exit Function
            End If

            ' Connect with FTP
            hFtpSession = InternetConnect(hInternet, "203.0.113.10", 0, "<FTP_USER>", _
                    "<FTP_PASSWORD>", INTERNET_SERVICE_FTP, 0, IntPtr.Zero)

            If hFtpSession = IntPtr.Zero Then
                MsgBox("InternetConnect FAILED.")
                Exit Function
            End If

            ' The pattern "*" matches every entry of the current remote directory, but only the
            ' first result is read.
            hFind = FtpFindFirstFile(hFtpSession, "*", pData, 0, IntPtr.Zero)

            If hFind = IntPtr.Zero Then
                MsgBox("FtpFindFirstFile FAILED.")
                Exit Function
            End If

            MsgBox(pData.cFileName)

            Return True

        Catch ex As Exception

            ' Reached only by a managed exception; API failures take the MsgBox paths above
            ' instead.
            mstrError = ex.Message
            Return False

        Finally
            ' The handle locals start as IntPtr.Zero, so an early exit closes only the handles
            ' that were actually opened. Closing runs in reverse order of opening.
            If hFind <> IntPtr.Zero Then InternetCloseHandle(hFind)
            If hFtpSession <> IntPtr.Zero Then InternetCloseHandle(hFtpSession)
            If hInternet <> IntPtr.Zero Then InternetCloseHandle(hInternet)
        End Try


    End Function

End Class
