' Handles file transfers and folder-listing reports for one FTP host through the shared ftps
' connection, taking every setting from objSettings. TestConnect, Upload and Download each close
' any session already open on ftps, reconfigure it from scratch, connect, do their one action and
' close again. They append progress text to the caller's pstrLog, and on failure they store the
' exception text in mstrError and return False. UsageReport and DeviceReport list a host subfolder
' into mobjUsers and close the connection, then hand off to a print routine that builds a PDF
' through objSettings. That PDF is filled row by row by a loader that groups files by base name.
' Because each method closes whatever session ftps holds when it starts, one call's session ends
' as soon as the next call begins.
Imports System.IO
Imports EnterpriseDT.Net.Ftp

Public Class clsFTPUploadV4
    Inherits Object

    '************************************************************************************
    Private mstrFTPMethod As String = "SELTAVO's FTP Control"
    ''' <summary>
    ''' Rows of the latest folder listing; UsageReport and DeviceReport replace it with a fresh
    ''' list, and the loaders read it with indexes 1 to Count.
    ''' </summary>
    Private mobjUsers As clsDOUsers = New clsDOUsers

    '---class variables---
    Private mstrError As String = ""            'store error message
    ''' <summary>
    ''' The print routines append to it and show it in a message box whenever it is non-empty; a
    ''' caller clears it through strMessage.
    ''' </summary>
    Private mstrMessage As String = ""          'store message regarding import process
    Private mstrMessageDetail As String = ""    'store message regarding import process

    '************************************************************************************
    'name: strError
    'desc: getter/setter for error message
    '************************************************************************************
    Public Property strError() As String
        Get
            '---return variable---
            Return mstrError
        End Get
        Set(ByVal Value As String)
            ' Each public method's Catch overwrites this with the exception text, so after a False
            ' return it holds the reason; a report method's 'Currently connected' note is appended
            ' here first and survives only when the report succeeds.
            mstrError = Value
        End Set
    End Property

    '************************************************************************************
    'name: strMessage
    'desc: getter/setter for message
    '************************************************************************************
    Public Property strMessage() As String
        Get
            '---return variable---
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    '************************************************************************************
    'name: strMessageDetail
    'desc: getter/setter for message detail
    '************************************************************************************
    Public Property strMessageDetail() As String
        Get
            '---return variable---
            Return mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property


#Region "Test Connect"

    '************************************************************************************
    'name: TestConnect
    'desc: connect and disconnect to Connect
    'param: pstrError - error message
    '       pstrLog - log result
    '       pblnDebug - debug flag [optional]
    '************************************************************************************
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, _
        Optional ByVal pblnDebug As Boolean = False) As Boolean

        ' Every step runs inside one Try, so a failure while closing, configuring, connecting or
        ' closing again lands in the Catch, which records the message in mstrError, appends it to
        ' pstrLog and returns False.
        Try
            'started
            pstrLog &= "FTP Method: " & mstrFTPMethod & ControlChars.NewLine

            ' Read before any reconfiguration, so a session left open by an earlier call is
            ' detected and closed before the address and credentials change.
            Dim blnConnected As Boolean = ftps.IsConnected
            Dim strCurrentDir As String = ""

            '---check if connection is already opened---
            If blnConnected = True Then
                ' ServerAddress still holds the previous host at this point, so the log names the
                ' server being left, not the one about to be used.
                pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog &= "Connection opened and closed successfully. "
            End If

            ' Every setting is reapplied on each call, so changes to objSettings take effect on
            ' the next connection without rebuilding ftps.
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' TestConnect starts in the CALRODOR folder root, whereas Upload picks a subfolder for
            ' each file.
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder

            ' LogLevel and LogFile are set on the FTPConnection class rather than on ftps, so the
            ' file named here keeps receiving the library log until another method points it
            ' elsewhere; when blnWriteToLog is off, the earlier setting is left as it was.
            If objSettings.blnWriteToLog = True Then
                '---Enable FTP Debug Log---
                FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                FTPConnection.LogFile = gstrCALRODORPath & "\4FTPConnectLog.txt"
            End If

            ' PASV has the client open the data connection, while ACTIVE has the server connect
            ' back to the client; blnHostUsePassive alone picks between them.
            If objSettings.blnHostUsePassive = True Then
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.PASV
            Else
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.ACTIVE
            End If

            ' BINARY sends bytes unchanged, whereas ASCII allows line endings to be converted in
            ' transit, which alters non-text files.
            If objSettings.blnHostUseBinary = True Then
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.BINARY
            Else
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.ASCII
            End If

            ' Val reads the leading number of the setting, so an empty, non-numeric or "0" port
            ' falls back to 21: "" gives 21 and "2121" gives 2121. Any other value is converted
            ' implicitly from the string to the port number.
            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = objSettings.strHostFTPPort
            End If

            '---Check connection status---
            pstrLog &= "Attempting to connect to " & ftps.ServerAddress & ". "

            '---Open connection---
            ftps.Connect()

            ' Each log line ends with a space instead of a newline, so one call's whole record
            ' runs on a single line after the method label.
            pstrLog &= "Connection established (" & ftps.ServerAddress & "). "

            pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
            '---Close connection---
            ftps.Close()

            pstrLog &= "Connection opened and closed successfully. "

            ' True is set only after the second Close, so the test passes only when both Connect
            ' and Close return without throwing.
            TestConnect = True

        Catch eException As Exception
            '---set error message---
            mstrError = eException.Message

            '---return error message to report log---
            pstrLog &= mstrError

            '---error occured---
            TestConnect = False
        End Try

    End Function

