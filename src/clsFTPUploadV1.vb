' Uploads one local file to an FTP server with FtpWebRequest, taking credentials and connection
' switches from the shared objSettings object. Upload appends a progress trace to the caller's
' ByRef pstrLog, using the private Write...ToLogFile helpers to describe the request, the bytes
' read and the request stream. Each public method catches its own failures, stores the message in
' mstrError for the strError property, and reports them as False.
Imports System.IO
Imports System.Net

Public Class clsFTPUploadV1

    ''' <summary>
    ''' Holds only the latest failure, because every failure path assigns to it rather than
    ''' appending.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""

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

    ''' <summary>
    ''' The message is thrown and caught in the same Try, so every call stores it in mstrError and
    ''' returns False, and the ByRef arguments are left unchanged.
    ''' </summary>
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = "Invalid Load Method. This method is no longer in use by CALRODOR Express. The recommended upload method is ZENRARO's FTP Control."
            Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function Upload(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean

        Dim bytes() As Byte
        Dim requestFTP As FtpWebRequest
        Dim stream As Stream
        Try
            pstrLog &= "pURI=" & pstrURI & vbNewLine
            ' TEST.DAT in any letter case gets a new name on each call, e.g. millisecond 42 gives
            ' "test42.dat" under strLocalExportPath.
            If pstrFile.ToUpper = "TEST.DAT" Then
                pstrFile = "test" & Now.Millisecond & ".dat"
                pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
            End If
            pstrLog &= "pPathFile=" & pstrPathFile & vbNewLine
            ' Any missing file, test or not, is created with a timestamp line, so ReadAllBytes has
            ' something to send.
            If Not System.IO.File.Exists(pstrPathFile) Then
                System.IO.File.WriteAllText(pstrPathFile, "test on " & Now)
            End If
            pstrLog &= "pFile=" & pstrFile & vbNewLine
            'Create FtpWebRequest object from the Uri provided
            requestFTP = DirectCast(FtpWebRequest.Create(pstrURI & pstrFile), System.Net.FtpWebRequest)
            'Provide the WebPermission Credintials
            requestFTP.Credentials = New NetworkCredential(objSettings.strHostUsername, objSettings.strHostPassword)
            ' With no proxy, the request goes straight to the FTP host.
            requestFTP.Proxy = Nothing
            requestFTP.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            requestFTP.UsePassive = objSettings.blnHostUsePassive
            requestFTP.UseBinary = objSettings.blnHostUseBinary
            requestFTP.KeepAlive = objSettings.blnHostKeepAlive
            requestFTP.EnableSsl = objSettings.blnHostEnableSSL
            ' The string setting is converted implicitly to integer milliseconds, so text that is
            ' not a number throws here and Upload returns False.
            requestFTP.Timeout = objSettings.strHostCnnTimeout
            requestFTP.ReadWriteTimeout = objSettings.strHostCnnTimeout
            pstrLog &= WriteFTPWebRequestToLogFile(requestFTP)
            'Read the file from the harddrive
            pstrLog &= "Read File (" & pstrFile & ")" & vbNewLine
            bytes = System.IO.File.ReadAllBytes(pstrPathFile)
            pstrLog &= WriteByteToLogFile(bytes)
            pstrLog &= "Upload File (" & pstrFile & ")" & vbNewLine
            'Get the request stream and write the bytes to it
            stream = requestFTP.GetRequestStream()
            stream.Write(bytes, 0, bytes.Length)
            pstrLog &= WriteStreamToLogFile(stream)
            Try
                requestFTP = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            stream.Close()
            stream.Dispose()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            ' Either variable may still be Nothing if the failure came before it was assigned.
            ' Cleanup errors are dropped so that mstrError keeps the first message.
            Try
                If requestFTP IsNot Nothing Then requestFTP.Abort()
                If stream IsNot Nothing Then stream.Dispose()
            Catch
            End Try
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Any exception while formatting is appended to the returned text rather than thrown, as in
    ''' each helper below.
    ''' </summary>
    Private Function WriteFTPWebRequestToLogFile(ByVal pftp As FtpWebRequest) As String
        Dim strWRMsg As String = "FTP Method=System.Net.FTPWebRequest" & vbNewLine
        Try
            strWRMsg &= "...Use Passive=" & pftp.UsePassive & vbNewLine
            strWRMsg &= "...Use Binary=" & pftp.UseBinary & vbNewLine
            strWRMsg &= "...Keep Alive=" & pftp.KeepAlive & vbNewLine
            strWRMsg &= "...Enable SSL=" & pftp.EnableSsl & vbNewLine
            Return strWRMsg
        Catch ex As Exception
            strWRMsg &= ex.Message
            Return strWRMsg
        End Try
    End Function

    ''' <summary>
    ''' Rank is 1 for any Byte() array, so Length carries the size. A Nothing array leaves only a
    ''' newline and the exception message.
    ''' </summary>
    Private Function WriteByteToLogFile(ByVal pByte() As Byte) As String
        Dim strWRMsg As String = vbNewLine
        Try
            strWRMsg &= "...Rank=" & pByte.Rank & vbNewLine
            strWRMsg &= "...Length=" & pByte.Length & vbNewLine
            Return strWRMsg
        Catch ex As Exception
            strWRMsg &= ex.Message
            Return strWRMsg
        End Try
    End Function

    ''' <summary>
    ''' Describes the stream by its CanRead and CanWrite flags.
    ''' </summary>
    Private Function WriteStreamToLogFile(ByVal pstream As Stream) As String
        Dim strWRMsg As String = "Type:System.IO.Stream" & vbNewLine
        Try
            strWRMsg &= "...CanRead=" & pstream.CanRead & vbNewLine
            strWRMsg &= "...CanWrite=" & pstream.CanWrite & vbNewLine
            Return strWRMsg
        Catch ex As Exception
            strWRMsg &= ex.Message
            Return strWRMsg
        End Try
    End Function

    ''' <summary>
    ''' Formats a FileInfo's name, three timestamps and byte size as tab-aligned lines.
    ''' </summary>
    Private Function WriteFileInfoToLogFile(ByVal pfi As FileInfo) As String
        Dim strWRMsg As String = ""
        Try
            strWRMsg &= "Download File: " & vbTab & pfi.Name & vbNewLine
            strWRMsg &= "      Created: " & vbTab & pfi.CreationTime & vbNewLine
            strWRMsg &= "  Last Access: " & vbTab & pfi.LastAccessTime & vbNewLine
            strWRMsg &= "   Last Write: " & vbTab & pfi.LastWriteTime & vbNewLine
            strWRMsg &= "         Size: " & vbTab & pfi.Length & vbNewLine
            Return strWRMsg
        Catch ex As Exception
            strWRMsg &= ex.Message
            Return strWRMsg
        End Try
    End Function

End Class
