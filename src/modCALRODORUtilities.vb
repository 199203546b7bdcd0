''' <summary>
''' Routes CALRODOR connection tests, uploads, downloads, batch deletes and batch listings to one of
''' several transport classes, picked by objSettings.intUploadMethodIndex or
''' objSettings.intDownloadMethodIndex. Each public dispatcher passes its own log string by
''' reference to a numbered variant and writes that string to the event log with id 300 in a Finally
''' block. Each variant keeps a separate header string, which it logs with id 200 as Information on
''' success or Error on failure. Variants turn a failed call into a thrown exception inside their
''' own Try, so callers get False plus text in pstrError rather than an exception. Every V5 path
''' calls TestConnect before its transfer, delete or listing.
''' </summary>
Module modCALRODORUtilities
    ''' <summary>
    ''' Last error text from the Usage and Device download paths, which have no ByRef error
    ''' argument. It is assigned only in their Catch blocks, so a later success leaves the old
    ''' message in place.
    ''' </summary>
    Private mstrError As String = ""

#Region "TestCNN to CALRODOR Methods"
    ''' <summary>
    ''' Chooses the connection-test variant from objSettings.intUploadMethodIndex: 0 is
    ''' FTPWebRequest, 1 is WebClient (always fails), 2 is DOS, 3 is FTP control, 4 is FTPs control,
    ''' and any other value uses the FTP control variant. pblnQuiet arrives in the variant as its
    ''' debug flag.
    ''' </summary>
    Public Function TestCnnViaFTP(ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        ' strLog goes to the variant by reference, and most variants may replace it wholesale with
        ' the transport class's strMessageDetail. This header can therefore be missing from the
        ' final id-300 entry.
        Dim strLog As String = "Test Connection To CALRODOR " & vbNewLine
        Try
            Dim blnFinished As Boolean = False

            Select Case objSettings.intUploadMethodIndex
                Case 0
                    blnFinished = TestCNNViaFTPv1(pstrError, strLog, pblnQuiet)
                    ' Only the numbered cases copy the outcome into objSettings.strMessage and
                    ' strMessageDetail. The Case Else branch does not, so an out-of-range index
                    ' such as 9 leaves the previous message there.
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case 1
                    blnFinished = TestCNNViaFTPv2(pstrError, strLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case 2
                    ' TestCNNViaFTPv3 takes the log before the error, so the two arguments are
                    ' deliberately swapped here to match its signature.
                    blnFinished = TestCNNViaFTPv3(strLog, pstrError, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case 3
                    blnFinished = TestCNNViaFTPv4(pstrError, strLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case 4
                    blnFinished = TestCNNViaFTPv5(pstrError, strLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case Else
                    blnFinished = TestCNNViaFTPv4(pstrError, strLog, pblnQuiet)
            End Select

            Return blnFinished
        Catch ex As Exception
            ' Only exceptions raised by the dispatch itself reach here, for example from reading
            ' objSettings; the variants catch their own errors and return False.
            pstrError = ex.Message
            strLog &= "ERROR: " & pstrError
            Return False
        Finally
            ' Runs after a success, a failure or an early Return, so every test leaves one id-300
            ' entry holding whatever strLog ended up as.
            objEvents.WriteToLog(300, strLog, EventLogEntryType.Information)
        End Try
    End Function
    ''' <summary>
    ''' Runs clsFTPUploadV1.TestConnect with the caller's strings, then overwrites them with the
    ''' instance's strMessage and strMessageDetail on either outcome. On failure the throw carries
    ''' objFTP.strError, so the Catch replaces the strMessage just copied into pstrError with that
    ''' text. pstrLog keeps strMessageDetail.
    ''' </summary>
    Public Function TestCNNViaFTPv1(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        ' Header for this method's own id-200 entry only; it is never handed back to the caller,
        ' unlike pstrLog.
        Dim strLog As String = "TestCNN File To CALRODOR (1-FTPWebRequest)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV1
            ' TestConnect gets pstrError and pstrLog by reference and may write to them before
            ' they are replaced below.
            If objFTP.TestConnect(pstrError, pstrLog, pblnDebug) Then
                strLog &= "TestCNN success on " & Now() & vbNewLine

                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail
            Else
                strLog &= "TestCNN failed on " & Now() & vbNewLine

                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail
                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Always fails: the throw goes straight to the Catch, which puts the fixed message in
    ''' pstrError, logs an Error entry and returns False while leaving pstrLog untouched.
    ''' </summary>
    Public Function TestCNNViaFTPv2(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "TestCNN File To CALRODOR (2-WebClient)" & vbNewLine

        Try
            Throw New Exception("Method not available at this time.")
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Parameter order is log then error, the reverse of the other variants. On failure pstrLog is
    ''' not overwritten from the class, so it keeps whatever TestConnect appended, and pstrError
    ''' ends up as objFTP.strError.
    ''' </summary>
    Public Function TestCNNViaFTPv3(ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "TestCNN File To CALRODOR (3-DOS)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV3
            ' The caller's flag is discarded here; the class always receives
            ' objSettings.blnWriteToLog instead.
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect(pstrError, pstrLog, pblnDebug) Then
                strLog &= "TestCNN success on " & Now() & vbNewLine

                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail
            Else
                strLog &= "TestCNN failed on " & Now() & vbNewLine
                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Follows the same flow as the DOS variant but uses clsFTPUploadV4 and the usual
    ''' error-then-log order. On success both strings come from the class. On failure pstrError
    ''' becomes objFTP.strError and pstrLog keeps what TestConnect left.
    ''' </summary>
    Public Function TestCNNViaFTPv4(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "TestCNN File To CALRODOR (4-FTP Control)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV4
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect(pstrError, pstrLog, pblnDebug) Then
                strLog &= "TestCNN success on " & Now() & vbNewLine

                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail
            Else
                strLog &= "TestCNN failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' clsFTPUploadV5.TestConnect takes no arguments and reports only through strMessage and
    ''' strMessageDetail, which are copied out in both branches. The failure throw reuses
    ''' strMessage, so pstrError still equals strMessage after the Catch. pblnDebug is overwritten
    ''' but passed nowhere.
    ''' </summary>
    Public Function TestCNNViaFTPv5(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "TestCNN File To CALRODOR (5-FTPs Control)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect() Then
                strLog &= "TestCNN success on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail
            Else
                strLog &= "TestCNN failed on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail

                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
#End Region

#Region "Upload File To CALRODOR Methods"
    ''' <summary>
    ''' Picks the upload variant from the same objSettings.intUploadMethodIndex as TestCnnViaFTP, so
    ''' a test and an upload under one setting use the same transport class. Only Case 4 copies its
    ''' result into objSettings.strMessage and strMessageDetail.
    ''' </summary>
    Public Function UploadViaFTP(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR " & vbNewLine
        Try
            Dim blnFinished As Boolean = False

            ' 0 is FTPWebRequest, 1 is WebClient (always False), 2 is DOS behind the account check
            ' below, 3 is FTP control and 4 is FTPs control. Any other value, such as 7, falls
            ' through to the FTP control variant.
            Select Case objSettings.intUploadMethodIndex
                Case 0
                    blnFinished = UploadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 1
                    blnFinished = UploadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 2
                    ' The DOS method runs when either the host username or the host password
                    ' equals the fixed CALRODOR account name, compared without regard to case. When the
                    ' message box is shown, nothing is uploaded and False is returned with
                    ' pstrError unchanged.
                    If objSettings.strHostUsername.ToUpper <> "DACEXP" And _
                        objSettings.strHostPassword.ToUpper <> "DACEXP" Then
                        MsgBox("Invalid Upload method, the method can only be used with a CALRODOR server and CALRODOR FTP stie.")
                    Else
                        ' Log-then-error argument order matches UploadViaFTPv3's signature.
                        blnFinished = UploadViaFTPv3(pstrURI, pstrPathFile, pstrFile, strLog, pstrError, pblnQuiet)
                    End If
                Case 3
                    blnFinished = UploadViaFTPv4(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 4
                    blnFinished = UploadViaFTPv5(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case Else
                    blnFinished = UploadViaFTPv4(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
            End Select

            Return blnFinished
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= "ERROR: " & pstrError
            Return False
        Finally
            ' The dispatcher does not add pstrError to strLog on a False return, so the id-300
            ' entry shows the error only if the variant or its class put it in the log.
            objEvents.WriteToLog(300, strLog, EventLogEntryType.Information)
        End Try

    End Function
    ''' <summary>
    ''' Hands the URI, local path and file name straight to clsFTPUploadV1.Upload. Unlike the V1
    ''' connection test, it does not copy strMessage or strMessageDetail back. pstrLog holds
    ''' whatever Upload appended, and on failure pstrError becomes objFTP.strError through the
    ''' Catch.
    ''' </summary>
    Public Function UploadViaFTPv1(ByVal pstrURI As String, _
                                   ByVal pstrPathFile As String, _
                                   ByVal pstrFile As String, _
                                   ByRef pstrError As String, _
                                   ByRef pstrLog As String, _
                                   Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR (1-FTPWebRequest)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV1
            If objFTP.Upload(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                strLog &= "Upload success on " & Now() & vbNewLine
            Else
                strLog &= "Upload failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Always returns False with the fixed message in pstrError, the same as the WebClient
    ''' connection test.
    ''' </summary>
    Public Function UploadViaFTPv2(ByVal pstrURI As String, _
                                   ByVal pstrPathFile As String, _
                                   ByVal pstrFile As String, _
                                   ByRef pstrError As String, _
                                   ByRef pstrLog As String, _
                                   Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR (2-WebClient)" & vbNewLine

        Try
            Throw New Exception("Method not available at this time.")
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Takes the log before the error, like the other DOS methods, and its debug flag comes from
    ''' objSettings.blnWriteToLog. The account check in UploadViaFTP applies only on the dispatcher
    ''' path, so calling this Public method directly skips it.
    ''' </summary>
    Public Function UploadViaFTPv3(ByVal pstrURI As String, _
                                   ByVal pstrPathFile As String, _
                                   ByVal pstrFile As String, _
                                   ByRef pstrLog As String, _
                                   ByRef pstrError As String, _
                                   Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR (3-DOS)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV3
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.Upload(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                strLog &= "Upload success on " & Now() & vbNewLine
            Else
                strLog &= "Upload failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' pstrURI is not passed to clsFTPUploadV4.Upload, which receives only the local path and file
    ''' name, so the value given here has no effect on this upload.
    ''' </summary>
    Public Function UploadViaFTPv4(ByVal pstrURI As String, _
                                   ByVal pstrPathFile As String, _
                                   ByVal pstrFile As String, _
                                   ByRef pstrError As String, _
                                   ByRef pstrLog As String, _
                                   Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR (4-FTP Control)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV4
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.Upload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                strLog &= "Upload success on " & Now() & vbNewLine
            Else
                strLog &= "Upload failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Two steps in order: TestConnect must succeed before TestUpload runs. A connect failure
    ''' throws strMessage and an upload failure throws objFTP.strError, so pstrError shows which
    ''' step failed. In both failure branches pstrLog is first replaced by strMessageDetail. pstrURI
    ''' is not forwarded.
    ''' </summary>
    Public Function UploadViaFTPv5(ByVal pstrURI As String, _
                                   ByVal pstrPathFile As String, _
                                   ByVal pstrFile As String, _
                                   ByRef pstrError As String, ByRef pstrLog As String, _
                                   Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Upload File To CALRODOR (5-FTPs Control)" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect() Then
                If objFTP.TestUpload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                    strLog &= "Upload success on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail
                Else
                    strLog &= "Upload failed on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail

                    Throw New Exception(objFTP.strError)
                End If
            Else
                strLog &= "Couldn't connect on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail

                Throw New Exception(pstrError)
            End If
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
#End Region

#Region "Download File From CALRODOR Methods"
    ''' <summary>
    ''' Download mapping differs from upload and uses objSettings.intDownloadMethodIndex: 0, 3 and
    ''' any unknown value use FtpWebRequest, 1 and 2 use My.Computer.Network.DownloadFile, 4 is DOS,
    ''' 5 is FTP control and 6 is FTPs control. For example, index 2 runs DownloadViaFTPv1, not the
    ''' DOS method that index 2 selects for uploads.
    ''' </summary>
    Public Function DownloadViaFTP(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim strLog As String = "Download File From CALRODOR " & vbNewLine
        Try
            Dim blnFinished As Boolean = False

            Select Case objSettings.intDownloadMethodIndex
                Case 0
                    blnFinished = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 1
                    blnFinished = DownloadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 2
                    blnFinished = DownloadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 3
                    blnFinished = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
                Case 4
                    ' Cases 4 to 6 take the log before the error, so strLog and pstrError swap
                    ' places in these three calls. Only cases 5 and 6 copy the outcome into
                    ' objSettings.
                    blnFinished = DownloadViaFTPv3(pstrURI, pstrPathFile, pstrFile, strLog, pstrError, pblnQuiet)
                Case 5
                    blnFinished = DownloadViaFTPv4(pstrURI, pstrPathFile, pstrFile, strLog, pstrError, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case 6
                    blnFinished = DownloadViaFTPv5(pstrURI, pstrPathFile, pstrFile, strLog, pstrError, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = strLog
                Case Else
                    blnFinished = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, strLog, pblnQuiet)
            End Select

            Return blnFinished
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= "ERROR: " & pstrError
            Return False
        Finally
            objEvents.WriteToLog(300, strLog, EventLogEntryType.Information)
        End Try

    End Function
    ''' <summary>
    ''' Downloads with My.Computer.Network.DownloadFile and appends a description of the attempt to
    ''' pstrLog, plus the file's properties on success. It writes no event-log entry itself; the
    ''' dispatcher's Finally does that. Any exception sets pstrError and returns False without
    ''' rethrowing.
    ''' </summary>
    Private Function DownloadViaFTPv1(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Try
            Dim strURI, strUserName, strPassword As String
            Dim blnQuiet As Boolean

            ' Plain concatenation, so pstrURI must end with its own separator: a base ending in
            ' "/dir/" plus "a.txt" gives ".../dir/a.txt", while a base ending in "/dir" gives
            ' ".../dira.txt".
            strURI = pstrURI & pstrFile
            strUserName = objSettings.strHostUsername
            strPassword = objSettings.strHostPassword
            ' blnQuiet is the inverse of the caller's quiet flag and in effect means show UI. It
            ' is passed as DownloadFile's showUI argument and also gates the success box, so
            ' pblnQuiet = False shows both.
            blnQuiet = Not pblnQuiet

            pstrLog &= "Download Method (1):My.Computer.Network.DownloadFile" & vbNewLine
            pstrLog &= "...URI=" & strURI & vbNewLine
            pstrLog &= "...PathFile=" & pstrPathFile & vbNewLine
            pstrLog &= "...File=" & pstrFile & vbNewLine

            ' The final True overwrites an existing local file. The timeout is in milliseconds,
            ' and CInt throws on a non-numeric setting, which the Catch turns into False.
            My.Computer.Network.DownloadFile(strURI, pstrPathFile, strUserName, strPassword, blnQuiet, CInt(objSettings.strHostCnnTimeout), True)

            ' If no file exists after a download that did not throw, nothing about it is logged
            ' and the method still reports success.
            If System.IO.File.Exists(pstrPathFile) Then
                Dim fi As New System.IO.FileInfo(pstrPathFile)
                Dim strMsg As String = ""
                strMsg = "Download File: " & vbTab & fi.Name & vbNewLine
                strMsg &= "      Created: " & vbTab & fi.CreationTime & vbNewLine
                strMsg &= "  Last Access: " & vbTab & fi.LastAccessTime & vbNewLine
                strMsg &= "   Last Write: " & vbTab & fi.LastWriteTime & vbNewLine
                strMsg &= "         Size: " & vbTab & fi.Length & vbNewLine
                If blnQuiet Then
                    MsgBox(strMsg, MsgBoxStyle.OkOnly, "Download Success")
                End If
                ' The same properties go to pstrLog even when the message box is suppressed.
                pstrLog &= WriteFileInfoToLogFile(fi)
            End If

            pstrLog &= "Download success" & vbNewLine

            Return True
        Catch ex As Exception
            pstrError = ex.Message

            pstrLog &= "Download Failed...try again to use a different download method." & vbNewLine
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses FtpWebRequest with credentials and transfer options taken from objSettings, logs those
    ''' options, reads the whole response as text and writes it to pstrPathFile. Failures set
    ''' pstrError and return False; no event-log entry is written here.
    ''' </summary>
    Private Function DownloadViaFTPv2(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Try
            Dim blnQuiet As Boolean

            blnQuiet = Not pblnQuiet

            pstrLog &= "Download Method (2):System.Net.FtpWebRequest" & vbNewLine
            pstrLog &= "...URI=" & pstrURI & vbNewLine
            pstrLog &= "...PathFile=" & pstrPathFile & vbNewLine
            pstrLog &= "...File=" & pstrFile & vbNewLine

            '** 2. System.Net.WebRequest
            Dim ftp As System.Net.FtpWebRequest = System.Net.WebRequest.Create(pstrURI & pstrFile)
            ' The assignment above relies on implicit narrowing from WebRequest, so a URI that is
            ' not ftp produces another request type, the cast throws, and the method returns
            ' False.
            ftp.Credentials = New System.Net.NetworkCredential(objSettings.strHostUsername, objSettings.strHostPassword)
            ' Nothing sends the request directly rather than through the system's default proxy.
            ftp.Proxy = Nothing
            ftp.Method = Net.WebRequestMethods.Ftp.DownloadFile
            ftp.UsePassive = objSettings.blnHostUsePassive
            ftp.UseBinary = objSettings.blnHostUseBinary
            ftp.KeepAlive = objSettings.blnHostKeepAlive
            ftp.EnableSsl = objSettings.blnHostEnableSSL
            ' Both timeouts are in milliseconds and share one setting; a non-numeric value makes
            ' CInt throw before any network traffic.
            ftp.ReadWriteTimeout = CInt(objSettings.strHostCnnTimeout)
            ftp.Timeout = CInt(objSettings.strHostCnnTimeout)

            pstrLog &= WriteFTPWebRequestToLogFile(ftp)

            ' GetResponse opens the transfer and throws a WebException on FTP errors such as a
            ' missing file or a rejected login, which the Catch records.
            Dim resp As System.Net.FtpWebResponse = ftp.GetResponse()           '*** write file without all the crlfs
            Dim s As System.IO.Stream = resp.GetResponseStream
            Dim sr As New System.IO.StreamReader(s)
            ' The file is read whole as text with the reader's default encoding and then trimmed.
            ' Leading and trailing blank lines and spaces are lost, binary content would not
            ' survive, and the whole file must fit in memory.
            Dim strIn As String = sr.ReadToEnd.Trim
            sr.Close()

            ' An empty or all-whitespace download writes nothing, leaving any older file at
            ' pstrPathFile untouched, yet the method still returns True.
            If Not (strIn Is Nothing) And (strIn.Length > 0) Then
                Dim sw As New IO.StreamWriter(pstrPathFile.ToString, False)     '*** the False means don't append to a file that already exists
                ' WriteLine adds one line break after the trimmed text, so the saved file always
                ' ends with exactly one.
                sw.WriteLine(strIn)
                sw.Close()
                sw = Nothing
            End If

            If blnQuiet Then
                ' Inverted like the My.Computer variant: the box appears only when the caller did
                ' not ask for quiet, and StatusDescription is the server's reply text.
                MsgBox("Download Complete, status " & resp.StatusDescription)
            End If

            sr.Close()
            resp.Close()

            pstrLog &= "Download success" & vbNewLine

            Return True
        Catch ex As Exception
            pstrError = ex.Message

            pstrLog &= "Download Failed...try again to use a different download method." & vbNewLine
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Delegates to clsFTPUploadV3.Download with the URI, path and name. pstrLog collects what
    ''' Download appends, and on failure pstrError becomes objFTP.strError. The dispatcher's quiet
    ''' flag arrives as pblnDebug and is replaced by objSettings.blnWriteToLog.
    ''' </summary>
    Private Function DownloadViaFTPv3(ByVal pstrURI As String, _
                                     ByVal pstrPathFile As String, ByVal pstrFile As String, _
                                     ByRef pstrLog As String, ByRef pstrError As String, _
                                     Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (3):Use DOS FTP" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV3
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.Download(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                strLog &= "Download success on " & Now() & vbNewLine
            Else
                strLog &= "Download failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same shape as the DOS variant but through clsFTPUploadV4.Download, which, unlike that
    ''' class's Upload, does receive pstrURI.
    ''' </summary>
    Private Function DownloadViaFTPv4(ByVal pstrURI As String, _
                                     ByVal pstrPathFile As String, ByVal pstrFile As String, _
                                     ByRef pstrLog As String, ByRef pstrError As String, _
                                     Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (4):Use FTP Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV4
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.Download(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                strLog &= "Download success on " & Now() & vbNewLine
            Else
                strLog &= "Download failed on " & Now() & vbNewLine

                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Connects first, then calls TestDownload with only the local path and file name; pstrURI is
    ''' not forwarded. Both branches copy strMessage and strMessageDetail into the ByRef strings.
    ''' The thrown text separates a connect failure (strMessage) from a download failure
    ''' (objFTP.strError).
    ''' </summary>
    Private Function DownloadViaFTPv5(ByVal pstrURI As String, _
                                     ByVal pstrPathFile As String, ByVal pstrFile As String, _
                                     ByRef pstrLog As String, ByRef pstrError As String, _
                                     Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (5):Use FTPs Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect() Then
                If objFTP.TestDownload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                    strLog &= "Download success on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail
                Else
                    strLog &= "Download failed on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail

                    Throw New Exception(objFTP.strError)
                End If
            Else
                strLog &= "Couldn't connect on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail

                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
#End Region

#Region "Delete "
    ''' <summary>
    ''' Always uses the FTPs control path and ignores both method-index settings. Its own Catch sees
    ''' only exceptions that escape DeleteBatchViaFTPv5, which already catches its own and returns
    ''' False.
    ''' </summary>
    Public Function DeleteBatch(ByVal pstrFilename As String, ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Delete Batch" & vbNewLine

        Try
            Return DeleteBatchViaFTPv5(pstrFilename, pstrLog, pstrError, pblnDebug)
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Connects, then calls TestDelete with pstrFilename as both of its first two arguments. Error
    ''' and detail text are copied from the class in every branch, and a connect failure throws
    ''' strMessage.
    ''' </summary>
    Private Function DeleteBatchViaFTPv5(ByVal pstrFilename As String, ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        ' The id-200 entries for deletes start with this download-method header, followed by a
        ' delete success or failure line.
        Dim strLog As String = "Download Method (5):Use FTPs Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect() Then
                If objFTP.TestDelete(pstrFilename, pstrFilename, pstrError, pstrLog, pblnDebug) Then
                    strLog &= "delete success on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail
                Else
                    strLog &= "delete failed on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail

                    Throw New Exception(objFTP.strError)
                End If
            Else
                strLog &= "Couldn't connect on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail

                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function

#End Region

#Region "Download Batches From CALRODOR Methods"
    ''' <summary>
    ''' Fills pdt through the FTPs control path regardless of settings. pdt is passed by reference
    ''' all the way to GetLabelBatches, so the caller sees whatever that call leaves in it.
    ''' </summary>
    Public Function DownloadBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Batches" & vbNewLine

        Try
            Return DownloadBatchesViaFTPv5(pstrCustNum, pdt, pstrLog, pstrError, pblnDebug)
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Connects, then asks GetLabelBatches for the batches of pstrCustNum. pblnDebug is overwritten
    ''' but not used here, and pstrError and pstrLog come from the class in every branch.
    ''' </summary>
    Private Function DownloadBatchesViaFTPv5(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (5):Use FTPs Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.TestConnect() Then
                If objFTP.GetLabelBatches(pstrCustNum, pdt) Then
                    strLog &= "Download success on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail
                Else
                    strLog &= "Download failed on " & Now() & vbNewLine
                    pstrError = objFTP.strMessage
                    pstrLog = objFTP.strMessageDetail

                    Throw New Exception(objFTP.strError)
                End If
            Else
                strLog &= "Couldn't connect on " & Now() & vbNewLine
                pstrError = objFTP.strMessage
                pstrLog = objFTP.strMessageDetail

                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            strLog &= pstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try

    End Function

#End Region

#Region "Download Memory From CALRODOR Methods"
    'Usage.csv
    Public Function DownloadUsageViaFTP(Optional ByVal pblnQuiet As Boolean = False) As Boolean
        ' Errors here go to mstrError rather than to the caller, who gets only the Boolean.
        Dim strLog As String = "Download Usage File From CALRODOR " & vbNewLine
        Try
            Dim blnFinished As Boolean = False

            ' Only index 5 does any work; indexes 0 to 4 and any other value leave blnFinished
            ' False, so the method returns False without setting mstrError.
            Select Case objSettings.intDownloadMethodIndex
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                    blnFinished = DownloadUsageViaFTPv4(pblnQuiet)
            End Select

            Return blnFinished
        Catch ex As Exception
            mstrError = ex.Message
            strLog &= "ERROR: " & mstrError
            Return False
        Finally
            objEvents.WriteToLog(300, strLog, EventLogEntryType.Information)
        End Try

    End Function
    Private Function DownloadUsageViaFTPv1(Optional ByVal pblnQuiet As Boolean = False) As Boolean
    End Function
    Private Function DownloadUsageViaFTPv2(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
    End Function
    Private Function DownloadUsageViaFTPv3(ByVal pstrURI As String, _
                                           ByVal pstrPathFile As String, ByVal pstrFile As String, _
                                           ByRef pstrLog As String, ByRef pstrError As String, _
                                           Optional ByVal pblnDebug As Boolean = False) As Boolean
    End Function
    ''' <summary>
    ''' Runs clsFTPUploadV4.UsageReport with the debug flag from objSettings.blnWriteToLog, ignoring
    ''' the caller's flag. No path or file name is passed, so what UsageReport fetches and stores is
    ''' set inside that call. On failure mstrError holds objFTP.strError.
    ''' </summary>
    Private Function DownloadUsageViaFTPv4(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (4):Use FTP Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV4
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.UsageReport(pblnDebug) Then
                strLog &= "Download success on " & Now() & vbNewLine
            Else
                strLog &= "Download failed on " & Now() & vbNewLine
                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strLog &= mstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
#End Region

#Region "Download Device.csv From CALRODOR"
    'Device.csv
    Public Function DownloadDeviceViaFTP(Optional ByVal pblnQuiet As Boolean = False) As Boolean
        ' Mirrors the Usage download. Errors land in mstrError and the caller gets only True or
        ' False.
        Dim strLog As String = "Download Device File From CALRODOR " & vbNewLine
        Try
            Dim blnFinished As Boolean = False

            ' Only index 5 runs DeviceReport; every other value returns False and leaves mstrError
            ' unchanged.
            Select Case objSettings.intDownloadMethodIndex
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                    blnFinished = DownloadDeviceViaFTPv4(pblnQuiet)
            End Select

            Return blnFinished
        Catch ex As Exception
            mstrError = ex.Message
            strLog &= "ERROR: " & mstrError
            Return False
        Finally
            objEvents.WriteToLog(300, strLog, EventLogEntryType.Information)
        End Try

    End Function
    ''' <summary>
    ''' Same flow as DownloadUsageViaFTPv4 but calls DeviceReport, with the debug flag taken from
    ''' objSettings.blnWriteToLog.
    ''' </summary>
    Private Function DownloadDeviceViaFTPv4(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLog As String = "Download Method (4):Use FTP Control" & vbNewLine

        Try
            Dim objFTP As New clsFTPUploadV4
            pblnDebug = objSettings.blnWriteToLog

            If objFTP.DeviceReport(pblnDebug) Then
                strLog &= "Download success on " & Now() & vbNewLine
            Else
                strLog &= "Download failed on " & Now() & vbNewLine
                Throw New Exception(objFTP.strError)
            End If

            objEvents.WriteToLog(200, strLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strLog &= mstrError & vbNewLine
            objEvents.WriteToLog(200, strLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
#End Region

#Region "Write Info About Files And Connections To LogFiles"
    ''' <summary>
    ''' Builds one log line per transfer option from the request after the settings have been
    ''' applied, and DownloadViaFTPv2 calls it before GetResponse. On an exception, for example a
    ''' Nothing request, the message is appended and returned instead of thrown.
    ''' </summary>
    Private Function WriteFTPWebRequestToLogFile(ByVal pftp As System.Net.FtpWebRequest) As String
        Dim strFtpWebRequest As String = "FTP Method=System.Net.FTPWebRequest" & vbNewLine

        Try
            strFtpWebRequest &= "...Use Passive=" & pftp.UsePassive & vbNewLine
            strFtpWebRequest &= "...Use Binary=" & pftp.UseBinary & vbNewLine
            strFtpWebRequest &= "...Keep Alive=" & pftp.KeepAlive & vbNewLine
            strFtpWebRequest &= "...Enable SSL=" & pftp.EnableSsl & vbNewLine

            Return strFtpWebRequest
        Catch ex As Exception
            strFtpWebRequest &= ex.Message
            Return strFtpWebRequest
        End Try
    End Function
    ''' <summary>
    ''' Reports the array's rank and length: a 1,024-byte array gives Rank=1 and Length=1024. A
    ''' Nothing array throws inside the Try, and the text so far plus the exception message is
    ''' returned.
    ''' </summary>
    Private Function WriteByteToLogFile(ByVal pByte() As Byte) As String
        Dim strByte As String = vbNewLine

        Try
            strByte &= "...Rank=" & pByte.Rank & vbNewLine
            strByte &= "...Length=" & pByte.Length & vbNewLine

            Return strByte
        Catch ex As Exception
            strByte &= ex.Message
            Return strByte
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the stream can be read and written. A Nothing stream makes the first
    ''' property read throw, and the exception message is appended to the header.
    ''' </summary>
    Private Function WriteStreamToLogFile(ByVal pstream As System.IO.Stream) As String
        Dim strStream As String = "Type:System.IO.Stream" & vbNewLine

        Try
            strStream &= "...CanRead=" & pstream.CanRead & vbNewLine
            strStream &= "...CanWrite=" & pstream.CanWrite & vbNewLine

            Return strStream
        Catch ex As Exception
            strStream &= ex.Message
            Return strStream
        End Try
    End Function
    ''' <summary>
    ''' Formats the same five lines that DownloadViaFTPv1 shows in its message box. Length throws
    ''' when the file does not exist, so the partial text plus the exception message comes back.
    ''' DownloadViaFTPv1 calls it only after File.Exists succeeds.
    ''' </summary>
    Private Function WriteFileInfoToLogFile(ByVal pfi As System.IO.FileInfo) As String
        Dim strFileinfo As String = ""

        Try
            strFileinfo &= "Download File: " & vbTab & pfi.Name & vbNewLine
            strFileinfo &= "      Created: " & vbTab & pfi.CreationTime & vbNewLine
            strFileinfo &= "  Last Access: " & vbTab & pfi.LastAccessTime & vbNewLine
            strFileinfo &= "   Last Write: " & vbTab & pfi.LastWriteTime & vbNewLine
            strFileinfo &= "         Size: " & vbTab & pfi.Length & vbNewLine

            Return strFileinfo
        Catch ex As Exception
            strFileinfo &= ex.Message
            Return strFileinfo
        End Try
    End Function
#End Region

End Module
