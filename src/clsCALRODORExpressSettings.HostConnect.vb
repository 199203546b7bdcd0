' Loads host-connection and local-path settings from an INI file and a registry store into this
' class's private fields, writes them back, and runs FTP connection, upload and download tests.
' LoadHostConnectSettings may read the INI file first and then overlays registry values key by
' key, while SaveHostConnectSettings writes the same keys in the same order through
' SetRegistryValueWithEncryption. The test methods share mstrMessage and mstrError as their status
' outputs, and TestFTPUpload must create the local test file before SendLocalTestFile uploads it.
' Every public method here catches its own exceptions and reports failure by returning False with
' the reason left in mstrError.
Imports System.IO
Imports System.Windows.Forms

Partial Public Class clsCALRODORExpressSettings
#Region " Declarations (Partial) "

#End Region
#Region " Methods (Partial) "
   ''' <summary>
   ''' Returns True only when every registry lookup succeeds. The first key whose lookup fails
   ''' throws, which skips all later keys, so those fields keep whatever values they held before the
   ''' call.
   ''' </summary>
   Public Function LoadHostConnectSettings() As Boolean
      Dim strValue As String = ""
      Dim strPath As String
      Dim strFilename As String
      Try

         strPath = strRCVINIPathFile
         strFilename = strRCVINIFilename
         mstrMessage = ""

         ' The INI file is read only when the customer number differs from "000000"; otherwise
         ' mstrMessage stays empty here. A failed INI read only changes the message text and does
         ' not stop the registry values below from loading.
         If objSettings.strCustNo <> "000000" Then
            If ReadHostINIFile(strPath, strFilename) Then
               mstrMessage = "loading settings."
            Else
               mstrMessage = "using default settings."
            End If
         End If

         ' Each key follows the same pattern: a False return from LoadRegistryValue becomes an
         ' exception handled by the Catch at the end, and only a non-empty strValue replaces the
         ' field. An empty result leaves the value set by the INI read or by earlier state.
         If LoadRegistryValue("NewVersion", strValue, mblnNewVersion, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            ' ConvertBoolean accepts "true" in any letter case, so "True" and "TRUE" give True,
            ' while "1", "Yes" or any other text gives False.
            mblnNewVersion = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("WriteToLog", strValue, mblnWriteToLog, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnWriteToLog = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("TestCnnOnStart", strValue, mblnTestCnnOnStart, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnTestCnnOnStart = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("HostFTPSite", strValue, mstrHostFTPSite, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostFTPSite = strValue
         End If
         If LoadRegistryValue("HostFTPPort", strValue, mstrHostFTPPort, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostFTPPort = strValue
         End If
         If LoadRegistryValue("HostCnnTimeout", strValue, mstrHostCnnTimeout, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostCnnTimeout = strValue
         End If
         If LoadRegistryValue("HostCALRODORFolder", strValue, mstrHostCALRODORFolder, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostCALRODORFolder = strValue
         End If
         If LoadRegistryValue("HostUsername", strValue, mstrHostUsername, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostUsername = strValue
         End If
         If LoadRegistryValue("HostPassword", strValue, mstrHostPassword, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrHostPassword = strValue
         End If
         If LoadRegistryValue("HostUsePassive", strValue, mblnHostUsePassive, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnHostUsePassive = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("HostUseBinary", strValue, mblnHostUseBinary, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnHostUseBinary = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("HostKeepAlive", strValue, mblnHostKeepAlive, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnHostKeepAlive = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("HostEnableSSL", strValue, mblnHostEnableSSL, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mblnHostEnableSSL = ConvertBoolean(strValue)
         End If
         If LoadRegistryValue("DownloadMethodIndex", strValue, mintDownloadMethodIndex, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            ' CInt accepts numeric text such as "2" and rounds "2.5" to 2, but text such as "abc"
            ' throws. The Catch then reports the conversion error, and UploadMethodIndex and every
            ' key after it are not read.
            mintDownloadMethodIndex = CInt(strValue)
         End If
         If LoadRegistryValue("UploadMethodIndex", strValue, mintUploadMethodIndex, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mintUploadMethodIndex = CInt(strValue)
         End If
         If LoadRegistryValue("AppName", strValue, mstrAppName, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         ' When the registry has no AppName, the fallback name is used and is also copied to
         ' gstrAppName. When the registry does supply a name, gstrAppName is not changed by this
         ' method.
         If strValue <> "" Then
            mstrAppName = strValue
         Else
            mstrAppName = "CALRODOR Express"
            gstrAppName = mstrAppName
         End If

         If LoadRegistryValue("LocalImportPath", strValue, mstrLocalImportPath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrLocalImportPath = strValue
         End If
         If LoadRegistryValue("LocalExportPath", strValue, mstrLocalExportPath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrLocalExportPath = strValue
         End If
         If LoadRegistryValue("LocalSavePath", strValue, mstrLocalSavePath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrLocalSavePath = strValue
         End If
         If LoadRegistryValue("ImportItemFile", strValue, mstrImportItemFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportItemFile = strValue
         End If
         If LoadRegistryValue("ImportItemFileExt", strValue, mstrImportItemFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportItemFileExt = strValue
         End If
         If LoadRegistryValue("ImportCustFile", strValue, mstrImportCustFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportCustFile = strValue
         End If
         If LoadRegistryValue("ImportCustFileExt", strValue, mstrImportCustFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportCustFileExt = strValue
         End If
         If LoadRegistryValue("ImportUPCFile", strValue, mstrImportUPCFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportUPCFile = strValue
         End If
         If LoadRegistryValue("ImportUPCFileExt", strValue, mstrImportUPCFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrImportUPCFileExt = strValue
         End If
         If LoadRegistryValue("DistributorName", strValue, mstrDistributorName, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If strValue <> "" Then
            mstrDistributorName = strValue
         End If

         mstrMessage = "Settings loaded."
         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' The comparison uses ToUpper on the whole string, so leading or trailing spaces make the
   ''' result False. A Nothing argument throws NullReferenceException, which the Catch turns into
   ''' False with the message stored in mstrError.
   ''' </summary>
   Private Function ConvertBoolean(ByVal pstr As String) As Boolean
      Try
         If pstr.ToUpper = "TRUE" Then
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
   ''' Persists the same keys that LoadHostConnectSettings reads, in the same order, passing Boolean
   ''' and Integer fields in their own types. The INI file is not written here. Writing stops at the
   ''' first failed key, so keys written before it keep their new values and later keys keep their
   ''' old ones.
   ''' </summary>
   Public Function SaveHostConnectSettings() As Boolean
      Dim strValue As String = ""
      Try
         mstrMessage = ""

         If SetRegistryValueWithEncryption("NewVersion", mblnNewVersion, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("WriteToLog", mblnWriteToLog, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("TestCnnOnStart", mblnTestCnnOnStart, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostFTPSite", mstrHostFTPSite, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostFTPPort", mstrHostFTPPort, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostCnnTimeout", mstrHostCnnTimeout, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostCALRODORFolder", mstrHostCALRODORFolder, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostUsername", mstrHostUsername, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostPassword", mstrHostPassword, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostUsePassive", mblnHostUsePassive, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostUseBinary", mblnHostUseBinary, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostKeepAlive", mblnHostKeepAlive, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("HostEnableSSL", mblnHostEnableSSL, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("DownloadMethodIndex", mintDownloadMethodIndex, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("UploadMethodIndex", mintUploadMethodIndex, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("AppName", mstrAppName, mstrError) = False Then
            Throw New Exception(mstrError)
         End If

         If SetRegistryValueWithEncryption("LocalImportPath", mstrLocalImportPath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("LocalExportPath", mstrLocalExportPath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("LocalSavePath", mstrLocalSavePath, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportItemFile", mstrImportItemFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportItemFileExt", mstrImportItemFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportCustFile", mstrImportCustFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportCustFileExt", mstrImportCustFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportUPCFile", mstrImportUPCFile, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("ImportUPCFileExt", mstrImportUPCFileExt, mstrError) = False Then
            Throw New Exception(mstrError)
         End If
         If SetRegistryValueWithEncryption("DistributorName", mstrDistributorName, mstrError) = False Then
            Throw New Exception(mstrError)
         End If

         mstrMessage = "Settings saved."
         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' Clears both status strings first, so the exception text below carries only the error reported
   ''' by TestCnnViaFTP during this call.
   ''' </summary>
   Public Function TestFTPConnection(Optional ByVal pblnDebug As Boolean = False) As Boolean
      Dim strValue As String = ""

      Try
         mstrMessage = ""
         mstrError = ""

         'first we need to create a local test file and upload it
         If TestCnnViaFTP(mstrError, pblnDebug) = False Then
            ' The prefix is prepended to the error text from TestCnnViaFTP, and the Catch then
            ' copies the combined text back into mstrError.
            Throw New Exception("Could not send test file to remote server: " & mstrError)
         End If

         mstrMessage = "Connection Success."

         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' mstrMessageDetail is cleared here as well as the other two status strings. The two steps must
   ''' run in this order because SendLocalTestFile uploads the file that CreateLocalTestFile writes.
   ''' </summary>
   Public Function TestFTPUpload(Optional ByVal pblnDebug As Boolean = False) As Boolean
      Dim strValue As String = ""

      Try
         mstrMessage = ""
         mstrMessageDetail = ""
         mstrError = ""

         'first we need to create a local test file 
         If CreateLocalTestFile() = False Then
            ' The Catch below replaces mstrError with this fixed text, so the exception message
            ' that CreateLocalTestFile stored is lost to the caller.
            Throw New Exception("Could not create local test file.")
         End If

         'now we need to try to send it
         If SendLocalTestFile(pblnDebug) = False Then
            ' When both upload attempts fail, mstrError from SendLocalTestFile already begins with
            ' "Error: Upload Failed.", so the final text carries both prefixes.
            Throw New Exception("Could not send test file to remote server: " & mstrError)
         End If

         mstrMessage = "Test file was sent."

         Return True

      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' Downloads CUSTOMER.INI from the host CALRODOR folder into the local import path, with the
   ''' connection values taken from objSettings rather than from this instance's fields.
   ''' </summary>
   Public Function TestFTPDownload(Optional ByVal pblnDebug As Boolean = False) As Boolean
      Dim strValue As String = ""
      Dim strRemoteFile As String
      Dim strRemoteFullFilePath As String
      Dim strRemoteURL As String
      Dim strLocalDestination As String
      Dim strLocalFilePath As String

      Try

         'first we need to make sure the local import directory exists
         If Directory.Exists(mstrLocalImportPath) = False Then
            mstrMessage &= "Creating Directory: " & mstrLocalImportPath
            Directory.CreateDirectory(mstrLocalImportPath)
         End If

         strLocalDestination = mstrLocalImportPath & "\CUSTOMER.INI"
         strRemoteFile = strHostCALRODORFolderDevices & "/" & "CUSTOMER.INI"
         If mstrHostCALRODORFolder.Trim.Length = 0 Then
            strRemoteFile = "CUSTOMER.INI"
         End If

         mstrMessage = ""
         mstrError = ""
         strRemoteURL = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolder & "/"
         If Val(objSettings.mstrHostFTPPort.Trim) <> 0 Then
            strRemoteURL = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolder & "/"
         End If
         strLocalFilePath = strLocalDestination
         strRemoteFullFilePath = "CUSTOMER.INI"
         ' The final argument is the comparison pblnDebug = False, so DownloadViaFTP receives True
         ' when the caller did not ask for debug and False when it did.
         If DownloadViaFTP(strRemoteURL, strLocalFilePath, strRemoteFullFilePath, mstrError, pblnDebug = False) Then
            mstrMessage = "Downloaded DAT file. "
         Else
            Throw New Exception("Could not download DAT file. " & mstrError)
         End If


         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' Ensures the export directory exists and then writes "test" to mstrTestPathFile only when that
   ''' file is missing. An existing file is left as it is, whatever it contains. The notes are
   ''' appended in order, so a first run on an empty machine leaves "Creating Directory. Creating
   ''' File. ".
   ''' </summary>
   Public Function CreateLocalTestFile() As Boolean
      Dim strValue As String = ""

      Try
         mstrMessage = ""

         If Directory.Exists(mstrLocalExportPath) = False Then
            mstrMessage &= "Creating Directory. "
            Directory.CreateDirectory(mstrLocalExportPath)
         End If
         If File.Exists(mstrTestPathFile) Then
            mstrMessage &= "File already exists so do nothing. "
         Else
            strValue = "test"
            File.WriteAllText(mstrTestPathFile, strValue)
            mstrMessage &= "Creating File. "
         End If
         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' Builds the same URL and performs the same two-attempt upload as SendLocalTestFile. When both
   ''' attempts fail, the error text is passed on without any prefix.
   ''' </summary>
   Public Function SendLocalTestFileNew(Optional ByVal pblnDebug As Boolean = False) As Boolean
      Dim strValue As String = ""
      Try
         mstrMessage = ""
         mstrError = ""

         Dim strURL As String = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
         If mstrHostFTPPort.Trim.Length > 0 Then
            Select Case Val(mstrHostFTPPort)
               Case "0"
                  'do nothing
               Case "21"
                  'do nothing
               Case Else
                  strURL = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolder & "/"
            End Select
         End If
         Dim strLocalFile As String = strTestPathFile
         Dim strLocalFileName As String = strTestFile
         ' The upload is tried a second time only when the first attempt fails. mstrError from the
         ' second attempt overwrites the error left by the first.
         If UploadViaFTP(strURL, strLocalFile, strLocalFileName, mstrError, pblnDebug) = False Then
            If UploadViaFTP(strURL, strLocalFile, strLocalFileName, mstrError, pblnDebug) = False Then
               Throw New Exception(mstrError)
            End If
         End If

         Return True
      Catch ex As Exception
         mstrError = ex.Message
         Return False
      End Try
   End Function
   ''' <summary>
   ''' Uploads the test file to the host CALRODOR folder. The port is added only when it is neither 0 nor
   ''' 21.
   ''' </summary>
   Public Function SendLocalTestFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
      Dim strValue As String = ""
      Try
         mstrMessage = ""
         mstrError = ""


         Dim strURL As String = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
         If mstrHostFTPPort.Trim.Length > 0 Then
            ' Because Val reads only the leading number, a value such as "21abc" is treated as 21
            ' and left out. The URL itself is built from the trimmed raw text, so for other ports
            ' any trailing characters are kept in the URL.
            Select Case Val(mstrHostFTPPort)
               Case "0"
                  'do nothing
               Case "21"
                  'do nothing
               Case Else
                  strURL = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolder & "/"
            End Select
         End If
         Dim strLocalFile As String = strTestPathFile
         Dim strLocalFileName As String = strTestFile
         ' A single failed upload is retried once. Only when both attempts fail does the method
         ' throw, and the prefixed error text then ends up in mstrError through the Catch.
         If UploadViaFTP(strURL, strLocalFile, strLocalFileName, mstrError, pblnDebug) = False Then
            If UploadViaFTP(strURL, strLocalFile, strLocalFileName, mstrError, pblnDebug) = False Then
               Throw New Exception("Error: Upload Failed. " & mstrError)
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