#End Region

#Region "Upload/Download"

    '************************************************************************************
    'name: Upload
    'desc: upload file
    'param: pstrPathFile - file to upload
    '       pstrFile - file to upload
    '       pstrError - error message
    '       pstrLog - log result
    'returns: boolean - success
    '************************************************************************************
    Public Function Upload(ByVal pstrPathFile As String, ByVal pstrFile As String, _
        ByRef pstrError As String, ByRef pstrLog As String, _
        Optional ByVal pblnDebug As Boolean = False) As Boolean

        ' Follows the same close, configure, connect and close pattern as TestConnect; what
        ' differs is how the local path and the remote folder are chosen from pstrFile.
        Try
            'started
            pstrLog &= "FTP Method: " & mstrFTPMethod & ControlChars.NewLine

            Dim blnConnected As Boolean
            Dim strCurrentDir As String

            blnConnected = ftps.IsConnected
            strCurrentDir = ""

            ' The match ignores case. "test.dat" is renamed with the current millisecond, so at
            ' 12:00:00.345 it becomes "test345.dat" and repeated tests usually send different
            ' names; it goes to the CALRODOR folder root.
            If pstrFile.ToUpper = "TEST.DAT" Then
                pstrFile = "test" & Now.Millisecond & ".dat"
                pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                strCurrentDir = objSettings.strHostCALRODORFolder
            Else
                ' Any name containing ".DAT" anywhere, such as "unit.dat" or "x.DATA", goes to the
                ' DEVICES subfolder, and every other name goes to IN. All three branches rebuild
                ' the local path from strLocalExportPath, so the passed pstrPathFile is replaced.
                If pstrFile.ToUpper.IndexOf(".DAT") >= 0 Then
                    pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                    strCurrentDir = objSettings.strHostCALRODORFolder & "/DEVICES"
                Else
                    pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                    strCurrentDir = objSettings.strHostCALRODORFolder & "/IN"
                End If
            End If

            pstrLog &= "Upload to to Server: " & pstrPathFile & ControlChars.NewLine

            ' A missing local file is created holding a one-line timestamp text, so the upload
            ' step always has a file to send; a name with no local file uploads that placeholder
            ' rather than failing.
            If System.IO.File.Exists(pstrPathFile) = False Then
                System.IO.File.WriteAllText(pstrPathFile, "test on " & Now)
            End If

            '---check if connection is already opened---
            If blnConnected = True Then
                pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog &= "Connection opened and closed successfully. "
            End If

            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' Every branch above sets strCurrentDir, so the remote folder is always the one chosen
            ' for this file and is never carried over from a previous call.
            ftps.ServerDirectory = strCurrentDir

            If objSettings.blnWriteToLog = True Then
                '---Enable FTP Debug Log---
                FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                ' Each operation writes to its own library log file name, so traces from the test,
                ' upload, download and usage runs can be told apart.
                FTPConnection.LogFile = gstrCALRODORPath & "\4FTPUploadLog.txt"
            End If

            If objSettings.blnHostUsePassive = True Then
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.PASV
            Else
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.ACTIVE
            End If

            If objSettings.blnHostUseBinary = True Then
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.BINARY
            Else
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.ASCII
            End If

            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = objSettings.strHostFTPPort
            End If

            '---Check connection status---
            pstrLog &= "Attempting to connect to " & ftps.ServerAddress & ". "

            '---Open connection---
            ftps.Connect()

            pstrLog &= "Connection established (" & ftps.ServerAddress & "). "
            pstrLog &= "Uploading file..."
            ' If the first attempt throws, its message is kept in mstrError and the upload is
            ' tried once more on the same connection; if the retry also throws, the outer Catch
            ' overwrites mstrError and returns False.
            Try
                ' The remote name is the bare pstrFile, resolved against ServerDirectory, so the
                ' file lands in the folder chosen above.
                ftps.UploadFile(pstrPathFile, pstrFile)
            Catch ex As Exception
                mstrError = ex.Message

                ftps.UploadFile(pstrPathFile, pstrFile)
            End Try

            pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
            '---Close connection---
            ftps.Close()

            pstrLog &= "Connection opened and closed successfully. "

            Upload = True

        Catch eException As Exception
            '---set error message---
            mstrError = eException.Message

            '---return error message to report log---
            pstrLog &= mstrError

            '---error occured---
            Upload = False
        End Try

    End Function

    '************************************************************************************
    'name: Download
    'desc: download file
    'param: pstrURI - directory on host
    '       pstrPathFile - file path on local machine
    '       pstrFile - name of file to download
    '       pstrError - error message
    '       pstrLog - log result
    'returns: boolean - success
    '************************************************************************************
    Public Function Download(ByVal pstrURI As String, ByVal pstrPathFile As String, _
        ByVal pstrFile As String, _
        ByRef pstrError As String, ByRef pstrLog As String, _
        Optional ByVal pblnDebug As Boolean = False) As Boolean

        ' pstrURI only picks the subfolder; the host, credentials and base folder come from
        ' objSettings, as in the other methods.
        Try
            'started
            pstrLog &= "FTP Method: " & mstrFTPMethod & ControlChars.NewLine
            pstrLog &= "Download to to Server: " & pstrPathFile & ControlChars.NewLine

            Dim blnConnected As Boolean = ftps.IsConnected
            ' OUT is the default subfolder; it carries slashes on both sides so it can be joined
            ' directly between the base folder and the file name.
            Dim strCurrentDir As String = "/OUT/"

            ' The test ignores case and needs the match after position 0. A URI starting with
            ' "/DEVICES/" therefore keeps OUT, while "x/devices/" switches to DEVICES.
            If pstrURI.ToUpper.LastIndexOf("/DEVICES/") > 0 Then
                strCurrentDir = "/DEVICES/"
            End If
            ' A name with ".INI" after its first character, such as "unit.ini", also reads from
            ' DEVICES; both checks can only switch to DEVICES, so their order does not change the
            ' result.
            If pstrFile.ToUpper.LastIndexOf(".INI") > 0 Then
                strCurrentDir = "/DEVICES/"
            End If


            '---check if connection is already opened---
            If blnConnected = True Then
                pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog &= "Connection opened and closed successfully. "
            End If

            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' A blank CALRODOR folder leaves ServerDirectory as the previous call set it.
            If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then
                ftps.ServerDirectory = objSettings.strHostCALRODORFolder
            End If

            If objSettings.blnWriteToLog = True Then
                '---Enable FTP Debug Log---
                FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                FTPConnection.LogFile = gstrCALRODORPath & "\4FTPDownloadLog.txt"
            End If

            If objSettings.blnHostUsePassive = True Then
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.PASV
            Else
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.ACTIVE
            End If

            If objSettings.blnHostUseBinary = True Then
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.BINARY
            Else
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.ASCII
            End If

            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = objSettings.strHostFTPPort
            End If

            '---Check connection status---
            pstrLog &= "Attempting to connect to " & ftps.ServerAddress & ". "

            '---Open connection---
            ftps.Connect()

            pstrLog &= "Connection established (" & ftps.ServerAddress & "). "
            pstrLog &= "Downloading file..."

            ' Builds the remote path from folder, subfolder and name: with ServerDirectory "/calrodor",
            ' subfolder "/OUT/" and file "a.txt" it is "/calrodor/OUT/a.txt"; with no folder it is
            ' "/OUT/a.txt". pstrPathFile is the local destination.
            If ftps.ServerDirectory.Trim.Length > 0 Then
                ' DownloadFile takes the local destination first and the remote path second; the
                ' full joined remote path is passed rather than a name relative to the current
                ' directory.
                ftps.DownloadFile(pstrPathFile, ftps.ServerDirectory & strCurrentDir & pstrFile)
            Else
                ftps.DownloadFile(pstrPathFile, strCurrentDir & pstrFile)
            End If

            pstrLog &= "Attempting to close connection to " & ftps.ServerAddress & ". "
            '---Close connection---
            ftps.Close()

            pstrLog &= "Connection opened and closed successfully. "

            Download = True

        Catch eException As Exception
            '---set error message---
            mstrError = eException.Message

            '---return error message to report log---
            pstrLog &= mstrError

            '---error occured---
            Download = False
        End Try

    End Function

