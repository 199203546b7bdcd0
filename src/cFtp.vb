' Wraps the WinINet FTP functions so a caller can hold one FTP connection, move files each way,
' change and create remote directories, and list remote entries. Open stores a session handle and
' a connection handle in fields. Each transfer, directory and listing method checks the connection
' handle first and returns False while it is zero, so Open must succeed before they can work, and
' after Close they fail at once. EnumEntries reads raw find data from an unmanaged buffer and uses
' ConvByteToStr for the inline name and GetTime for the write time to build cDirEntry objects.
Imports System.Runtime.InteropServices
Public Class cFtp

    ''' <summary>
    ''' A 64-bit time split into two unsigned 32-bit halves, low half first; GetTime joins them back
    ''' in that order.
    ''' </summary>
    Private Structure FILETIME
        Public dwLowDateTime As UInt32
        Public dwHighDateTime As UInt32
    End Structure

    ''' <summary>
    ''' Fixed header of one find result, 40 bytes in sequential layout (4 for attributes, 24 for the
    ''' three times, 12 for the size halves and dwOID). In the buffer that EnumEntries reads, the
    ''' file name starts right after this header, so the header's size is the offset of the name.
    ''' </summary>
    Private Structure lpFindFileData
        Public dwFileAttributes As Integer
        Public ftCreationTime As FILETIME
        Public ftLastAccessTime As FILETIME
        Public ftLastWriteTime As FILETIME
        Public nFileSizeHigh As Integer
        Public nFileSizeLow As Integer
        Public dwOID As Integer
    End Structure

    Private Const INTERNET_OPEN_TYPE_PRECONFIG = 0
    Private Const INTERNET_OPEN_TYPE_DIRECT = 1
    Private Const INTERNET_OPEN_TYPE_PROXY = 2
    Private Const INTERNET_OPEN_TYPE_PRECONFIG_WITH_NO_AUTOPROXY = 4
    Private Const INTERNET_DEFAULT_FTP_PORT = 21
    Private Const INTERNET_FLAG_TRANSFER_BINARY = 2
    Private Const GENERIC_WRITE = 1 << 30
    Private Const FILE_SHARE_WRITE = &H2
    Private Const OPEN_EXISTING = 3
    Private Const FILE_ATTRIBUTE_DIRECTORY = 16
    Private Const FILE_ATTRIBUTE_NORMAL = &H80
    Private Const INTERNET_SERVICE_FTP = 1
    Private Const INTERNET_FLAG_PASSIVE = 134217728
    Private Const INTERNET_FLAG_DONT_CACHE = 67108864
    Private Const MAX_PATH = 260

    ''' <summary>
    ''' Session handle from InternetOpen; zero means no session is open.
    ''' </summary>
    Private hInternet As Integer = 0
    ''' <summary>
    ''' Connection handle from InternetConnect; zero means not connected, and every public method
    ''' except Open, Close and IsFTPConnected returns False in that state.
    ''' </summary>
    Private hFtp As Integer = 0
    ''' <summary>
    ''' Context value passed unchanged to each WinINet call that accepts one.
    ''' </summary>
    Private nID As Integer = 1

    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal lpszAgent As String, ByVal dwAccessType As Integer, ByVal lpszProxy As String, ByVal lpszProxyBypass As String, ByVal dwFlags As Integer) As Integer
    Private Declare Function InternetConnect Lib "wininet.dll" (ByVal hInternet As Integer, ByVal lpszServerName As String, ByVal nServerPort As Integer, ByVal lpszUserName As String, ByVal lpszPassword As String, ByVal dwService As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer
    Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInternet As Integer) As Boolean
    Private Declare Function FtpGetFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Boolean, ByVal dwFlagsAndAttributes As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean
    Private Declare Function FtpPutFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszLocalFile As String, ByVal lpszNewRemoteFile As String, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean
    Private Declare Function FtpDeleteFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszFileName As String) As Boolean
    Private Declare Function FtpRenameFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszExisting As String, ByVal lpszNew As String) As Boolean
    Private Declare Function FtpFindFirstFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszSearchFile As String, ByVal lpFindFileData As IntPtr, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer
    Private Declare Function InternetFindNextFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpvFindData As IntPtr) As Boolean
    Private Declare Function FtpCreateDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszCurrentDirectory As System.Text.StringBuilder, ByRef lpdwCurrentDirectory As Integer) As Boolean
    Private Declare Function SetFileTime Lib "Coredll" (ByVal hFile As Integer, ByVal lpCreationTime As Integer, ByVal lpLastAccessTime As Integer, ByVal lpLastWriteTime As IntPtr) As Boolean
    Private Declare Function CreateFile Lib "Coredll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDispostion As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Private Declare Function CloseHandle Lib "Coredll" (ByVal hObject As Integer) As Boolean

    Public Function Open(ByVal stUrl As String, ByVal stUser As String, ByVal stPass As String) As Boolean
        Dim stAgent As String

        ' Open internet connection
        stAgent = "CALRODORExpress"
        ' Access type 1 is a direct connection, so no proxy name or bypass list is given.
        hInternet = InternetOpen(stAgent, 1, Nothing, Nothing, 0)
        If hInternet = 0 Then Return (False)

        ' Connects on port 21 in passive mode, so the server is asked to accept the data
        ' connections.
        hFtp = InternetConnect(hInternet, stUrl, INTERNET_DEFAULT_FTP_PORT, _
                               stUser, stPass, INTERNET_SERVICE_FTP, _
                               INTERNET_FLAG_PASSIVE, nID)

        ' Closes the session when the connection fails, so no half-open state remains and Close
        ' and IsFTPConnected see zeros.
        If hFtp = 0 Then
            InternetCloseHandle(hInternet)
            hInternet = 0
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Closes the connection before the session that owns it. Both fields are reset, so a second
    ''' call does nothing and later transfers return False until Open runs again.
    ''' </summary>
    Public Sub Close()

        If hFtp > 0 Then InternetCloseHandle(hFtp)
        hFtp = 0

        If hInternet > 0 Then InternetCloseHandle(hInternet)
        hInternet = 0

    End Sub

    Public Function GetFile(ByVal stSrc As String, _
                             ByVal stDst As String, _
                             ByVal oDate As System.DateTime) As Boolean

        Dim hFile As Integer
        Dim oFileTime As FILETIME
        Dim nSize As Integer
        Dim pTime As New IntPtr

        nSize = Marshal.SizeOf(oFileTime)

        If hFtp = 0 Then Return (False)

        ' Passing False for fFailIfExists overwrites an existing local file. The binary flag keeps
        ' bytes unchanged.
        If FtpGetFile(hFtp, stSrc, stDst, False, _
                      FILE_ATTRIBUTE_NORMAL, _
                      INTERNET_FLAG_TRANSFER_BINARY, nID) = False Then Return (False)

        ' Reopens the downloaded file for writing. OPEN_EXISTING means no new file is made if it
        ' has vanished.
        hFile = CreateFile(stDst, GENERIC_WRITE, FILE_SHARE_WRITE, 0, _
                           OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)

        ' An invalid handle (-1) still returns True, because the download has already succeeded.
        If hFile = -1 Then Return (True)

        oFileTime = SetTime(oDate)
        CloseHandle(hFile)

        Return (True)

    End Function

    Public Function PutFile(ByVal stSrc As String, _
                             ByVal stDst As String) As Boolean

        If hFtp = 0 Then Return (False)

        ' The result is whatever FtpPutFile reports; binary mode sends the local bytes unchanged.
        PutFile = FtpPutFile(hFtp, stSrc, stDst, INTERNET_FLAG_TRANSFER_BINARY, nID)

    End Function

    ''' <summary>
    ''' Returns False when not connected or when the call fails; stDir is assigned only on success.
    ''' </summary>
    Public Function GetCurrentDirectory(ByRef stDir As String) As Boolean

        Dim sb As New System.Text.StringBuilder
        Dim nSize As Integer

        If hFtp = 0 Then Return (False)

        ' The buffer holds MAX_PATH characters, and nSize tells the API that length and is passed
        ' ByRef.
        sb.Capacity = MAX_PATH
        nSize = MAX_PATH

        If FtpGetCurrentDirectory(hFtp, sb, nSize) = True Then
            GetCurrentDirectory = True
            stDir = sb.ToString
        End If

    End Function

    ''' <summary>
    ''' Relative names resolve against the server's current directory, so this changes the base for
    ''' later calls on the same connection.
    ''' </summary>
    Public Function SetCurrentDirectory(ByVal stDir As String) As Boolean

        If hFtp = 0 Then Return (False)

        SetCurrentDirectory = FtpSetCurrentDirectory(hFtp, stDir)

    End Function

    Public Function CreateDirectory(ByVal stDir As String) As Boolean

        If hFtp = 0 Then Return (False)

        CreateDirectory = FtpCreateDirectory(hFtp, stDir)

    End Function

    ''' <summary>
    ''' sFilter is the remote search pattern. bDir True keeps only directories, False keeps only
    ''' other entries. Returns False without touching oDirEntriesP when not connected or when the
    ''' first search finds nothing or fails.
    ''' </summary>
    Public Function EnumEntries(ByRef oDirEntriesP As cDirEntry(), _
                                ByVal sFilter As String, _
                                ByVal bDir As Boolean) As Boolean

        Dim oFindFileData As lpFindFileData
        Dim pData As New IntPtr
        Dim nHandle As Integer
        Dim naTemp(MAX_PATH) As Byte
        Dim nSize As Integer
        Dim ptrNext As IntPtr
        Dim oNewEntry As cDirEntry
        Dim aryDirEntries As New ArrayList

        ' Header plus MAX_PATH characters. With 2-byte characters this is 40 + 260 * 2 = 560
        ' bytes.
        nSize = Marshal.SizeOf(oFindFileData) + MAX_PATH * Marshal.SystemDefaultCharSize

        If hFtp = 0 Then Return (False)

        ' The unmanaged buffer is freed on both exits below: after a failed first search and after
        ' the loop.
        pData = Marshal.AllocHGlobal(nSize)

        ' Iterate through the dirs
        nHandle = FtpFindFirstFile(hFtp, sFilter, pData, _
                                   INTERNET_FLAG_DONT_CACHE, nID)

        If nHandle = 0 Then
            Marshal.FreeHGlobal(pData)
            Return (False)
        End If

        oFindFileData = Marshal.PtrToStructure(pData, _
                        GetType(lpFindFileData))

        ' Keeps an entry when its directory bit (16) matches bDir. Attributes 16 with bDir True is
        ' kept; attributes 32 with bDir False is kept; attributes 16 with bDir False is skipped.
        If ((oFindFileData.dwFileAttributes And _
            FILE_ATTRIBUTE_DIRECTORY) = 0 And _
            Not bDir) Or _
            ((oFindFileData.dwFileAttributes And _
             FILE_ATTRIBUTE_DIRECTORY) > 0 And _
             bDir) Then

            ' The name is read from just past the header. MAX_PATH bytes are copied, which is
            ' enough for 130 two-byte characters.
            ptrNext = New IntPtr(pData.ToInt32 + Marshal.SizeOf(oFindFileData))
            Marshal.Copy(ptrNext, naTemp, 0, MAX_PATH)

            oNewEntry = New cDirEntry
            oNewEntry.stName = ConvByteToStr(naTemp)
            oNewEntry.dDate = GetTime(oFindFileData.ftLastWriteTime)
            aryDirEntries.Add(oNewEntry)

        End If

        ' Each call overwrites the same buffer with the next match, so the header and name are
        ' read again each time. The loop ends when the API reports no more entries.
        While InternetFindNextFile(nHandle, pData)

            oFindFileData = Marshal.PtrToStructure(pData, _
                            GetType(lpFindFileData))

            If ((oFindFileData.dwFileAttributes And _
                FILE_ATTRIBUTE_DIRECTORY) = 0 And _
                Not bDir) Or _
                ((oFindFileData.dwFileAttributes And _
                 FILE_ATTRIBUTE_DIRECTORY) > 0 And _
                 bDir) Then

                ptrNext = New IntPtr(pData.ToInt32 + Marshal.SizeOf(oFindFileData))
                Marshal.Copy(ptrNext, naTemp, 0, MAX_PATH)

                oNewEntry = New cDirEntry
                oNewEntry.stName = ConvByteToStr(naTemp)
                oNewEntry.dDate = GetTime(oFindFileData.ftLastWriteTime)
                aryDirEntries.Add(oNewEntry)

            End If
        End While

        ' Closes the find handle and frees the buffer before building the typed array, so no
        ' unmanaged resource outlives the call.
        InternetCloseHandle(nHandle)
        Marshal.FreeHGlobal(pData)
        oDirEntriesP = aryDirEntries.ToArray(GetType(cDirEntry))

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the 64-bit value from its two halves, low half in bytes 0 to 3. FILETIME and
    ''' DateTime both count 100-nanosecond ticks, but DateTime starts at year 1 and FILETIME starts
    ''' 1600 years later, hence the AddYears. A raw value of 0 gives DateTime tick 0, moved forward
    ''' 1600 years. No time-zone change is applied.
    ''' </summary>
    Private Function GetTime(ByVal lpTime As FILETIME) As System.DateTime

        Dim naaTime(7) As Byte
        Dim naLowTime(3) As Byte
        Dim naHighTime(3) As Byte
        Dim i64Time As Long

        naLowTime = BitConverter.GetBytes(lpTime.dwLowDateTime)
        naHighTime = BitConverter.GetBytes(lpTime.dwHighDateTime)

        naLowTime.CopyTo(naaTime, 0)
        naHighTime.CopyTo(naaTime, 4)

        i64Time = BitConverter.ToInt64(naaTime, 0)

        GetTime = New DateTime(i64Time)

        GetTime = GetTime.AddYears(1600)


    End Function

    Private Function SetTime(ByVal oTime As System.DateTime) As FILETIME


    End Function

    ''' <summary>
    ''' Reads the name as 2-byte little-endian characters and stops at the first zero character.
    ''' For example, bytes 65, 0, 66, 0, 0, 0 give "AB".
    ''' </summary>
    Private Function ConvByteToStr(ByVal naByte As Byte()) As String

        Dim nCount As Integer = 0

        ConvByteToStr = ""

        ' Checks both bytes of a character, so a character whose low byte is zero, such as 0x0100,
        ' does not end the name. The nCount bound stops after at most 130 characters.
        While nCount < MAX_PATH AndAlso (naByte(nCount) > 0 OrElse naByte(nCount + 1) > 0)
            ConvByteToStr = ConvByteToStr & ChrW(CInt(naByte(nCount + 1)) * 256 + naByte(nCount))
            nCount = nCount + 2
        End While

    End Function

    ''' <summary>
    ''' Reports only whether a connection handle is held, without contacting the server.
    ''' </summary>
    Public Function IsFTPConnected() As Boolean

        Return (hFtp > 0)

    End Function

End Class

''' <summary>
''' One listing result from EnumEntries: the entry name and its last-write time as converted by
''' GetTime.
''' </summary>
Public Class cDirEntry

    Public stName As String
    Public dDate As System.DateTime

End Class
