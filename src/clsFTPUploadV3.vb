' Moves files to and from an FTP host by writing a command script and running the Windows ftp
' client through cmd.exe with ShellAndWait, which is also given a log file path. Each public
' method fills the shared mtShellAndWait settings, picks a remote subfolder from its address, has
' a CreateFTPBatchFile... builder write the script, runs it, and then removes files it no longer
' needs. The script builders record their error and rethrow, so the public method's Catch returns
' False without starting ftp. Results come back through the Boolean and mstrError, and pstrError
' and pstrLog are never written.
Imports System.Diagnostics
Imports System.IO
Imports System.Net

Public Class clsFTPUploadV3

    Dim mProcess As Process = New Process
    ''' <summary>
    ''' This one settings record is reused by every public method, so a field a call does not set,
    ''' such as sDesc in TestConnect, keeps the value from the previous call.
    ''' </summary>
    Dim mtShellAndWait As udtShellAndWait

    ''' <summary>
    ''' Latest error text. Public methods and DeleteFile assign it and the script builders assign or
    ''' append to it, so a later step can replace an earlier message.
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
    ''' Runs a login and folder-change script against strHostFTPSite, with the script and log kept
    ''' in the local import folder. No file is transferred.
    ''' </summary>
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim strDir As String = objSettings.strLocalImportPath
            Dim strScriptPathFile As String = objSettings.strLocalImportPath & "\DEscript.txt"
            Dim strLogPathFile As String = objSettings.strLocalImportPath & "\DEftp.log"
            Dim pCmd As String = "Cmd.exe"
            ' With /c the console closes when ftp ends, while the debug form with /k leaves it
            ' open so the session can be read. -s: makes ftp take its commands from the script,
            ' login lines first.
            Dim pArgs As String = "/c ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug = True Then pArgs = "/k ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            mtShellAndWait.bNoTerminate = False
            mtShellAndWait.bLogFile = True
            mtShellAndWait.sLogFile = strLogPathFile
            mtShellAndWait.sCommand = pCmd
            mtShellAndWait.sArguments = pArgs

            Dim strSubDir As String = ""
            ' IndexOf > 0 requires the marker to come after the first character. The checks run in
            ' order, so "/DEVICES/OUT/" gives OUT, and an address with none of the three markers
            ' leaves the script line as a bare "cd ".
            If objSettings.strHostFTPSite.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf objSettings.strHostFTPSite.ToUpper.IndexOf("/IN/") > 0 Then
                strSubDir = "IN"
            ElseIf objSettings.strHostFTPSite.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If


            CreateFTPBatchFileConnect(strScriptPathFile, strSubDir)

            Dim blnOK As Boolean = ShellAndWait(mtShellAndWait)

            If Not pblnDebug Then
                DeleteFile(strDir)
            End If

            ' The script is removed whether or not ftp ran, so a failed run leaves only the log to
            ' inspect.
            DeleteFile(strScriptPathFile)

            ' The result is the ShellAndWait result; ftp details are recorded in DEftp.log.
            If Not blnOK Then mstrError = "ftp did not run, see " & strLogPathFile
            Return blnOK

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the file at pstrPathFile. pstrURI only chooses the remote subfolder, while the host
    ''' comes from strHostFTPSite. pstrFile must be the last part of pstrPathFile, because the
    ''' script and log paths are made by replacing it.
    ''' </summary>
    Public Function Upload(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim strDir As String = pstrPathFile
            ' Example: "C:\exp\a.dat" with "a.dat" gives "C:\exp\DEscript.txt" and
            ' "C:\exp\DEftp.log". Replace changes every match, so a folder name containing the
            ' file name would change as well.
            Dim strScriptPathFile As String = pstrPathFile.Replace(pstrFile, "DEscript.txt")
            Dim strLogPathFile As String = pstrPathFile.Replace(pstrFile, "DEftp.log")
            Dim pCmd As String = "Cmd.exe"
            Dim pArgs As String = "/c ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug = True Then pArgs = "/k ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            mtShellAndWait.bNoTerminate = False
            mtShellAndWait.bLogFile = True
            mtShellAndWait.sLogFile = strLogPathFile
            mtShellAndWait.sDesc = "PUT " & pstrFile
            mtShellAndWait.sCommand = pCmd
            mtShellAndWait.sArguments = pArgs

            Dim strSubDir As String = ""
            If pstrURI.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf pstrURI.ToUpper.IndexOf("/IN/") > 0 Then
                strSubDir = "IN"
            ElseIf pstrURI.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If
            ' A URI under /IN/ is uploaded into OUT and then renamed into IN by the put-and-copy
            ' script. OUT, DEVICES and the empty case upload straight into that folder.
            If strSubDir = "IN" Then
                strSubDir = "OUT"  ' Actually go to the OUT subdirectory to copy this file
                CreateFTPBatchFilePutAndCopy(strDir, pstrFile, strScriptPathFile, strSubDir)
            Else
                CreateFTPBatchFilePut(strDir, strScriptPathFile, strSubDir)
            End If

            Dim blnOK As Boolean = ShellAndWait(mtShellAndWait)

            If Not pblnDebug AndAlso blnOK Then
                ' The local file is removed only when ShellAndWait reports success.
                DeleteFile(strDir)
            End If

            ' A DeleteFile failure here only sets mstrError, and blnOK is still returned, so True
            ' can arrive together with a message in strError.
            DeleteFile(strScriptPathFile)

            If Not blnOK Then mstrError = "ftp did not run, see " & strLogPathFile
            Return blnOK

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the connect-only script: two login lines, pwd, three cd steps, binary and bye. Any
    ''' existing script file is overwritten.
    ''' </summary>
    Private Sub CreateFTPBatchFileConnect(ByVal pstrScriptPathFile As String, ByVal pstrSubDir As String)

        Try

            Dim strData As String = ""

            strData = "<FTP_USER>" & vbNewLine
            strData &= "<FTP_PASSWORD>" & vbNewLine
            strData &= "pwd" & vbNewLine
            strData &= "cd dacexp" & vbNewLine
            strData &= "cd qdls" & vbNewLine
            strData &= "cd " & pstrSubDir & vbNewLine
            strData &= "binary" & vbNewLine
            strData &= "bye" & vbNewLine

            System.IO.File.WriteAllText(pstrScriptPathFile, strData)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' A path containing TEST.DAT after its first character is replaced on each call by a fresh
    ''' timestamped file. Any other file must already exist.
    ''' </summary>
    Private Sub CreateFTPBatchFilePut(ByVal pstrPathFile As String, ByVal pstrScriptPathFile As String, ByVal pstrSubDir As String)

        Try

            Dim strData As String = ""
            If pstrPathFile.ToUpper.IndexOf("TEST.DAT") > 0 Then
                If System.IO.File.Exists(pstrPathFile) Then
                    Try
                        System.IO.File.Delete(pstrPathFile)
                    Catch exFD As Exception
                        mstrError &= "Could not delete test file. " & pstrPathFile
                    End Try
                End If
                strData = ""
                strData = "Test file created on " & Now.ToString & vbNewLine
                System.IO.File.WriteAllText(pstrPathFile, strData)
            Else
                If Not System.IO.File.Exists(pstrPathFile) Then
                    ' This throw is recorded in this method's catch and passed on, so no new script
                    ' is written and Upload stops before running ftp.
                    Throw New Exception("The file doesn't exist, file not sent: " & pstrPathFile)
                End If
            End If

            ' A script that cannot be deleted only adds to mstrError, and WriteAllText below
            ' replaces its content anyway.
            If System.IO.File.Exists(pstrScriptPathFile) Then
                Try
                    System.IO.File.Delete(pstrScriptPathFile)
                Catch exFD As Exception
                    mstrError &= "Could not delete script file. " & pstrScriptPathFile
                End Try
            End If

            strData = ""

            strData = "<FTP_USER>" & vbNewLine
            strData &= "<FTP_PASSWORD>" & vbNewLine
            strData &= "pwd" & vbNewLine
            strData &= "cd dacexp" & vbNewLine
            strData &= "cd qdls" & vbNewLine
            strData &= "cd " & pstrSubDir & vbNewLine
            strData &= "binary" & vbNewLine
            ' put is given the full local path, so the file is read from there whatever ftp's
            ' current local folder is.
            strData &= "put " & pstrPathFile & vbNewLine
            strData &= "bye" & vbNewLine

            System.IO.File.WriteAllText(pstrScriptPathFile, strData)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Makes the same file checks as CreateFTPBatchFilePut, but the script then renames the
    ''' uploaded file from the current folder, OUT as Upload passes it, into /QDLS/DACEXP/IN/ under
    ''' the same name.
    ''' </summary>
    Private Sub CreateFTPBatchFilePutAndCopy(ByVal pstrPathFile As String, ByVal pstrFile As String, ByVal pstrScriptPathFile As String, ByVal pstrSubDir As String)

        Try

            Dim strData As String = ""
            If pstrPathFile.ToUpper.IndexOf("TEST.DAT") > 0 Then
                If System.IO.File.Exists(pstrPathFile) Then
                    Try
                        System.IO.File.Delete(pstrPathFile)
                    Catch exFD As Exception
                        mstrError &= "Could not delete test file. " & pstrPathFile
                    End Try
                End If
                strData = ""
                strData = "Test file created on " & Now.ToString & vbNewLine
                System.IO.File.WriteAllText(pstrPathFile, strData)
            Else
                If Not System.IO.File.Exists(pstrPathFile) Then
                    Throw New Exception("The file doesn't exist, file not sent: " & pstrPathFile)
                End If
            End If

            If System.IO.File.Exists(pstrScriptPathFile) Then
                Try
                    System.IO.File.Delete(pstrScriptPathFile)
                Catch exFD As Exception
                    mstrError &= "Could not delete script file. " & pstrScriptPathFile
                End Try
            End If

            strData = ""

            strData = "<FTP_USER>" & vbNewLine
            strData &= "<FTP_PASSWORD>" & vbNewLine
            strData &= "pwd" & vbNewLine
            strData &= "cd dacexp" & vbNewLine
            strData &= "cd qdls" & vbNewLine
            strData &= "cd " & pstrSubDir & vbNewLine   'We change to the out (different) directory then copy the file to the original directory
            strData &= "binary" & vbNewLine
            ' Example: "\orders.dat" becomes "orders.dat", so RNFR names the file in the current
            ' folder and RNTO builds a clean IN path.
            pstrFile = pstrFile.Replace("\", "")        'For some reason, the copy md includes "\" 
            'We are uploading to DEVICES/OUT/files.tmp and copy to DEVICES/IN/files.dat
            strData &= "put " & pstrPathFile & vbNewLine    'Upload to OUT directory
            ' QUOTE passes RNFR and RNTO to the server as raw commands. Together they rename the
            ' file, which moves it from OUT to IN rather than leaving a second copy.
            strData &= "QUOTE RNFR " & pstrFile & vbNewLine
            strData &= "QUOTE RNTO /QDLS/DACEXP/IN/" & pstrFile & vbNewLine     'Copy to IN directory
            strData &= "bye" & vbNewLine

            System.IO.File.WriteAllText(pstrScriptPathFile, strData)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the file existed and was removed. A missing file or a failed delete
    ''' becomes a message in mstrError and False, and nothing is thrown, so cleanup cannot abort its
    ''' caller.
    ''' </summary>
    Private Function DeleteFile(ByVal pstrPathFile As String) As Boolean
        Try
            If System.IO.File.Exists(pstrPathFile) Then
                Try
                    System.IO.File.Delete(pstrPathFile)
                Catch ex As Exception
                    Throw New Exception("Could not delete file: " & pstrPathFile)
                End Try
            Else
                Throw New Exception("File doesn't exist: " & pstrPathFile)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fetches pstrFile from the subfolder chosen by pstrURI into the folder of pstrPathFile.
    ''' Success is judged by whether the local file exists afterwards, not by ShellAndWait alone.
    ''' </summary>
    Public Function Download(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim strDir As String = pstrPathFile
            Dim strScriptPathFile As String = pstrPathFile.Replace(pstrFile, "DEscript.txt")
            Dim strLogPathFile As String = pstrPathFile.Replace(pstrFile, "DEftp.log")
            Dim pCmd As String = "Cmd.exe"
            Dim pArgs As String = "/c ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug = True Then pArgs = "/k ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            mtShellAndWait.bNoTerminate = False
            mtShellAndWait.bLogFile = True
            mtShellAndWait.sLogFile = strLogPathFile
            mtShellAndWait.sDesc = "GET " & pstrFile
            mtShellAndWait.sCommand = pCmd
            mtShellAndWait.sArguments = pArgs

            Dim strSubDir As String = ""
            If pstrURI.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf pstrURI.ToUpper.IndexOf("/IN/") > 0 Then
                strSubDir = "IN"
            ElseIf pstrURI.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If
            CreateFTPBatchFileGet(strDir, strScriptPathFile, pstrFile, strSubDir)

            ' When ftp runs, only the script is removed and the log stays. When it does not, the
            ' script stays and the local target is deleted, so the existence test returns False
            ' unless that delete failed.
            If ShellAndWait(mtShellAndWait) = True Then
                DeleteFile(strScriptPathFile)
            Else
                DeleteFile(strDir)
            End If
            If System.IO.File.Exists(strDir) Then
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
    ''' After the usual login and cd steps, lcd switches ftp's local folder to that of pstrPathFile,
    ''' so get writes the file there.
    ''' </summary>
    Private Sub CreateFTPBatchFileGet(ByVal pstrPathFile As String, ByVal pstrScriptPathFile As String, ByVal pstrFile As String, ByVal pstrSubDir As String)

        Try
            ' An existing local copy is kept by inserting "C" after every dot in the file name, e.g.
            ' "C:\in\a.dat" becomes "C:\in\a.Cdat". Dots in folder names are kept. Any older
            ' backup is deleted first so Copy does not fail on an existing file.
            Dim strPostPathFile As String = Path.Combine(Path.GetDirectoryName(pstrPathFile), Path.GetFileName(pstrPathFile).Replace(".", ".C"))
            If System.IO.File.Exists(pstrPathFile) Then
                ' File.Delete does not throw when the backup is missing, so the first backup needs
                ' no existence check.
                System.IO.File.Delete(strPostPathFile)
                System.IO.File.Copy(pstrPathFile, strPostPathFile)
            End If
            Dim strData As String = ""
            Dim strPath As String
            ' Example: "C:\in\a.dat" with "a.dat" gives "C:\in". If "\" plus the name is not
            ' found, strPath stays the full file path.
            strPath = pstrPathFile.Replace("\" & pstrFile, "")
            strData = "<FTP_USER>" & vbNewLine
            strData &= "<FTP_PASSWORD>" & vbNewLine
            strData &= "pwd" & vbNewLine
            strData &= "cd dacexp" & vbNewLine
            strData &= "cd qdls" & vbNewLine
            strData &= "cd " & pstrSubDir & vbNewLine
            strData &= "binary" & vbNewLine
            strData &= "lcd " & strPath & vbNewLine
            strData &= "get " & pstrFile & vbNewLine
            strData &= "bye" & vbNewLine

            System.IO.File.WriteAllText(pstrScriptPathFile, strData)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Lists the passive, binary, keep-alive and SSL switches one per line under a header. A read
    ''' failure ends the text with its message.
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
    ''' Rank is 1 for any Byte() array, so Length is the informative value. A Nothing array yields a
    ''' newline followed by the exception message.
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
    ''' Reports whether the given stream can be read and written, one flag per line, after a fixed
    ''' type header.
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
    ''' Produces tab-aligned lines for the name, creation, last-access and last-write times, and the
    ''' length in bytes. Length throws for a file that no longer exists, and that message then ends
    ''' the text.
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