#End Region

#Region "CSV Report"

    ''' <summary>
    ''' Lists the COPY folder under the CALRODOR folder, puts one clsDOUser per file in mobjUsers and
    ''' prints them to C:\CALRODOR\Usage.pdf. The connection is closed before printing, and the printing
    ''' step's outcome does not change the return value.
    ''' </summary>
    Public Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'start
        Dim blnConnected As Boolean
        Dim objFTPFile() As FTPFile
        Dim icFiles() As String
        Dim strCurrentDir As String
        Dim intFile As Integer
        Dim objUser As clsDOUser

        ' Unlike the transfer methods, this takes no pstrLog, so progress is not reported and a
        ' failure is visible only through mstrError.
        Try
            blnConnected = ftps.IsConnected
            strCurrentDir = "/COPY/"

            '---check if connection is already opened---
            If blnConnected = True Then
                ' This note is appended to mstrError rather than replacing it, so it stays in
                ' strError after a successful report.
                mstrError &= "Currently connected to " & ftps.ServerAddress & ". "
                ftps.Close()
            End If

            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' The session starts in the COPY subfolder so that the listings below return that
            ' folder's entries; with a CALRODOR folder of "/calrodor" this is "/calrodor/COPY/".
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder & strCurrentDir

            If objSettings.blnWriteToLog = True Then
                '---Enable FTP Debug Log---
                FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                FTPConnection.LogFile = gstrCALRODORPath & "\4FTPUsageLog.txt"
            End If

            If objSettings.blnHostUsePassive = True Then
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.PASV
            Else
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.ACTIVE
            End If

            If objSettings.blnHostUseBinary = True Then
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.BINARY
            Else
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.ASCII
            End If

            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = objSettings.strHostFTPPort
            End If

            '---open connection---
            ftps.Connect()

            '---get files in directory---
            icFiles = ftps.GetFiles()
            ' Names and detailed entries come from two separate listings and are paired by index,
            ' so entry i of each must describe the same file; an info list shorter than the name
            ' list throws, and the report returns False.
            objFTPFile = ftps.GetFileInfos()

            ' Each report lists its folder into a list of its own.
            mobjUsers = New clsDOUsers
            ' The loop is zero-based over the name array. An empty folder leaves mobjUsers empty,
            ' and the printed report then has only its header and one blank summary row.
            For intFile = 0 To icFiles.Count - 1
                'loop from available files
                objUser = New clsDOUser
                objUser.mstrRCVFile = icFiles(intFile)
                ' Raw is the server's listing line for the file; it is later printed as the sample
                ' line for the file's group.
                objUser.mstrRaw = objFTPFile(intFile).Raw

                ' Stored for the loader, which keeps the latest of these dates within each group.
                objUser.mstrLastMod = objFTPFile(intFile).LastModified


                '---add file value object to container---
                mobjUsers.Add(objUser)
            Next

            '---close connection---
            ftps.Close()

            ' Runs after Close, so building the PDF holds no connection; it reads only mobjUsers,
            ' which must be filled before this call.
            PrintUsageFile()

            UsageReport = True

        Catch eException As Exception
            '---set error message---
            mstrError = eException.Message

            '---error occured---
            UsageReport = False
        End Try

    End Function

#Region "Print Report"

    ''' <summary>
    ''' Builds the usage PDF on objSettings: page setup, then the row loader, then export. The Catch
    ''' is empty, so an exception anywhere here adds nothing to mstrError or mstrMessage.
    ''' </summary>
    Private Function PrintUsageFile() As Boolean
        Try
            '---instantiate new object---
            objSettings.objPDF = New clsPDFReport
            objSettings.objPDFData = New clsPDFData

            '---set page size---
            objSettings.objPDF.SetPageSize(8.5, 11)

            '---set page font---
            objSettings.objPDF.objFont = New Font("Arial", 16)

            '---set page margins---
            objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25)

            'extract from UI and place in PDF Data object
            LoadDataFromUI()

            '---print PDF file---
            If objSettings.ExportToPDF(gstrCALRODORPath & "\Usage.pdf") = False Then
                ' Appended to mstrMessage, so the message box below shows it together with
                ' anything already held there.
                mstrMessage &= "Could not export ."
            End If

            'display message
            If mstrMessage.Length > 0 Then
                ' MsgBox is modal and blocks until dismissed, so a report run stops here whenever
                ' mstrMessage is non-empty.
                MsgBox(mstrMessage)
            End If

        Catch eException As Exception
        End Try
    End Function

    ''' <summary>
    ''' Lays out one row per run of consecutive files sharing a base name, the part before the first
    ''' dot. The module name goes at the left margin, the latest date at +70, the file count at +150
    ''' and the first raw listing line at +180. A row is written only when the next group starts or
    ''' after the loop, so the group in progress lives in dteDate, intRow and strLastLine.
    ''' </summary>
    Private Function LoadDataFromUI() As Boolean
        Dim dteDate As Date
        Try
            Dim intCount As Integer
            Dim intPage As Integer = 1
            Dim intRow As Integer

            Dim sngLeft As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngTop As Single = objSettings.objPDF.sngPageTopMargin
            Dim strLastModified As String
            Dim objUser As clsDOUser

            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            ' The title is the application name on page 1, at the top-left margin.
            objSettings.SetText(gstrAppName, intPage, sngLeft, sngTop, 200, objSettings.objPDF.objFont.Height)


            ' Each header line sits 17 units below the previous one: title, red report line, then
            ' the rule under which the rows start.
            sngTop = objSettings.objPDF.sngPageTopMargin + 17

            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            objSettings.SetText("Usage Report: " & objSettings.strHostFTPSite, intPage, sngLeft, sngTop, 200, objSettings.objPDF.objFont.Height)
            objSettings.SetBrush(Brushes.Black)
            'top line for first line
            sngTop = sngTop + 17
            ' The rule runs from the left margin to sngPageWidthAdj at one height, and the first
            ' row is placed at that same height.
            objSettings.SetLine(intPage, sngLeft, sngTop, objSettings.objPDF.sngPageWidthAdj, sngTop)

            Dim icModule As String
            icModule = ""
            ' dteNull is the starting value for the latest-date search, so the first file date
            ' later than it replaces it.
            dteDate = dteNull
            Dim strLastLine As String = ""


            intRow = 0
            ' mobjUsers is read with indexes 1 to Count; with no files the loop is skipped and
            ' only the final summary writes run.
            For intCount = 1 To mobjUsers.Count
                objUser = New clsDOUser
                Dim strFileName As String = mobjUsers.Item(intCount).mstrRCVFile
                strLastModified = mobjUsers.Item(intCount).mstrLastMod
                Dim strModName As String = ""
                Try
                    ' A name without a dot makes IndexOf return -1 and Substring throw, so the
                    ' Catch uses the whole name: "unit.dat" gives "unit" and "readme" gives
                    ' "readme". A leading dot gives an empty module name.
                    strModName = strFileName.Substring(0, strFileName.IndexOf("."))
                Catch ex As Exception
                    strModName = strFileName
                End Try

                ' The comparison ignores case, so "Unit.dat" and "UNIT.ini" share a row, but only
                ' when they are adjacent in listing order; the same base name appearing later
                ' starts a new row.
                If icModule.ToUpper <> strModName.ToUpper Then ' if the module is changing
                    ' intRow is 0 only before the first file. Otherwise this writes the previous
                    ' group's summary on its row, moves down one font height, returns to the left
                    ' margin and resets the group values.
                    If intRow <> 0 Then 'if this is not the first module
                        sngLeft += 70
                        objSettings.SetText(dteDate, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
                        sngLeft += 80
                        objSettings.SetText(intRow, intPage, sngLeft, sngTop, 20, objSettings.objPDF.objFont.Height)
                        sngLeft += 30
                        objSettings.SetText(strLastLine, intPage, sngLeft, sngTop, 300, objSettings.objPDF.objFont.Height)
                        sngTop += objSettings.objPDF.objFont.Height
                        sngLeft = objSettings.objPDF.sngPageLeftMargin
                        intRow = 0
                        dteDate = dteNull
                        strLastLine = ""
                    End If
                    icModule = strModName

                    ' The module name is written when its group starts, at the row that its
                    ' summary will fill later.
                    objSettings.SetText(icModule, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
                End If

                ' Counts the file into the current group. For "a.1", "A.2", "b.1" the rows are "a"
                ' with 2 and "b" with 1; the spelling shown is the first one seen.
                intRow += 1
                ' Keeps the latest modification date seen in the group.
                If dteDate < mobjUsers.Item(intCount).mstrLastMod Then dteDate = mobjUsers.Item(intCount).mstrLastMod
                ' Only the first file's raw line is kept, because later files find strLastLine
                ' already filled.
                If strLastLine.Trim.Length = 0 Then strLastLine = mobjUsers.Item(intCount).mstrRaw

                ' The overflow check runs after each file rather than after each row and resets
                ' only the vertical position; later text goes to the new page number from the top
                ' margin.
                If sngTop >= objSettings.objPDF.sngPageHeightAdj Then
                    intPage += 1
                    sngTop = objSettings.objPDF.sngPageTopMargin
                    objSettings.objPDFData.NewPage()
                End If
            Next intCount

            ' Flushes the last group, which has no following name change to trigger its row; the
            ' offsets match the in-loop write, so this row lines up with the others.
            sngLeft += 70
            objSettings.SetText(dteDate, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
            sngLeft += 80
            objSettings.SetText(intRow, intPage, sngLeft, sngTop, 20, objSettings.objPDF.objFont.Height)
            sngLeft += 30
            objSettings.SetText(strLastLine, intPage, sngLeft, sngTop, 300, objSettings.objPDF.objFont.Height)

            'return true
            LoadDataFromUI = True

        Catch eException As Exception
            '---set error---
            mstrError = eException.Message

            '---return false---
            LoadDataFromUI = False
        End Try
    End Function


#End Region

#End Region

#Region "CSV Report"

    ''' <summary>
    ''' Same steps as UsageReport, but lists the DEVICES folder and prints C:\CALRODOR\Device.pdf.
    ''' </summary>
    Public Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'start
        Dim blnConnected As Boolean
        Dim objFTPFile() As FTPFile
        Dim icFiles() As String
        Dim strCurrentDir As String
        Dim intFile As Integer
        Dim objUser As clsDOUser

        Try
            ' Every Catch path here sets mstrError and returns False, while a failure inside the
            ' print step does not reach this Try.
            blnConnected = ftps.IsConnected
            strCurrentDir = "/DEVICES/"

            '---check if connection is already opened---
            If blnConnected = True Then
                ' As in UsageReport, this note is appended and remains in strError after a
                ' successful run.
                mstrError &= "Currently connected to " & ftps.ServerAddress & ". "
                ftps.Close()
            End If

            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' With a CALRODOR folder of "/calrodor", the session starts in "/calrodor/DEVICES/",
            ' the folder Upload uses for ".DAT" names and Download uses for ".INI" names.
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder & strCurrentDir

            If objSettings.blnWriteToLog = True Then
                '---Enable FTP Debug Log---
                FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                ' Unlike the other methods, this log file name has no operation word, so device
                ' listing traces are found under this name.
                FTPConnection.LogFile = gstrCALRODORPath & "\4FTPlog.txt"
            End If

            If objSettings.blnHostUsePassive = True Then
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.PASV
            Else
                '---Active=False ; Passive=True---
                ftps.ConnectMode = FTPConnectMode.ACTIVE
            End If

            If objSettings.blnHostUseBinary = True Then
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.BINARY
            Else
                '---ASCII=Active ; Binary=False---
                ftps.TransferType = FTPTransferType.ASCII
            End If

            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = objSettings.strHostFTPPort
            End If

            '---open connection---
            ftps.Connect()

            '---get files in directory---
            icFiles = ftps.GetFiles()
            ' Paired with the names by index, so both listings must come back in the same order.
            objFTPFile = ftps.GetFileInfos()

            ' Each report lists its folder into a list of its own.
            mobjUsers = New clsDOUsers
            For intFile = 0 To icFiles.Count - 1
                'loop from available files
                objUser = New clsDOUser
                objUser.mstrRCVFile = icFiles(intFile)
                objUser.mstrRaw = objFTPFile(intFile).Raw

                objUser.mstrLastMod = objFTPFile(intFile).LastModified


                '---add file value object to container---
                mobjUsers.Add(objUser)
            Next

            '---close connection---
            ftps.Close()

            ' Called only after the listing is stored in mobjUsers and the connection is closed.
            PrintDeviceFile()

            DeviceReport = True

        Catch eException As Exception
            '---set error message---
            mstrError = eException.Message

            '---error occured---
            DeviceReport = False
        End Try

    End Function

