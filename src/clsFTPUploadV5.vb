''' <summary>
''' Wraps a Chilkat Ftp2 client to test a connection, move single files to and from a configured
''' remote folder, delete files, list label batch files into a DataTable, and lay out two PDF
''' reports. TestUpload, TestDownload, TestDelete and GetLabelBatches each clear the three message
''' fields, unlock the shared mftp client, connect with ConnectToHost from objSettings, run one
''' helper, then disconnect; TestConnect does the same without a helper. Each step appends a line to
''' mstrMessage and copies the library's LastErrorText into mstrMessageDetail. A failed step throws
''' inside the method, so its own Catch moves the trace into mstrError and returns False. The
''' helpers need an open connection: they enter the objSettings CALRODOR folder, then an OUT, IN or
''' DEVICES subfolder, while the report methods draw the mobjUsers rows into the shared objSettings
''' PDF objects.
''' </summary>
Public Class clsFTPUploadV5

    Private mstrFTPMethod As String = "SELTAVO's FTP2 Control"
    Private mstrFTPLicense As String = "YOUR_CHILKAT_UNLOCK_CODE"
    ''' <summary>
    ''' One client is shared by every method, so connection state and options set by ConnectToHost
    ''' persist between calls until the next ConnectToHost overwrites them.
    ''' </summary>
    Private mftp As New Chilkat.Ftp2
    Private mobjUsers As New clsDOUsers

    ''' <summary>
    ''' mstrError holds the failure text, mstrMessage accumulates a step-by-step trace, and
    ''' mstrMessageDetail holds the library's LastErrorText from the latest step that set it.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""

    ''' <summary>
    ''' Read after a call that returned False; it holds the exception message, usually the whole
    ''' mstrMessage trace up to the failing step.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the trace of the last top-level call, including the connection settings ConnectToHost
    ''' chose.
    ''' </summary>
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal value As String)
            mstrMessageDetail = value
        End Set
    End Property

    ''' <summary>
    ''' Checks only that unlock, connect and disconnect succeed; on failure strError holds the
    ''' trace, e.g. "FTP Control- unlocked." plus the ConnectToHost lines plus "Failed to Connect.".
    ''' </summary>
    Function TestConnect() As Boolean
        Try
            ' Clearing all three fields first means the properties describe only this call.
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            ' The client is rebuilt only if it was set to Nothing; otherwise options from an
            ' earlier ConnectToHost stay until ConnectToHost sets them again.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' Throwing jumps to this method's own Catch, which copies mstrMessage into
                ' mstrError; no connection exists yet, so nothing needs closing.
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Uploads local file pstrPathFile under remote name pstrFile inside a full unlock, connect,
    ''' upload, disconnect cycle.
    ''' </summary>
    Function TestUpload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' UploadFile appends its own lines (current directory, folder change, put result) to
            ' mstrMessage before this line adds its summary.
            If UploadFile(pstrPathFile, pstrFile) Then
                mstrMessage &= "File Uploaded." & vbCrLf
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to upload file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' The session is closed before throwing, so a failed upload does not leave the
                ' connection open; a failed connect earlier has nothing to close.
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If


            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same cycle as TestUpload, but DownloadFile picks the remote subfolder from the file name and
    ''' saves remote pstrFile to local pstrPathFile.
    ''' </summary>
    Function TestDownload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DownloadFile(pstrPathFile, pstrFile) Then
                mstrMessage &= "File Downloaded." & vbCrLf
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to download file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If


            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same cycle again, with DeleteFile removing pstrFile from the OUT subfolder.
    ''' </summary>
    Function TestDelete(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DeleteFile(pstrFile) Then
                mstrMessage &= "File deleted." & vbCrLf
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to delete file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If


            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Passes mstrFTPLicense to the library; both a False result and an exception mean failure, and
    ''' the caller's Catch then sets mstrError to its own thrown message.
    ''' </summary>
    Private Function UnlockComponent() As Boolean
        Try
            Return mftp.UnlockComponent(mstrFTPLicense)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies host, user, password, passive mode, port, timeout and SSL options from objSettings
    ''' onto mftp, appends a trace line for each choice, and returns Connect's result; it must run
    ''' after UnlockComponent and before any file helper.
    ''' </summary>
    Private Function ConnectToHost() As Boolean
        Try
            mftp.Hostname = objSettings.strHostFTPSite
            ' The user name gets a one-digit prefix chosen by its trimmed length: 9 characters
            ' gives "7" + name, 7 characters gives "8" + name, e.g. "ABCDEFG" is sent as
            ' "8ABCDEFG"; any other length is sent unchanged.
            If objSettings.strHostUsername.Trim.Length = 9 Then
                mftp.Username = "7" & objSettings.strHostUsername
            ElseIf objSettings.strHostUsername.Trim.Length = 7 Then
                mftp.Username = "8" & objSettings.strHostUsername
            Else
                mftp.Username = objSettings.strHostUsername
            End If
            mftp.Password = objSettings.strHostPassword
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf
            ' Passive and PassiveUseHostAddr are set together on every connect, so neither keeps a
            ' value from an earlier call.
            If objSettings.blnHostUsePassive Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If
            mftp.KeepSessionLog = True
            'SETUP OPTIONS
            If Val(objSettings.strHostFTPPort) = 0 Then
                ' A port setting that is blank, zero or non-numeric (Val returns 0) falls back to
                ' 990, the implicit FTPS port, when SSL is on, or 21 when off; e.g. "" with SSL on
                ' gives 990.
                If objSettings.blnHostEnableSSL Then
                    mftp.Port = 990
                Else
                    mftp.Port = 21
                End If
            Else
                ' Val reads only a leading number but CInt converts the whole string, so "2121"
                ' gives 2121 while "21x" passes the Val test, throws here, and the Catch below
                ' returns False.
                mftp.Port = CInt(objSettings.strHostFTPPort)
            End If
            mstrMessage &= "...on port: " & mftp.Port & vbCrLf
            Try
                ' The setting is in milliseconds and the property in seconds: "30000" gives 30,
                ' and "1500" gives 2 because CInt rounds half to even; a conversion error is
                ' ignored and the previous timeout stays.
                mftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
                'leave as is
            End Try

            ' With SSL on, explicit AUTH TLS is off and implicit SSL on, matching the 990 default
            ' above; with SSL off this method sets neither property.
            If objSettings.blnHostEnableSSL Then
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf
                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If
            ' On False the caller reads mftp.LastErrorText for the reason.
            Return mftp.Connect

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Needs an open connection; enters the CALRODOR folder when the current directory differs,
    ''' then puts local pstrPathFile under remote name pstrFile in whatever directory is then
    ''' current.
    ''' </summary>
    Function UploadFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim strDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strDir & vbCrLf
            mstrMessage &= "...upload file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

            ' Both sides are uppercased, so a directory differing only in case counts as already
            ' there and no change is sent.
            If strDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnReturn = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                ' A failed folder change is only logged; the upload still goes ahead in the
                ' current directory.
                If Not blnReturn Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If
            ' PutFile takes the local path first and the remote name second, the reverse order of
            ' GetFile in DownloadFile.
            blnReturn = mftp.PutFile(pstrPathFile, pstrFile)
            If Not blnReturn Then
                mstrMessage &= "failed to put file, review message detail for error. "
                mstrMessageDetail &= "failed to upload file: " & mftp.LastErrorText & ". " & vbCrLf
                ' Exit Try skips to the Return with blnReturn still False.
                Exit Try
            Else
                mstrMessage &= "put file success. "
                mstrMessageDetail &= "put file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
        End Try
        Return blnReturn

    End Function


    ''' <summary>
    ''' Needs an open connection; enters the CALRODOR folder, then a subfolder chosen by file name,
    ''' then saves remote pstrFile to local path pstrPathFile.
    ''' </summary>
    Function DownloadFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim strDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strDir & vbCrLf
            mstrMessage &= "...download file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

            If strDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnReturn = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                If Not blnReturn Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If

            ' Select Case takes the first match, so if a configured import or RCV name equals
            ' CUSTOMER.INI or SALESREP.INI it goes to DEVICES. The Case values are read from
            ' objSettings on every call. Subfolders are relative to the current directory, which
            ' is the CALRODOR folder only if the change above succeeded.
            Select Case pstrFile.ToUpper
                Case "CUSTOMER.INI"
                    blnReturn = mftp.ChangeRemoteDir("DEVICES")
                Case "SALESREP.INI"
                    blnReturn = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strImportItemFile.ToUpper & objSettings.strImportItemFileExt.ToUpper
                    blnReturn = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportCustFile.ToUpper & objSettings.strImportCustFileExt.ToUpper
                    blnReturn = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportUPCFile.ToUpper & objSettings.strImportUPCFileExt.ToUpper
                    blnReturn = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strRCVDataFilename.ToUpper
                    blnReturn = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strRCVDataFilename.ToUpper.Replace(".DAT", ".INI")
                    blnReturn = mftp.ChangeRemoteDir("DEVICES")
                Case Else
                    ' IndexOf > 0 needs the extension after the first character, so "ORDER.XML"
                    ' (index 5) goes to OUT while a name starting with ".XML" does not match; a
                    ' name like "DATA.TXT" goes to IN.
                    If pstrFile.ToUpper.IndexOf(".XML") > 0 Then
                        blnReturn = mftp.ChangeRemoteDir("OUT")
                    ElseIf pstrFile.ToUpper.IndexOf(".LBL") > 0 Then
                        blnReturn = mftp.ChangeRemoteDir("OUT")
                    Else
                        blnReturn = mftp.ChangeRemoteDir("IN")
                    End If
            End Select

            If Not blnReturn Then
                mstrMessage &= "Invalid Remote Directory: DEVICES" & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Changed to remote directory: " & mftp.GetCurrentRemoteDir & vbCrLf
            End If

            ' GetFile takes the remote name first and the local path second, and it runs even when
            ' a folder change above failed.
            blnReturn = mftp.GetFile(pstrFile, pstrPathFile)
            If Not blnReturn Then
                mstrMessage &= "failed to get file, review message detail for error. "
                ' Plain assignment replaces any folder-change detail, so only the get result
                ' remains in mstrMessageDetail.
                mstrMessageDetail = "failed to download file: " & mftp.LastErrorText & ". " & vbCrLf
                Exit Try
            Else
                mstrMessage &= "get file success. "
                mstrMessageDetail = "get file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
        End Try
        Return blnReturn

    End Function


    ''' <summary>
    ''' Needs an open connection; unlike the upload and download helpers, a failed change into OUT
    ''' stops before any delete is tried.
    ''' </summary>
    Function DeleteFile(ByVal pstrFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Dim strDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strDir & vbCrLf


            If strDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnReturn = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                If Not blnReturn Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText
                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If
            ' Deletion is done only in the OUT subfolder under the CALRODOR folder.
            blnReturn = mftp.ChangeRemoteDir("OUT")
            If Not blnReturn Then
                mstrMessage &= "Couldn't Change to Remote Directory: OUT" & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Exit Try
            End If
            ' Only the name is passed, so it is resolved relative to OUT.
            blnReturn = mftp.DeleteRemoteFile(pstrFile)
            If Not blnReturn Then
                mstrMessage &= "failed to delete file, review message detail for error. "
                mstrMessageDetail = "failed to delete file: " & mftp.LastErrorText & ". " & vbCrLf
                Exit Try
            Else
                mstrMessage &= "delete file success. "
                mstrMessageDetail = "delete file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Callers treat False as a failure even after the operation itself succeeded.
    ''' </summary>
    Private Function DisconnectFromHost() As Boolean
        Try
            Return mftp.Disconnect
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Return True


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces the shared objSettings.objPDF and objPDFData with new objects, sets an 8.5 by 11
    ''' page, 0.25 margins and 16-point Arial, fills them through LoadDataFromUI and exports
    ''' Usage.pdf under gstrCALRODORPath; page and font must be set first because LoadDataFromUI
    ''' reads the margins and font height.
    ''' </summary>
    Private Function PrintUsageFile() As Boolean
        Try
            objSettings.objPDF = New clsPDFReport
            objSettings.objPDFData = New clsPDFData
            objSettings.objPDF.SetPageSize(8.5, 11)

            objSettings.objPDF.objFont = New Font("Arial", 16)
            objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
            LoadDataFromUI()

            If Not objSettings.ExportToPDF(gstrCALRODORPath & "\Usage.pdf") Then
                mstrMessage &= "Could not export ."
            End If

            ' mstrMessage is not cleared in this method, so the box also shows any trace left by
            ' an earlier FTP call.
            If mstrMessage.Length > 0 Then MsgBox(mstrMessage)

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Draws a title, a red subtitle with the FTP host and a rule, then one line per run of
    ''' consecutive mobjUsers rows sharing a device name: device, latest mstrLastMod, row count and
    ''' first non-blank mstrRaw; rows for one device that are not adjacent give separate lines.
    ''' </summary>
    Private Function LoadDataFromUI() As Boolean
        Try

            Dim intPageNum As Integer = 1
            Dim sngX As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngY As Single = objSettings.objPDF.sngPageTopMargin


            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            ' Title sits at the top margin; the subtitle and the rule each sit 17 units lower than
            ' the line before.
            objSettings.SetText(gstrAppName, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")


            sngY = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            objSettings.SetText("Usage Report: " & objSettings.strHostFTPSite, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetBrush(Brushes.Black)
            sngY += 17
            objSettings.SetLine(intPageNum, sngX, sngY, objSettings.objPDF.sngPageWidthAdj, sngY)


            Dim strLastFileName As String = ""
            Dim dteLastFileMod As Date = dteNull
            Dim strLastFileLine As String = ""
            Dim intCount As Integer = 0
            ' Reads Item(1) through Item(Count - 1); when Count is 1 or less the loop body never
            ' runs and only the final flush below is drawn.
            For intRow As Integer = 1 To CInt(mobjUsers.Count - 1)
                Dim objEquip As New clsDOUser
                Dim strRCVFile As String = mobjUsers.Item(intRow).mstrRCVFile
                Dim strLastMod As String = CStr(mobjUsers.Item(intRow).mstrLastMod)
                Dim strDevice As String = ""
                Try
                    ' The device is the RCV file name up to its first dot, e.g. "DEV01.DAT" gives
                    ' "DEV01"; with no dot IndexOf is -1, Substring throws, and the whole name is
                    ' used.
                    strDevice = strRCVFile.Substring(0, strRCVFile.IndexOf("."))
                Catch nx As Exception
                    strDevice = strRCVFile
                End Try

                ' A new device first flushes the previous group's line, then writes the new device
                ' name at the left margin of the current line.
                If strLastFileName.ToUpper <> strDevice Then
                    If intCount <> 0 Then
                        ' Columns sit at offsets 70, 150 and 180 from the margin for date, count
                        ' and raw line; after the flush x returns to the margin and y drops one
                        ' font height.
                        sngX += 70
                        objSettings.SetText(CStr(dteLastFileMod), intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
                        sngX += 80
                        objSettings.SetText(CStr(intCount), intPageNum, sngX, sngY, 20, objSettings.objPDF.objFont.Height, "L")
                        sngX += 30
                        objSettings.SetText(strLastFileLine, intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
                        sngY += objSettings.objPDF.objFont.Height
                        sngX = objSettings.objPDF.sngPageLeftMargin
                        intCount = 0
                        dteLastFileMod = dteNull
                        strLastFileLine = ""
                    End If
                    strLastFileName = strDevice
                    objSettings.SetText(strLastFileName, intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
                End If
                ' Every row, the first of a group included, adds to the count and may raise the
                ' latest date.
                intCount += 1
                If dteLastFileMod < mobjUsers.Item(intRow).mstrLastMod Then
                    dteLastFileMod = mobjUsers.Item(intRow).mstrLastMod
                End If
                ' The raw line comes from the first row in the group whose mstrRaw is not blank.
                If strLastFileLine.Trim.Length = 0 Then
                    strLastFileLine = mobjUsers.Item(intRow).mstrRaw
                End If

                ' The page check runs after each row; once y reaches the usable height, later text
                ' goes to the next page number starting again at the top margin.
                If sngY >= objSettings.objPDF.sngPageHeightAdj Then
                    intPageNum += 1
                    sngY = objSettings.objPDF.sngPageTopMargin
                    objSettings.objPDF.NewPage()
                End If
            Next intRow

            ' The last group has no following device to trigger its flush, so its columns are
            ' drawn here; with no rows this draws dteNull and 0 beside the margin.
            sngX += 70
            objSettings.SetText(CStr(dteLastFileMod), intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
            sngX += 80
            objSettings.SetText(CStr(intCount), intPageNum, sngX, sngY, 20, objSettings.objPDF.objFont.Height, "L")
            sngX += 30
            objSettings.SetText(strLastFileLine, intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same setup as PrintUsageFile, but fills the report through LoadDeviceDataFromUI and exports
    ''' Device.pdf, again replacing the shared objSettings PDF objects.
    ''' </summary>
    Private Function PrintDeviceFile() As Boolean
        Try
            objSettings.objPDF = New clsPDFReport
            objSettings.objPDFData = New clsPDFData
            objSettings.objPDF.SetPageSize(8.5, 11)

            objSettings.objPDF.objFont = New Font("Arial", 16)
            objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25, False)
            LoadDeviceDataFromUI()

            If Not objSettings.ExportToPDF(gstrCALRODORPath & "\Device.pdf") Then
                mstrMessage &= "Could not export ."
            End If

            If mstrMessage.Length > 0 Then MsgBox(mstrMessage)

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Uses the same grouping, column offsets and page breaks as LoadDataFromUI over the same
    ''' mobjUsers rows; only the subtitle text differs.
    ''' </summary>
    Private Function LoadDeviceDataFromUI() As Boolean
        Try

            Dim intPageNum As Integer = 1
            Dim sngX As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngY As Single = objSettings.objPDF.sngPageTopMargin


            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            objSettings.SetText(gstrAppName, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")


            sngY = objSettings.objPDF.sngPageTopMargin + 17
            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            objSettings.SetText("Device Report: " & objSettings.strHostFTPSite, intPageNum, sngX, sngY, 200, objSettings.objPDF.objFont.Height, "L")
            objSettings.SetBrush(Brushes.Black)
            sngY += 17
            objSettings.SetLine(intPageNum, sngX, sngY, objSettings.objPDF.sngPageWidthAdj, sngY)


            Dim strLastFileName As String = ""
            Dim dteLastFileMod As Date = dteNull
            Dim strLastFileLine As String = ""
            Dim intCount As Integer = 0
            For intRow As Integer = 1 To CInt(mobjUsers.Count - 1)
                Dim objEquip As New clsDOUser
                Dim strRCVFile As String = mobjUsers.Item(intRow).mstrRCVFile
                Dim strLastMod As String = CStr(mobjUsers.Item(intRow).mstrLastMod)
                Dim strDevice As String = ""
                Try
                    ' As in the usage report, a name without a dot makes Substring throw and the
                    ' whole name becomes the device.
                    strDevice = strRCVFile.Substring(0, strRCVFile.IndexOf("."))
                Catch nx As Exception
                    strDevice = strRCVFile
                End Try

                ' Consecutive rows with the same device name build one output line; a change of
                ' name flushes the previous line first.
                If strLastFileName.ToUpper <> strDevice Then
                    If intCount <> 0 Then
                        sngX += 70
                        objSettings.SetText(CStr(dteLastFileMod), intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
                        sngX += 80
                        objSettings.SetText(CStr(intCount), intPageNum, sngX, sngY, 20, objSettings.objPDF.objFont.Height, "L")
                        sngX += 30
                        objSettings.SetText(strLastFileLine, intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")
                        sngY += objSettings.objPDF.objFont.Height
                        sngX = objSettings.objPDF.sngPageLeftMargin
                        intCount = 0
                        dteLastFileMod = dteNull
                        strLastFileLine = ""
                    End If
                    strLastFileName = strDevice
                    objSettings.SetText(strLastFileName, intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
                End If
                intCount += 1
                If dteLastFileMod < mobjUsers.Item(intRow).mstrLastMod Then
                    dteLastFileMod = mobjUsers.Item(intRow).mstrLastMod
                End If
                If strLastFileLine.Trim.Length = 0 Then
                    strLastFileLine = mobjUsers.Item(intRow).mstrRaw
                End If

                ' Text after the break is placed on the new page number from the top margin.
                If sngY >= objSettings.objPDF.sngPageHeightAdj Then
                    intPageNum += 1
                    sngY = objSettings.objPDF.sngPageTopMargin
                    objSettings.objPDF.NewPage()
                End If
            Next intRow

            ' Draws the last group's columns, which the loop only flushes when a different device
            ' follows.
            sngX += 70
            objSettings.SetText(CStr(dteLastFileMod), intPageNum, sngX, sngY, 70, objSettings.objPDF.objFont.Height, "L")
            sngX += 80
            objSettings.SetText(CStr(intCount), intPageNum, sngX, sngY, 20, objSettings.objPDF.objFont.Height, "L")
            sngX += 30
            objSettings.SetText(strLastFileLine, intPageNum, sngX, sngY, 300, objSettings.objPDF.objFont.Height, "L")

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


#Region "Batches"

    ''' <summary>
    ''' Runs the unlock, connect, list, disconnect cycle and fills pdt with the label batch files
    ''' for customer pstrCustNum; on False strError holds the trace, and pdt may already have
    ''' columns or rows added.
    ''' </summary>
    Function GetLabelBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' LoadLabelBatchesTable appends rows to pdt; on failure the session is closed before
            ' throwing.
            If LoadLabelBatchesTable(pstrCustNum, pdt) Then
                mstrMessage &= "batches loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds Filename and Created columns only when pdt has none, so a table passed back in keeps
    ''' its columns; rows are appended to any already there, so reusing a filled table lists the
    ''' files again.
    ''' </summary>
    Private Function LoadLabelBatchesTable(ByVal pstrCustNum As String, ByRef pdt As DataTable) As Boolean
        Try
            If pdt.Columns.Count = 0 Then
                pdt.Columns.Add("Filename")
                pdt.Columns.Add("Created")
            End If
        Catch ex As Exception
            ' A Nothing pdt fails here on Columns and returns False with this prefixed message.
            mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
            Return False
        End Try

        Try

            Dim blnReturn As Boolean = True

            ' OUT is under the CALRODOR folder, as in DeleteFile, which removes the batches listed here.
            If mftp.GetCurrentRemoteDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
            'This was going into the IN/ directory- customers should not access the IN (We are!)
            blnReturn = mftp.ChangeRemoteDir("OUT")
            ' If OUT cannot be entered, the library error is appended to mstrMessage and False
            ' returned before any listing.
            If Not blnReturn Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If


            mstrMessage &= "Downloading order files..." & vbCrLf

            Dim lngCount As Long
            ' Filters the server listing by name, e.g. customer "1234" lists files matching
            ' "1234*.LBL"; an empty customer number gives "*.LBL", which matches every label file.
            mftp.ListPattern = pstrCustNum & "*.LBL"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            ' Reading NumFilesAndDirs runs the listing with the pattern above; a negative count
            ' marks a failed listing.
            lngCount = mftp.NumFilesAndDirs
            If lngCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                ' Exit Function leaves the Boolean result at its default False, so GetLabelBatches
                ' disconnects and reports failure.
                Exit Function
            Else
                Dim i As Integer
                Dim lngActual As Long = 0
                If lngCount > 0 Then
                    Dim dr As DataRow
                    For i = CInt(0) To CInt(lngCount - 1)
                        ' Directories that match the pattern are skipped, so lngActual can be
                        ' lower than lngCount.
                        If Not mftp.GetIsDirectory(i) Then
                            lngActual += 1
                            dr = pdt.NewRow
                            dr("Filename") = mftp.GetFilename(i)
                            ' The Created column was added without a type and so is a String
                            ' column, which stores the create time as text.
                            dr("Created") = mftp.GetCreateTime(i)
                            pdt.Rows.Add(dr)
                        End If
                    Next i
                    mstrMessageDetail &= "Total number of batches = " & lngActual & vbCrLf
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

End Class
