' Declares the ANSI WinINet FTP functions and kernel32 FormatMessage so Visual Basic code can open
' an internet session, connect to an FTP server, and search, download, upload, rename and delete
' files or create and change directories through raw handles. The handles chain: InternetOpen
' gives a session handle, InternetConnect with INTERNET_SERVICE_FTP turns it into the connection
' handle that the Ftp* functions take, and InternetCloseHandle releases them. WIN32_FIND_DATA and
' FILETIME mirror the native layouts that FtpFindFirstFile fills. TranslateErrorCode turns an
' error number into text from a fixed table of WinINet messages, falling back to the system lookup
' in DisplayError.
Imports System.Runtime.InteropServices

Module modFTPUploadV4

    '==============================================================

    Public Const scUserAgent As String = "vb wininet"
    ''' <summary>
    ''' Access type for InternetOpen that connects without a proxy, so the proxy name and bypass
    ''' arguments are not used.
    ''' </summary>
    Public Const INTERNET_OPEN_TYPE_DIRECT As Integer = 1
    ''' <summary>
    ''' Passed as the port to InternetConnect so WinINet uses the default port of the chosen
    ''' service.
    ''' </summary>
    Public Const INTERNET_INVALID_PORT_NUMBER As Integer = 0
    Public Const INTERNET_SERVICE_FTP As Integer = 1
    ''' <summary>
    ''' The hex literal becomes an Integer with only the sign bit set. It is negative in .NET but
    ''' has the same 32 bits as the unsigned flag WinINet expects, and it asks for data from the
    ''' server rather than a cache.
    ''' </summary>
    Public Const INTERNET_FLAG_RELOAD As Integer = &H80000000
    Public Const INTERNET_FLAG_RESYNCHRONIZE As Integer = &H800
    ''' <summary>
    ''' Length of the native cFileName buffer; WIN32_FIND_DATA marshals that field with this size,
    ''' so it must match the Windows definition.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260

    ''' <summary>
    ''' Each Declare binds the ANSI export named in its Alias, so String arguments travel as
    ''' single-byte text. Handle functions return IntPtr.Zero on failure and the Boolean ones return
    ''' False; lpFindFileData is ByRef so the first match is written into the caller's structure.
    ''' </summary>
    Public Declare Function FtpFindFirstFile Lib "wininet.dll" Alias "FtpFindFirstFileA" (ByVal hFtpSession As IntPtr, ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, ByVal dwFlags As Integer, ByVal dwContent As IntPtr) As IntPtr
    Public Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As IntPtr
    Public Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As IntPtr) As Integer
    ''' <summary>
    ''' Takes the session handle from InternetOpen and logs in with sUserName and sPassWord;
    ''' lService decides which family of functions can use the returned handle.
    ''' </summary>
    Public Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" (ByVal hInternetSession As IntPtr, ByVal sServerName As String, ByVal nServerPort As Integer, ByVal sUserName As String, ByVal sPassWord As String, ByVal lService As Integer, ByVal lFlags As Integer, ByVal lContext As IntPtr) As IntPtr
    Public Declare Function FtpRenameFile Lib "wininet.dll" Alias "FtpRenameFileA" (ByVal hFtpSession As IntPtr, ByVal sExisitingName As String, ByVal sNewName As String) As Boolean
    ''' <summary>
    ''' fFailIfExists True makes the download fail instead of overwriting an existing local file.
    ''' </summary>
    Public Declare Function FtpGetFile Lib "wininet.dll" Alias "FtpGetFileA" (ByVal hFtpSession As IntPtr, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Boolean, ByVal dwFlagsAndAttributes As Integer, ByVal dwFlags As Integer, ByVal dwContext As IntPtr) As Boolean
    Public Declare Function FtpPutFile Lib "wininet.dll" Alias "FtpPutFileA" (ByVal hFtpSession As IntPtr, ByVal lpszLocalFile As String, ByVal lpszRemoteFile As String, ByVal dwFlags As Integer, ByVal dwContext As IntPtr) As Boolean
    Public Declare Function FtpCreateDirectory Lib "wininet.dll" Alias "FtpCreateDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszDirectory As String) As Boolean
    Public Declare Function FtpDeleteFile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hFtpSession As IntPtr, ByVal lpszFileName As String) As Boolean
    Public Declare Function FtpSetCurrentDirectory Lib "wininet.dll" Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszDirectory As String) As Boolean

    ''' <summary>
    ''' Writes the message text for dwMessageId into lpBuffer, at most nSize characters, and returns
    ''' the count written or 0 when no text is found.
    ''' </summary>
    Public Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As IntPtr, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As IntPtr) As Integer

    Public hOpen As Long

    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    ''' <summary>
    ''' Fields appear in the native order and sizes because FtpFindFirstFile writes straight into
    ''' this structure; reordering or inserting a field would shift every value after it.
    ''' </summary>
    Public Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        ''' <summary>
        ''' The file size is split into two 32-bit halves: size = nFileSizeHigh × 2^32 +
        ''' nFileSizeLow, both read as unsigned, so high 1 and low 0 mean 4,294,967,296 bytes.
        ''' </summary>
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' ByValTStr embeds the name as a fixed MAX_PATH-character array inside the structure;
        ''' marshalling back to String stops at the first null.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Dim cFileName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> Dim cAlternate As String
    End Structure

    ''' <summary>
    ''' Maps the number through a fixed table of WinINet error texts; any value not listed, such as
    ''' 12034 or anything below 12001, goes to DisplayError. For example 12007 returns the
    ''' server-name message, while 5 is looked up by FormatMessage. The text is assigned to the
    ''' function name, which becomes the return value.
    ''' </summary>
    Function TranslateErrorCode(ByVal lErrorCode As Long) As String
        Select Case lErrorCode
            Case 12001
                TranslateErrorCode = "No more handles could be generated at this time"
            Case 12002
                TranslateErrorCode = "The request has timed out."
            Case 12003
                TranslateErrorCode = "An extended error was returned from the server."
            Case 12004
                TranslateErrorCode = "An internal error has occurred."
            Case 12005
                TranslateErrorCode = "The URL is invalid."
            Case 12006
                TranslateErrorCode = "The URL scheme could not be recognized, or is not supported."
            Case 12007
                TranslateErrorCode = "The server name could not be resolved."
            Case 12008
                TranslateErrorCode = "The requested protocol could not be located."
            Case 12009
                TranslateErrorCode = "A request to InternetQueryOption or InternetSetOption specified an invalid option value."
            Case 12010
                TranslateErrorCode = "The length of an option supplied to InternetQueryOption or InternetSetOption is incorrect for the type of option specified."
            Case 12011
                TranslateErrorCode = "The request option can not be set, only queried. "
            Case 12012
                TranslateErrorCode = "The Win32 Internet support is being shutdown or unloaded."
            Case 12013
                TranslateErrorCode = "The request to connect and login to an FTP server could not be completed because the supplied user name is incorrect."
            Case 12014
                TranslateErrorCode = "The request to connect and login to an FTP server could not be completed because the supplied password is incorrect. "
            Case 12015
                TranslateErrorCode = "The request to connect to and login to an FTP server failed."
            Case 12016
                TranslateErrorCode = "The requested operation is invalid. "
            Case 12017
                TranslateErrorCode = "The operation was canceled, usually because the handle on which the request was operating was closed before the operation completed."
            Case 12018
                TranslateErrorCode = "The type of handle supplied is incorrect for this operation."
            Case 12019
                TranslateErrorCode = "The requested operation can not be carried out because the handle supplied is not in the correct state."
            Case 12020
                TranslateErrorCode = "The request can not be made via a proxy."
            Case 12021
                TranslateErrorCode = "A required registry value could not be located. "
            Case 12022
                TranslateErrorCode = "A required registry value was located but is an incorrect type or has an invalid value."
            Case 12023
                TranslateErrorCode = "Direct network access cannot be made at this time. "
            Case 12024
                TranslateErrorCode = "An asynchronous request could not be made because a zero context value was supplied."
            Case 12025
                TranslateErrorCode = "An asynchronous request could not be made because a callback function has not been set."
            Case 12026
                TranslateErrorCode = "The required operation could not be completed because one or more requests are pending."
            Case 12027
                TranslateErrorCode = "The format of the request is invalid."
            Case 12028
                TranslateErrorCode = "The requested item could not be located."
            Case 12029
                TranslateErrorCode = "The attempt to connect to the server failed."
            Case 12030
                TranslateErrorCode = "The connection with the server has been terminated."
            Case 12031
                TranslateErrorCode = "The connection with the server has been reset."
            Case 12032
                TranslateErrorCode = "Calls for the Win32 Internet function to redo the request."
            Case 12033
                TranslateErrorCode = "The request to the proxy was invalid."
            Case 12036
                TranslateErrorCode = "The request failed because the handle already exists."
            Case 12037
                TranslateErrorCode = "SSL certificate date that was received from the server is bad. The certificate is expired."
            Case 12038
                TranslateErrorCode = "SSL certificate common name (host name field) is incorrect. For example, if you entered www.server.com and the common name on the certificate says www.different.com."
            Case 12039
                TranslateErrorCode = "The application is moving from a non-SSL to an SSL connection because of a redirect."
            Case 12040
                TranslateErrorCode = "The application is moving from an SSL to an non-SSL connection because of a redirect."
            Case 12041
                TranslateErrorCode = "Indicates that the content is not entirely secure. Some of the content being viewed may have come from unsecured servers."
            Case 12042
                TranslateErrorCode = "The application is posting and attempting to change multiple lines of text on a server that is not secure."
            Case 12043
                TranslateErrorCode = "The application is posting data to a sever that is not secure."
            Case 12110
                TranslateErrorCode = "The requested operation cannot be made on the FTP session handle because an operation is already in progress."
            Case 12111
                TranslateErrorCode = "The FTP operation was not completed because the session was aborted."
            Case 12130
                TranslateErrorCode = "An error was detected while parsing data returned from the gopher server."
            Case 12131
                TranslateErrorCode = "The request must be made for a file locator."
            Case 12132
                TranslateErrorCode = "An error was detected while receiving data from the gopher server."
            Case 12133
                TranslateErrorCode = "The end of the data has been reached."
            Case 12134
                TranslateErrorCode = "The supplied locator is not valid."
            Case 12135
                TranslateErrorCode = "The type of the locator is not correct for this operation."
            Case 12136
                TranslateErrorCode = "The requested operation can only be made against a Gopher+ server or with a locator that specifies a Gopher+ operation."
            Case 12137
                TranslateErrorCode = "The requested attribute could not be located."
            Case 12138
                TranslateErrorCode = "The locator type is unknown."
            Case 12150
                TranslateErrorCode = "The requested header could not be located."
            Case 12151
                TranslateErrorCode = "The server did not return any headers."
            Case 12152
                TranslateErrorCode = "The server response could not be parsed."
            Case 12153
                TranslateErrorCode = "The supplied header is invalid."
            Case 12154
                TranslateErrorCode = "The request made to HttpQueryInfo is invalid."
            Case 12155
                TranslateErrorCode = "The header could not be added because it already exists."
            Case 12156
                TranslateErrorCode = "The redirection failed because either the scheme changed"
            Case Else
                TranslateErrorCode = DisplayError(lErrorCode)
        End Select
    End Function

    ''' <summary>
    ''' Fills a 256-character buffer of spaces through FormatMessage with no source module and the
    ''' default language, then trims it. If the call leaves the buffer as spaces, the trimmed text
    ''' is empty and "Unknown Error" is returned instead.
    ''' </summary>
    Private Function DisplayError(ByVal lErrorCode As Long) As String
        Dim dwFlags As Long
        Dim lngBuf As Long
        Dim sTmp As String

        ' Pre-filled with spaces so an untouched buffer trims to empty; its length must stay equal
        ' to the 256 passed as nSize.
        sTmp = Space(256)

        dwFlags = &H1000

        lngBuf = FormatMessage(dwFlags, 0, lErrorCode, 0, sTmp, 256, 0)

        DisplayError = IIf(Trim(sTmp) <> "", Trim(sTmp), "Unknown Error")
    End Function

End Module