#Region "Print Report"

    ''' <summary>
    ''' Same layout and error handling as PrintUsageFile, exporting to C:\CALRODOR\Device.pdf.
    ''' </summary>
    Private Function PrintDeviceFile() As Boolean
        ' Replaces the PDF objects on objSettings, so a device report run after a usage report
        ' starts a new document rather than adding pages to the old one.
        Try
            '---instantiate new object---
            objSettings.objPDF = New clsPDFReport
            objSettings.objPDFData = New clsPDFData

            '---set page size---
            objSettings.objPDF.SetPageSize(8.5, 11)

            '---set page font---
            objSettings.objPDF.objFont = New Font("Arial", 16)

            '---set page margins---
            objSettings.objPDF.SetMargin(0.25, 0.25, 0.25, 0.25)

            'extract from UI and place in PDF Data object
            LoadDeviceDataFromUI()

            '---print PDF file---
            If objSettings.ExportToPDF(gstrCALRODORPath & "\Device.pdf") = False Then
                ' Accumulates into mstrMessage just as PrintUsageFile does, so both routines feed
                ' the same message box text.
                mstrMessage &= "Could not export ."
            End If

            'display message
            If mstrMessage.Length > 0 Then
                MsgBox(mstrMessage)
            End If

        Catch eException As Exception
        End Try
    End Function

    ''' <summary>
    ''' Uses the same grouping and row layout as LoadDataFromUI and differs only in the report
    ''' title, so any layout change must be made in both loaders.
    ''' </summary>
    Private Function LoadDeviceDataFromUI() As Boolean
        Dim dteDate As Date
        Try
            Dim intCount As Integer
            Dim intPage As Integer = 1
            Dim intRow As Integer

            Dim sngLeft As Single = objSettings.objPDF.sngPageLeftMargin
            Dim sngTop As Single = objSettings.objPDF.sngPageTopMargin
            Dim strLastModified As String
            Dim objUser As clsDOUser

            objSettings.SetFont("Arial", 16, True)
            objSettings.SetBrush(Brushes.Black)
            objSettings.SetText(gstrAppName, intPage, sngLeft, sngTop, 200, objSettings.objPDF.objFont.Height)


            sngTop = objSettings.objPDF.sngPageTopMargin + 17

            objSettings.SetFont("Arial", 10, True)
            objSettings.SetBrush(Brushes.Red)
            ' The title line names the host, so each printed report shows which server's DEVICES
            ' folder it lists.
            objSettings.SetText("Device Report: " & objSettings.strHostFTPSite, intPage, sngLeft, sngTop, 200, objSettings.objPDF.objFont.Height)
            objSettings.SetBrush(Brushes.Black)
            'top line for first line
            sngTop = sngTop + 17
            objSettings.SetLine(intPage, sngLeft, sngTop, objSettings.objPDF.sngPageWidthAdj, sngTop)

            Dim icModule As String
            icModule = ""
            dteDate = dteNull
            Dim strLastLine As String = ""


            intRow = 0
            For intCount = 1 To mobjUsers.Count
                objUser = New clsDOUser
                Dim strFileName As String = mobjUsers.Item(intCount).mstrRCVFile
                strLastModified = mobjUsers.Item(intCount).mstrLastMod
                Dim strModName As String = ""
                Try
                    ' Dotless names use the whole file name as the module, as in the usage loader.
                    strModName = strFileName.Substring(0, strFileName.IndexOf("."))
                Catch ex As Exception
                    strModName = strFileName
                End Try

                If icModule.ToUpper <> strModName.ToUpper Then ' if the module is changing
                    If intRow <> 0 Then 'if this is not the first module
                        sngLeft += 70
                        objSettings.SetText(dteDate, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
                        sngLeft += 80
                        objSettings.SetText(intRow, intPage, sngLeft, sngTop, 20, objSettings.objPDF.objFont.Height)
                        sngLeft += 30
                        objSettings.SetText(strLastLine, intPage, sngLeft, sngTop, 300, objSettings.objPDF.objFont.Height)
                        sngTop += objSettings.objPDF.objFont.Height
                        sngLeft = objSettings.objPDF.sngPageLeftMargin
                        intRow = 0
                        dteDate = dteNull
                        strLastLine = ""
                    End If
                    icModule = strModName

                    objSettings.SetText(icModule, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
                End If

                intRow += 1
                If dteDate < mobjUsers.Item(intCount).mstrLastMod Then dteDate = mobjUsers.Item(intCount).mstrLastMod
                If strLastLine.Trim.Length = 0 Then strLastLine = mobjUsers.Item(intCount).mstrRaw

                ' The page overflow check matches the usage loader, resetting only the top
                ' position and the page number.
                If sngTop >= objSettings.objPDF.sngPageHeightAdj Then
                    intPage += 1
                    sngTop = objSettings.objPDF.sngPageTopMargin
                    objSettings.objPDFData.NewPage()
                End If
            Next intCount

            ' Writes the last group's summary; with an empty listing it writes dteNull, 0 and an
            ' empty line just below the header rule.
            sngLeft += 70
            objSettings.SetText(dteDate, intPage, sngLeft, sngTop, 70, objSettings.objPDF.objFont.Height)
            sngLeft += 80
            objSettings.SetText(intRow, intPage, sngLeft, sngTop, 20, objSettings.objPDF.objFont.Height)
            sngLeft += 30
            objSettings.SetText(strLastLine, intPage, sngLeft, sngTop, 300, objSettings.objPDF.objFont.Height)

            'return true
            LoadDeviceDataFromUI = True

        Catch eException As Exception
            '---set error---
            mstrError = eException.Message

            '---return false---
            LoadDeviceDataFromUI = False
        End Try
    End Function


#End Region


#End Region


End Class
