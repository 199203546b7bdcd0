' Saves the account-mode, library, sheet and version settings to the registry, one encrypted write
' per value, and manages the device file that records this installation's device code on the FTP
' host. A device-code test writes a local device file only when no local copy exists and the host
' has none, then uploads it to the devices folder. Activation picks the account mode from the
' customer and salesman numbers and downloads the account's device file. It then appends an
' activation line, uploads the file again and deletes the local copy. Each public routine catches
' its own exceptions, puts the text in mstrError and returns False, and mstrMessage carries the
' success text.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net.FtpWebRequest
Imports System.Net.FtpWebResponse
Imports System.Net

Imports edtFTPnet

Partial Public Class clsCALRODORExpressSettings

    'save if mode was changed
    Public Function SaveModeSettings() As Boolean
        ' Each setting is written in turn, and the first failed write stops the sequence. Values
        ' written before it stay in the registry, so a False result can leave the stored mode
        ' settings partly updated.
        Try
            mstrMessage = ""

            'account mode
            If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, mintModeIndex, mstrError) Then
                ' SetRegistryValueWithEncryption reports failure through its Boolean result and
                ' mstrError. Rethrowing mstrError sends every failure to the single Catch below,
                ' which copies the same text back into mstrError.
                Throw New Exception(mstrError)
            End If
            'account mode name
            If Not SetRegistryValueWithEncryption(mstrRegNmMode, strMode, mstrError) Then
                Throw New Exception(mstrError)
            End If
            'salesman number
            If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, mstrSlsmnNo, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'customer number
            If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, mstrCustNo, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, mstrCorpCustNos, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'allow cr
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, mblnAllowCR, mstrError) Then
                Throw New Exception(mstrError)
            End If


            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, mblnDefaultCreditsToUM1, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'allow labels
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, mblnAllowLabels, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'auto labels
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, mblnAllowAutoLabels, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, mblnAllowRetailInv, mstrError) Then
                Throw New Exception(mstrError)
            End If


            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, mblnAllowPrebooks, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, mblnAllowPriceChg, mstrError) Then
                Throw New Exception(mstrError)
            End If


            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, mblnAllowRoutes, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, mblnAllowPOs, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, mblnMultipleWarehouse, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, mstrWarehouses, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'clear scanner
            If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, mblnClearScanner, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'auto update files
            If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, mblnAutoUpdateFiles, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'allow unit 1
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, mblnAllowUnit1, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'allow unit 2
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, mblnAllowUnit2, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'allow unit 3
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, mblnAllowUnit3, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'allow unit 4
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, mblnAllowUnit4, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'platform index
            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceIndex, mintDeviceIndex, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'device code
            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, mstrDeviceCode, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'RCV code
            If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, mstrRCVCode, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'display ticker
            If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, mblnDisplayTicker, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'label printing
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, mblnLabelPrinting, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'label expires
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, mstrLabelExpires, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'label server
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelServer, mstrLabelServer, mstrError) Then
                Throw New Exception(mstrError)
            End If


            'authorization
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthUser, mstrAuthUser, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'authorization
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthPass, mstrAuthPass, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'product code
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) Then
                Throw New Exception(mstrError)
            End If


            ' mstrMessage is set only after every write has succeeded. Callers read it for the
            ' success text and read mstrError for the failure text.
            mstrMessage = "Mode settings saved."
            Return True
        Catch objExcept As Exception
            ' Exceptions raised inside the registry helper itself also end up here and become a
            ' False result, not an exception to the caller.
            mstrError = objExcept.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Writes three document/file pairs, the document before the file in each slot. As in
    ''' SaveModeSettings, it stops at the first failed write and leaves earlier slots already
    ''' stored.
    ''' </summary>
    Public Function SaveLibrarySettings() As Boolean
        'this routine saves document functions in the registry

        Try
            mstrMessage = ""

            'library
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc1, mstrLibDoc1, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile1, mstrLibFile1, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'library
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc2, mstrLibDoc2, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile2, mstrLibFile2, mstrError) Then
                Throw New Exception(mstrError)
            End If

            'library
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc3, mstrLibDoc3, mstrError) Then
                Throw New Exception(mstrError)
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile3, mstrLibFile3, mstrError) Then
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Library settings saved."

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the sheet order as one encrypted registry value taken from mstrSheets, and reports
    ''' messages and errors the same way as SaveModeSettings.
    ''' </summary>
    Public Function SaveSheetSettings() As Boolean
        'this routine saves default sheet order to the registry

        Try
            mstrMessage = ""

            If Not SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then
                Throw New Exception(mstrError)
            End If


            mstrMessage = "Sheet settings saved."

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the version information as one encrypted registry value taken from mstrVersions, with
    ''' the same message and error reporting as the other save routines.
    ''' </summary>
    Public Function SaveVersionSettings() As Boolean
        'this routine saves version info to the registry

        Try
            mstrMessage = ""


            If Not SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then
                Throw New Exception(mstrError)
            End If


            mstrMessage = "Version settings saved."

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the two-step device-code test: CreateLocalDeviceFile checks the code and prepares the
    ''' local file, and the upload runs only if that step succeeds. When CreateLocalDeviceFile
    ''' returns False, nothing is uploaded and this function still returns True. The outcome of that
    ''' case is carried in mstrMessage or mstrError.
    ''' </summary>
    Public Function TestRCVConnection() As Boolean
        'this routine tests the device code against the remote server
        Dim pstrMessage As String = ""

        Try

            mstrMessage = ""

            ' Creating the local file also checks the host for an existing copy. The upload below
            ' therefore runs only when the code was free on the host or a local file already
            ' existed.
            If CreateLocalDeviceFile() Then
                pstrMessage = mstrMessage

                ' On an upload failure, the Catch copies this fixed exception text into mstrError,
                ' replacing the detail that SendLocalDeviceFile left there.
                If Not SendLocalDeviceFile() Then
                    Throw New Exception("Could not send device file to remote server.")
                End If

                pstrMessage = mstrMessage
            End If

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether this device code may be used. An existing local device file counts as
    ''' success without contacting the host. A copy found on the host fails the test. Otherwise a
    ''' new record is written locally for SendLocalDeviceFile to upload.
    ''' </summary>
    Public Function CreateLocalDeviceFile() As Boolean
        Dim pstrDeviceRecord As String = ""



        Try


            mstrMessage = ""

            'check import directory, create if necessary
            If Not Directory.Exists(mstrLocalExportPath) Then
                ' The directory is created from mstrLocalExportPath, while the checks and the
                ' write below use strLocalExportPath. The write relies on the folder named by
                ' strLocalExportPath existing.
                Directory.CreateDirectory(mstrLocalExportPath)
            End If

            'check for file on this computer
            If File.Exists(strLocalExportPath & "\" & strRCVDataFilename) Then

                mstrMessage = "Device Code test successful"

            Else

                ' RemoteFileExists downloads the host copy if there is one and deletes it again,
                ' so no local file is left by this check. An error inside it is reported as no
                ' remote file, which leads to a new local record.
                If RemoteFileExists() Then
                    mstrMessage = "This Device Code is not available. Select a different code and test again."

                    ' Returning False makes TestRCVConnection skip the upload, so this path does
                    ' not overwrite the host copy.
                    Return False
                Else
                    'get the data for the remote file
                    pstrDeviceRecord = CreateDeviceRecord()

                    'write the file locally

                    File.WriteAllText(strLocalExportPath & "\" & strRCVDataFilename, pstrDeviceRecord)

                    mstrMessage = "Device Code test successful"
                End If

            End If

            Return True

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Probes the host by trying to download the device file through ImportDATFile(False); a
    ''' successful download proves the file exists. The downloaded copy is then deleted so that
    ''' CreateLocalDeviceFile's local-file check does not treat it as this computer's own file. Any
    ''' exception, including a failed delete, yields False.
    ''' </summary>
    Public Function RemoteFileExists() As Boolean

        Dim pstrDeviceRecord As String = ""

        Try

            mstrMessage = ""

            'try to download the file to the local computer
            If ImportDATFile(False) Then

                'delete the file from this computer
                File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                Return True
            Else
                Return False
            End If

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function
    'sends the local device file to the devices folder on the server
    Public Function SendLocalDeviceFile() As Boolean


        Dim pstrDeviceRecord As String = ""
        Dim pstrRemoteFile As String
        Dim pstrRemoteFTPPath As String
        Dim pstrRemoteFTPFile As String

        Try

            mstrMessage = ""


            'get the remote FTP path
            If mstrHostFTPPort.Trim.Length > 0 Then
                pstrRemoteFTPPath = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolderDevices & "/"
            Else
                pstrRemoteFTPPath = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"
            End If


            'get the local path
            pstrRemoteFile = strLocalExportPath & "\" & strRCVDataFilename


            'get the remote file name
            pstrRemoteFTPFile = strRCVDataFilename


            'try to update the server file
            If Not modCALRODORUtilities.UploadViaFTP(pstrRemoteFTPPath, pstrRemoteFile, pstrRemoteFTPFile, mstrError, False) Then
                ' mstrMessage holds the user-facing "not available" text, while the rethrow keeps
                ' the upload's own error text in mstrError, so the caller can show either one.
                mstrMessage = "This Device Code is not available. Select a different code and test again."
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Device Code test successful"

            Return True

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the plain-text body of the device file: a header, the account line, the device code,
    ''' the setup date and time, and the local application-data path, followed by a blank line. Mode
    ''' index 0 writes the salesman number, and any other index, including 2, writes the customer
    ''' number. On an error it returns an empty string and leaves the reason in mstrError.
    ''' </summary>
    Private Function CreateDeviceRecord() As String
        Dim pstrRecord As String
        Dim pstrAcct As String

        Try
            pstrRecord = ""
            pstrAcct = ""

            'create an account number
            pstrRecord = "Device Code Data File " & vbNewLine
            If intModeIndex = 0 Then
                ' PadLeft(6) followed by replacing spaces with zeros zero-fills short numbers:
                ' "123" becomes "   123" and then "000123". Numbers longer than six characters are
                ' kept as they are, and any space inside the number also becomes a zero.
                pstrAcct = mstrSlsmnNo.PadLeft(6)
                pstrAcct = pstrAcct.Replace(" ", "0")
                pstrRecord = pstrRecord & "Salesman Mode: " & pstrAcct & vbNewLine
            Else
                pstrAcct = mstrCustNo.PadLeft(6)
                pstrAcct = pstrAcct.Replace(" ", "0")
                pstrRecord = pstrRecord & "Customer Mode: " & pstrAcct & vbNewLine
            End If

            'create a device code too
            pstrRecord = pstrRecord & "Device Code: " & strDeviceCode & vbNewLine


            ' Concatenation turns the date into text, so its format follows the current culture.
            pstrRecord = pstrRecord & "Setup Date:  " & Today.Date & vbNewLine

            ' The time parts are not padded, so 9:05:07.042 is written as 9:5:7.42.
            pstrRecord = pstrRecord & "Setup Time:  " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "." & Now.Millisecond & vbNewLine

            pstrRecord = pstrRecord & "Path:        " & Application.LocalUserAppDataPath & vbNewLine

            pstrRecord = pstrRecord & vbNewLine

            Return pstrRecord
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Clears the optional feature flags on objSettings and saves them, then picks the account mode
    ''' from the customer and salesman numbers. It downloads the matching device file, stamps it,
    ''' uploads it again and deletes the local copy.
    ''' </summary>
    Public Function ActivateAccount(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'download the device file for this account from the remote server

        Dim pstrFiles As String = ""

        Try

            mstrMessage = ""

            'clear all labels, doc printing, unit 1-4 
            objSettings.blnAllowAutoLabels = False
            objSettings.blnLabelPrinting = False
            objSettings.blnAllowUnit1 = False
            objSettings.blnAllowUnit2 = False
            objSettings.blnAllowUnit3 = False
            ' The cleared flags are saved before the mode is chosen, and this routine does not
            ' save the intModeIndex set below. The result of SaveModeSettings is not checked, so a
            ' failed registry write does not stop activation.
            objSettings.blnAllowUnit4 = False

            'save them to the registry
            objSettings.SaveModeSettings()


            'look for a customer file
            If Val(objSettings.strCustNo) > 0 Then
                'change the mode
                If blnCorporateMode Then
                    ' A customer number gives mode 2 in corporate mode and mode 1 otherwise.
                    ' Without a customer number, a blank salesman number gives mode 1 and anything
                    ' else gives mode 0.
                    objSettings.intModeIndex = 2
                Else
                    ' Val reads the leading digits of the customer number, so "00123" counts as
                    ' 123. A blank or non-numeric value counts as 0 and goes to the salesman
                    ' branch.
                    objSettings.intModeIndex = 1
                End If

                ' All three branches run the same download, stamp and delete sequence; only the
                ' intModeIndex value differs.
                If ImportCustomerDeviceFile(pblnDebug) Then

                    ' The result of WriteActivateMessageToDAT is ignored, so activation returns
                    ' True even if the local append fails. The stamp goes to
                    ' strLocalExportPath\strRCVDataFilename, while the download writes to
                    ' objSettings.strRCVDataPathFile.
                    WriteActivateMessageToDAT()

                    'delete the file from this computer
                    File.Delete(strLocalExportPath & "\" & strRCVDataFilename)

                    Return True
                Else
                    Return False
                End If
            Else

                ' if slsmnNo is not defined, use mode 1, otherwise use mode 0

                If objSettings.strSlsmnNo.Trim.Length = 0 Then
                    objSettings.intModeIndex = 1

                    If ImportCustomerDeviceFile(pblnDebug) Then

                        WriteActivateMessageToDAT()

                        'delete the file from this computer
                        File.Delete(strLocalExportPath & "\" & strRCVDataFilename)

                        Return True
                    Else
                        ' Exit Function returns the Boolean default, False, which matches the
                        ' failure result of the other branches.
                        Exit Function
                    End If
                Else
                    objSettings.intModeIndex = 0

                    If ImportCustomerDeviceFile(pblnDebug) Then

                        WriteActivateMessageToDAT()

                        'delete the file from this computer
                        File.Delete(strLocalExportPath & "\" & strRCVDataFilename)

                        Return True
                    Else
                        Return False
                    End If

                End If

            End If

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the FTP URL of the host's Devices folder from objSettings and downloads the file
    ''' named by objSettings.strRCVDataFilename to objSettings.strRCVDataPathFile. A failed download
    ''' becomes a False result with a fixed message.
    ''' </summary>
    Public Function ImportCustomerDeviceFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'download the device file from the remote server

        Dim pstrFiles As String = ""
        Dim pstrLocalFile As String
        Dim pstrLocalPath As String
        Dim pstrRCVDataFile As String
        Dim pstrRemoteFile As String
        Dim pstrRemoteFTPPath As String

        Try

            'check import directory, create if necessary
            If Not Directory.Exists(mstrLocalExportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalExportPath
                Directory.CreateDirectory(mstrLocalExportPath)
            End If



            pstrLocalFile = mstrLocalExportPath & "\" & strRCVDataFilename
            pstrRCVDataFile = strHostCALRODORFolderDevices & "/" & strRCVDataFilename


            If mstrHostCALRODORFolder.Trim.Length = 0 Then
                pstrRCVDataFile = strRCVDataFilename
            End If

            mstrMessage = ""
            mstrError = ""

            pstrRemoteFTPPath = ""

            If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then
                pstrRemoteFTPPath = "ftp://" & _
                    objSettings.strHostFTPSite & "/" & _
                    objSettings.strHostCALRODORFolder & "/"
            Else
                pstrRemoteFTPPath = "ftp://" & _
                    objSettings.strHostFTPSite & "/"
            End If

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then
                            pstrRemoteFTPPath = "ftp://" & _
                                objSettings.strHostFTPSite & ":" & _
                                objSettings.mstrHostFTPPort.Trim & "/" & _
                                objSettings.strHostCALRODORFolder & "/"
                        Else
                            pstrRemoteFTPPath = "ftp://" & _
                                objSettings.strHostFTPSite & ":" & _
                                objSettings.mstrHostFTPPort.Trim & "/"
                        End If

                End Select
            End If

            pstrRemoteFTPPath &= "Devices/"

            'get the local info
            pstrLocalPath = objSettings.strRCVDataPathFile
            pstrRemoteFile = objSettings.strRCVDataFilename

            ' The last argument is the inverse of pblnDebug, so debug mode passes False to
            ' DownloadViaFTP. On failure, the Catch copies this fixed message into mstrError,
            ' overwriting the detail DownloadViaFTP wrote there.
            If modCALRODORUtilities.DownloadViaFTP(pstrRemoteFTPPath, pstrLocalPath, pstrRemoteFile, mstrError, Not pblnDebug) Then
                mstrMessage = "Account has been activated. "
            Else
                Throw New Exception("Could not activate account, check with distributor. ")
            End If


            Return True

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Appends an activation line with the current time and the local application-data path to the
    ''' local device file. It then sends the whole file back to the host through
    ''' ReplaceRemoteDATFile.
    ''' </summary>
    Public Function WriteActivateMessageToDAT() As Boolean
        'append a message to the device file
        Dim pstrMessage As String = "Activated on "


        Try

            mstrMessage = ""

            pstrMessage &= "on " & Now() & vbNewLine
            pstrMessage &= ".....by " & Application.LocalUserAppDataPath & vbNewLine

            'append the record to the local record
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, pstrMessage)

            ' A failed upload is only logged as a warning with event id 333, and the function
            ' still returns True; only an error from the local append returns False.
            ' File.AppendAllText creates the file if it does not exist.
            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(333, "Account is active but upload test failed. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    Public Function WriteMessageToDAT(ByVal pstrMessage As String) As Boolean
        'append a message to the device file
        'assumes the message has been formatted


        Try

            Dim pstrRecord As String = "Message "

            mstrMessage = ""

            'write the message to the file
            pstrRecord &= "on " & Now()
            pstrRecord &= "by " & Application.LocalUserAppDataPath & vbNewLine

            ' No line break is added after pstrMessage, so the record ends where the caller's text
            ' ends. A message without a trailing newline runs into the next appended record.
            pstrRecord &= "***" & pstrMessage

            'append the record to the local record
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, pstrRecord)

            ' As in WriteActivateMessageToDAT, a failed upload is logged and is not returned as a
            ' failure.
            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(333, "Problem with activation (" & mstrError & ")", EventLogEntryType.Warning)
            End If

            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Uploads the local device file under the same name to the host's devices folder, replacing
    ''' the copy there. It is called after each append so that the host copy matches the local file.
    ''' </summary>
    Public Function ReplaceRemoteDATFile() As Boolean
        'this routine replaces the remote device file with the local device file

        Dim pstrDeviceRecord As String = ""
        Dim pstrRemoteFile As String
        Dim pstrRemoteFTPPath As String
        Dim pstrRemoteFTPFile As String

        Try

            mstrMessage = ""


            'get the remote FTP path
            pstrRemoteFTPPath = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"

            If mstrHostFTPPort.Trim.Length > 0 Then
                Select Case mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        pstrRemoteFTPPath = "ftp://" & strHostFTPSite & ":" & _
                            mstrHostFTPPort.Trim & "/" & strHostCALRODORFolderDevices & "/"
                End Select
            End If


            'get the local path
            pstrRemoteFile = strLocalExportPath & "\" & strRCVDataFilename


            'get the remote file name
            pstrRemoteFTPFile = strRCVDataFilename


            'try to update the server file
            If Not modCALRODORUtilities.UploadViaFTP(pstrRemoteFTPPath, pstrRemoteFile, pstrRemoteFTPFile, mstrError, False) Then
                ' The upload's error text passes unchanged through the exception into mstrError.
                Throw New Exception(mstrError)
            End If


            Return True
        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Clears mstrMessage, passes the debug flag to ImportUsageReport and returns its result.
    ''' </summary>
    Public Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean

        'this routine is used to load the usage report from the remote host
        Dim pstrRemoteFile As String = ""
        Dim pstrRemoteDir As String
        Dim pstrLocalDir As String = strRCVINIPathFile
        Dim pstrLocalFile As String = strRCVINIFilename

        Try

            mstrMessage = ""

            If ImportUsageReport(pblnDebug) Then
                Return True
            Else
                Return False
            End If

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hands the whole download to DownloadUsageViaFTP and turns its Boolean result into the
    ''' success message or a fixed error. It does not clear mstrMessage on entry, so a direct call
    ''' keeps the previous message unless the download succeeds.
    ''' </summary>
    Public Function ImportUsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'this routine is used to load the usage file from the remote host

        Dim pstrFiles As String = ""

        Try

            If modCALRODORUtilities.DownloadUsageViaFTP(pblnDebug) Then
                mstrMessage = "Downloaded usage file. "
            Else
                Throw New Exception("Could not download settings, check with distributor. ")
            End If


            Return True

        Catch objExcept As Exception
            mstrError = objExcept.Message
            Return False
        End Try
    End Function


End Class
