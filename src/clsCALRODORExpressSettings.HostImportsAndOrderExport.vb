' Moves files between local folders and an FTP host. The import functions download the item (DAT),
' UPC, label sheet, version, auto batch, order sheet or any named file from the host's outbound
' folder into local paths. The export path works the other way: it gathers local order files into
' one RCV file, uploads it to the host's inbound folder and files the orders away. Every Function
' here catches its own exceptions, leaves the reason in mstrError and returns False, while
' mstrMessage carries a short note; most calls reset both, so callers must read them before the
' next call. Order files are tracked by their first letter: X waiting, H not written to the RCV
' file, S sent. The site, port and host folders come from modDACglobals.objSettings, not from this
' instance.
Partial Public Class clsCALRODORExpressSettings

  'used to resume order making where it left off
  'mintLastOrderNumber is the last order number used not the next number to us
  'the current order number is calculated outside this class
  'DAT and UPC file updated

  Public Function ImportItemFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
    ' Downloads the item (DAT) file into mstrLocalImportPath, first backing up the current copy so
    ' it can be put back if the download fails; returns True and sets mblnItemFileUpdated only
    ' when the download succeeds.
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String

      ' Cleared first so that every failure path below leaves the flag False for callers that
      ' check whether the item data changed.
      mblnItemFileUpdated = False

      ' Created on demand so the backup and the download have a target folder; the "Creating
      ' Directory" note added here is cleared again a few lines further down.
      If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLocalImportPath
        System.IO.Directory.CreateDirectory(mstrLocalImportPath)
      End If

      strFullyQualifiedLocalFile = mstrLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
      ' The backup name swaps every ".D" in the whole path for ".C", e.g. a file ending ".DAT"
      ' backs up to one ending ".CAT" in the same folder; the path must contain ".D" for the
      ' backup to be a different file.
      strFullyQualifiedBackupFile = strFullyQualifiedLocalFile.Replace(".D", ".C")
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & strImportItemFile & strImportItemFileExt

      ' When mstrHostCALRODORFolder is blank, the remote path falls back to the bare file name.
      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = strImportItemFile & strImportItemFileExt
      End If

      ' Reset after the directory step. A successful call ends with only the download note, and a
      ' failed one ends with only the backup and download errors.
      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      ' The remote name passed to the download is the bare file name, because the folder is
      ' already part of strSiteAndFolder.
      strFullyQualifiedLocalFile = mstrLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
      strRemoteFile = strImportItemFile & strImportItemFileExt

      ' The backup is made before the download can overwrite the file; a failed copy is only
      ' appended to mstrError, and the download still runs.
      If System.IO.File.Exists(strFullyQualifiedLocalFile) Then
        Try
          System.IO.File.Copy(strFullyQualifiedLocalFile, strFullyQualifiedBackupFile, True)
        Catch ex As System.Exception
          'may not exist
          mstrError = mstrError & ex.Message
        End Try

      End If
      ' The last argument is the inverse of pblnDebug. Error text collected so far, including a
      ' failed backup, goes in through mstrError and ends up in the thrown message.
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
        mstrMessage = "Downloaded DAT file. "
        mblnItemFileUpdated = True
      Else
        'revert
        Try
          ' Puts the backup back over whatever the failed download left at the local path. The
          ' Throw below then sends control to the outer Catch, which returns False.
          If System.IO.File.Exists(strFullyQualifiedBackupFile) Then
            Try
              System.IO.File.Copy(strFullyQualifiedBackupFile, strFullyQualifiedLocalFile, True)
            Catch ex As System.Exception
              mstrError = ex.Message
            End Try
          End If
        Catch ex As System.Exception
          'may not exist
          mstrError = mstrError & ex.Message
        End Try

        ' The outer Catch copies this text into mstrError, so callers see "Could not download DAT
        ' file. " followed by the collected error text.
        Throw New Exception("Could not download DAT file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Runs the same backup, download and restore sequence as ImportItemFile for the UPC file,
  ''' setting mblnUPCFileUpdated instead.
  ''' </summary>
  Public Function ImportUPCFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String

      mblnUPCFileUpdated = False

      If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLocalImportPath
        System.IO.Directory.CreateDirectory(mstrLocalImportPath)
      End If

      mstrMessage = ""
      mstrError = ""

      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If
      strFullyQualifiedLocalFile = mstrLocalImportPath & "\" & strImportUPCFile & strImportUPCFileExt
      strFullyQualifiedBackupFile = strFullyQualifiedLocalFile.Replace(".D", ".C")
      strRemoteFile = strImportUPCFile & strImportUPCFileExt
      'create backup here
      If System.IO.File.Exists(strFullyQualifiedLocalFile) Then
        ' This copy has no inner Try, unlike the DAT import. If the backup cannot be made, the
        ' outer Catch returns False and no download is attempted.
        System.IO.File.Copy(strFullyQualifiedLocalFile, strFullyQualifiedBackupFile, True)
      End If
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
        mstrMessage = "Downloaded UPC file. "
        mblnUPCFileUpdated = True
      Else
        'revert
        If System.IO.File.Exists(strFullyQualifiedBackupFile) Then
          ' If this restore copy fails, that also lands in the outer Catch, and the copy error
          ' replaces the download error in mstrError.
          System.IO.File.Copy(strFullyQualifiedBackupFile, strFullyQualifiedLocalFile, True)
        End If
        Throw New Exception("Could not download UPC file." & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Downloads the named file from the host's outbound folder into mstrLabelSheetPath with no
  ''' backup, overwriting any local file of that name; the name is the same on both sides.
  ''' </summary>
  Public Function ImportSheetsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String

      If Not System.IO.Directory.Exists(mstrLabelSheetPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLabelSheetPath
        System.IO.Directory.CreateDirectory(mstrLabelSheetPath)
      End If

      strFullyQualifiedLocalFile = mstrLabelSheetPath & "\" & pstrFilename
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & pstrFilename

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFilename
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      strFullyQualifiedLocalFile = mstrLabelSheetPath & "\" & pstrFilename
      strRemoteFile = pstrFilename
      ' A failed download throws, and the outer Catch stores "Could not download file. " plus the
      ' download error in mstrError.
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
         mstrMessage = "Downloaded file. "
      Else
        Throw New Exception("Could not download file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Same download as ImportSheetsFile, but into mstrLabelVersionsPath.
  ''' </summary>
  Public Function ImportVersionsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String

      If Not System.IO.Directory.Exists(mstrLabelVersionsPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLabelVersionsPath
        System.IO.Directory.CreateDirectory(mstrLabelVersionsPath)
      End If

      strFullyQualifiedLocalFile = mstrLabelVersionsPath & "\" & pstrFilename
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & pstrFilename

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFilename
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      strFullyQualifiedLocalFile = mstrLabelVersionsPath & "\" & pstrFilename
      strRemoteFile = pstrFilename
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
         mstrMessage = "Downloaded file. "
      Else
        Throw New Exception("Could not download file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Downloads the named auto batch file into mstrLabelAutoBatchesPath. Only once the file is local
  ''' does it call DeleteBatch on the same name.
  ''' </summary>
  Public Function ImportAutoBatchesFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String
      Dim strMessage As String

      If Not System.IO.Directory.Exists(mstrLabelAutoBatchesPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLabelAutoBatchesPath
        System.IO.Directory.CreateDirectory(mstrLabelAutoBatchesPath)
      End If

      strFullyQualifiedLocalFile = mstrLabelAutoBatchesPath & "\" & pstrFilename
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & pstrFilename

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFilename
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      strFullyQualifiedLocalFile = mstrLabelAutoBatchesPath & "\" & pstrFilename
      strRemoteFile = pstrFilename
      strMessage = ""
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
        mstrMessage = "Downloaded file. "
        'if we've download a file, then delete the original
        If DeleteBatch(pstrFilename, strMessage, mstrError, True) Then
          mstrMessage = "deleted file. "
        Else
          mstrMessage = "downloaded but not deleted. "
        End If
      Else
        Throw New Exception("Could not download file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Removes the named file through DeleteBatch, which receives only the file name, a local note
  ''' variable and mstrError.
  ''' </summary>
  Public Function DeleteRemoteFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedRemoteFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String
      Dim strMessage As String

      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & pstrFilename

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFilename
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      strRemoteFile = pstrFilename
      strMessage = ""
      ' A failure throws "Could not delete file. " plus DeleteBatch's error text, which the outer
      ' Catch stores in mstrError before returning False.
      If DeleteBatch(pstrFilename, strMessage, mstrError, True) Then
        mstrMessage = "deleted file. "
      Else
        Throw New Exception("Could not delete file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Hands the work to DownloadBatches for the customer number. pdt and pstrError pass through by
  ''' reference so DownloadBatches can fill them for the caller, while mstrError gets only the fixed
  ''' message below.
  ''' </summary>
  Public Function ImportAutoBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""
    Dim strMessage As String = ""

    Try

      If Not System.IO.Directory.Exists(mstrLabelAutoBatchesPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLabelAutoBatchesPath
        System.IO.Directory.CreateDirectory(mstrLabelAutoBatchesPath)
      End If

      ' pblnDebug is passed unchanged here, whereas the DownloadViaFTP calls pass its inverse.
      If DownloadBatches(pstrCustNum, pdt, strMessage, pstrError, pblnDebug) Then
        mstrMessage = "Downloaded label batches. "
      Else
        ' This message leaves out pstrError, so the detail reaches the caller only through that
        ' argument.
        Throw New System.Exception("Could not download batches, check with distributor. ")
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Downloads an order sheet into mstrOrderSheetPath: the caller names an .INI file, and the .OSH
  ''' file with the same base name is what gets fetched.
  ''' </summary>
  Public Function ImportOrderSheetsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strFullyQualifiedBackupFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String
      Dim strMsg As String

      If Not System.IO.Directory.Exists(mstrOrderSheetPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrOrderSheetPath
        System.IO.Directory.CreateDirectory(mstrOrderSheetPath)
      End If

      ' The replace is case-sensitive: "ORDER1.INI" becomes "ORDER1.OSH", but "order1.ini" stays
      ' unchanged and is fetched as given.
      strRemoteFile = pstrFilename.Replace(".INI", ".OSH")

      strFullyQualifiedLocalFile = mstrOrderSheetPath & "\" & strRemoteFile
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & strRemoteFile

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFilename
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If

      ' Both the local path and the remote name use the .OSH form, so the .INI name the caller
      ' gave is never downloaded itself.
      strFullyQualifiedLocalFile = mstrOrderSheetPath & "\" & strRemoteFile
      strRemoteFile = strRemoteFile
      strMsg = ""
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
        mstrMessage = "Downloaded file. "
      Else
        Throw New Exception("Could not download file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Downloads any named file into mstrLocalImportPath with no backup. On success it sets
  ''' mblnItemFileUpdated, the same flag ImportItemFile sets.
  ''' </summary>
  Public Function ImportFile(ByVal pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strRemoteFile As String
      Dim strSiteAndFolder As String

      mblnItemFileUpdated = False

      If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
        Me.mstrMessage = Me.mstrMessage & "Creating Directory: " & mstrLocalImportPath
        System.IO.Directory.CreateDirectory(mstrLocalImportPath)
      End If

      strFullyQualifiedLocalFile = mstrLocalImportPath & "\" & pstrFile
      strFullyQualifiedRemoteFile = strHostCALRODORFolderOut & "/" & pstrFile

      If mstrHostCALRODORFolder.Trim.Length = 0 Then
          strFullyQualifiedRemoteFile = pstrFile
      End If

      mstrMessage = ""
      mstrError = ""
      ' if we just specify strFullyQualifiedRemoteFile (minus ftp://siteandlogin) then
      'the get function automatically look in the starting, i.e. home
      'directory
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderOut & "/"
        End Select
      End If
      strFullyQualifiedLocalFile = mstrLocalImportPath & "\" & pstrFile
      strRemoteFile = pstrFile
      If DownloadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strRemoteFile, mstrError, Not pblnDebug) Then
        mstrMessage = "Downloaded file. "
        mblnItemFileUpdated = True
      Else
        Throw New Exception("Could not download file. " & mstrError)
      End If
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Runs the three export steps in order and stops at the first that fails, throwing that step's
  ''' prefix plus mstrError. A failed upload therefore leaves the remaining X*.ORD orders in place
  ''' for the next run.
  ''' </summary>
  Public Function ExportOrders() As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strMessage As String = ""

      mstrMessage = ""
      If Not CreateLocalRCVFile() Then Throw New Exception("Could not create local RCV file. " & mstrError)
      If Not SendLocalRCVFile() Then Throw New Exception("Could not send file. " & mstrError)
      ' Each step resets mstrMessage, so the send note is kept here before MoveLocalRCVFile
      ' overwrites it. The final note is the send note followed by the move note, e.g. "Uploaded
      ' file. Creating Directory. ".
      If mstrMessage.Length > 0 Then
        strMessage = mstrMessage
      End If
      ' A failure inside the move loop does not reach this Throw, because MoveLocalRCVFile returns
      ' True for it. Only errors outside that loop, such as creating the save folder, do.
      If Not MoveLocalRCVFile() Then Throw New Exception("Sent but could not save to history. " & mstrError)
      mstrMessage = strMessage & mstrMessage
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Makes sure the export folder exists and leaves an empty RCV file there, so SendLocalRCVFile
  ''' writes orders into a file with nothing left from an earlier run.
  ''' </summary>
  Public Function CreateLocalRCVFile() As Boolean
    Dim strProcedure As String = ""

    Try

      mstrMessage = ""
      If Not System.IO.Directory.Exists(mstrLocalExportPath) Then
        mstrMessage = mstrMessage & "Creating Directory. "
        System.IO.Directory.CreateDirectory(mstrLocalExportPath)
      End If
      ' Deleting first and then writing an empty string gives a zero-length file whether or not
      ' one already existed.
      If System.IO.File.Exists(strLocalExportPath & "\" & strRCVFilename) Then
        mstrMessage = mstrMessage & "File exists so delete it. "
        System.IO.File.Delete(strLocalExportPath & "\" & strRCVFilename)
      End If

      Dim strTextToWrite As String

      strTextToWrite = ""
      System.IO.File.WriteAllText(strLocalExportPath & "\" & strRCVFilename, strTextToWrite)
      mstrMessage = mstrMessage & "Create an empty file. "
      Return True

    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Writes each waiting X*.ORD order into the RCV file, uploads that single file to the host's
  ''' inbound folder, and then marks the sent orders by renaming them.
  ''' </summary>
  Public Function SendLocalRCVFile() As Boolean
    Dim strProcedure As String = ""
    Dim strRemoteFile As String = ""

    Try

      Dim dirOrders As System.IO.DirectoryInfo
      Dim orders() As System.IO.FileInfo
      Dim f As System.IO.FileInfo
      Dim d As System.IO.FileInfo
      Dim strFullyQualifiedLocalFile As String
      Dim strFullyQualifiedRemoteFile As String
      Dim strSiteAndFolder As String
      Dim objOrder As clsCALRODOROrder

      mstrMessage = ""
      'this directory contains the ORD files from the NAPS
      dirOrders = New System.IO.DirectoryInfo(modDACglobals.objSettings.strLocalExportPath)
      ' Only names starting with X are picked up. The H and S renames below take files out of this
      ' pattern, so a later run does not collect them again.
      orders = dirOrders.GetFiles("X*.ORD")
      'creates one giant file
      For Each f In orders
        strRemoteFile = f.Name
        objOrder = New clsCALRODOROrder
        ' When SaveToRCVFile fails, the first letter becomes H, e.g. "X0042.ORD" turns into
        ' "H0042.ORD". The file then drops out of X*.ORD and is also skipped by the S rename after
        ' the upload.
        If Not objOrder.SaveToRCVFile(strLocalExportPath & "\" & strRemoteFile, strLocalExportPath & "\" & strRCVFilename) Then
          'rename file so as to indicate it has been processes already once(even though rcv file not created
          strRemoteFile = f.Name.Substring(1, f.Name.Length - 1)
          strRemoteFile = "H" & strRemoteFile
          f.MoveTo(strLocalExportPath & "\" & strRemoteFile)
        End If
      Next

      mstrError = ""
      ' Uploads go to strHostCALRODORFolderIn, whereas every import reads from
      ' strHostCALRODORFolderOut; the port rule is the same as for the downloads.
      strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & "/" & modDACglobals.objSettings.strHostCALRODORFolderIn & "/"
      If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 Then
        Select Case modDACglobals.objSettings.mstrHostFTPPort
          Case "0", "21"
          Case Else
            strSiteAndFolder = "ftp://" & modDACglobals.objSettings.strHostFTPSite & ":" & modDACglobals.objSettings.mstrHostFTPPort.Trim & "/" & modDACglobals.objSettings.strHostCALRODORFolderIn & "/"
        End Select
      End If
      ' The RCV file is sent under its own name even when no order was written into it and it is
      ' still empty.
      strFullyQualifiedLocalFile = modDACglobals.objSettings.strLocalExportPath & "\" & strRCVFilename
      strFullyQualifiedRemoteFile = strRCVFilename

      ' A failed upload is tried once more with the same arguments. Only a second failure throws,
      ' which leaves the X files unrenamed and the RCV file in place.
      If Not UploadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strFullyQualifiedRemoteFile, mstrError, False) Then
        If Not UploadViaFTP(strSiteAndFolder, strFullyQualifiedLocalFile, strFullyQualifiedRemoteFile, mstrError, False) Then
          Throw New Exception(mstrError)
        End If
      End If
      mstrMessage = "Uploaded file. "
      ' Renames run only after a successful upload, so an order becomes S only once the RCV file
      ' has gone up. The orders array was listed before the H renames, but MoveTo updates each
      ' FileInfo's name, so the StartsWith check sees the H names.
      Try
        For Each d In orders
          If d.Name.StartsWith("H") Then Continue For
          strRemoteFile = d.Name.Substring(1, d.Name.Length - 1)
          strRemoteFile = "S" & strRemoteFile
          d.MoveTo(strLocalExportPath & "\" & strRemoteFile)
          'you may not be able to move the newly created S file on top of the 
          'existing X one, so you may need to delete X file first, but check if
          'S file exists then otherwise you lose it completely, e.g. S which has
          'already been sent to host, along with related X
        Next
      Catch ex As System.Exception
        ' The upload already succeeded, so a rename failure still returns True, with this note
        ' naming the file. Orders after the failing one keep their X names and match X*.ORD on the
        ' next run.
        mstrMessage = "Order has been sent but couldn't be saved. " & "file:(" & Me.strLocalExportPath & "\" & strRemoteFile & ") " & ex.Message
        Return True
      End Try
      Try
        ' The local RCV file is removed after a successful send. If the delete fails, True is
        ' still returned with the note, and the next CreateLocalRCVFile empties the file anyway.
        System.IO.File.Delete(strFullyQualifiedLocalFile)
      Catch ex As System.Exception
        mstrMessage = "Order has been sent but couldn't be deleted. " & "file:(" & strFullyQualifiedLocalFile & ") " & ex.Message
        Return True
      End Try
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Moves each sent S*.ORD order from the export folder into the save folder, and also copies auto
  ''' batch orders to the auto batches folder.
  ''' </summary>
  Public Function MoveLocalRCVFile() As Boolean
    Dim strProcedure As String = ""

    Try

      Dim dirOrders As System.IO.DirectoryInfo
      Dim orders() As System.IO.FileInfo
      Dim f As System.IO.FileInfo
      Dim strFullyQualifiedLocalFilename As String
      Dim strMsg As String

      mstrMessage = ""
      If Not System.IO.Directory.Exists(mstrLocalSavePath) Then
        mstrMessage = mstrMessage & "Creating Directory. "
        System.IO.Directory.CreateDirectory(mstrLocalSavePath)
      End If

      strFullyQualifiedLocalFilename = ""
      Try
        dirOrders = New IO.DirectoryInfo(modDACglobals.objSettings.strLocalExportPath)
        orders = dirOrders.GetFiles("S*.ORD")

        For Each f In dirOrders.GetFiles("S*.ORD")
          strFullyQualifiedLocalFilename = strLocalSavePath & "\" & f.Name
          ' Any older file with the same name in the save folder is deleted first, because
          ' FileInfo.MoveTo does not overwrite an existing target.
          If System.IO.File.Exists(strFullyQualifiedLocalFilename) Then
            System.IO.File.Delete(strFullyQualifiedLocalFilename)
          End If
          ' Substring(13, 1) reads the 14th character. A name shorter than 14 characters throws,
          ' ending the loop through the Catch below and leaving that file and the rest in the
          ' export folder as S files.
          If f.Name.Substring(13, 1) = "A" Then
            'If we have auto Label batch order, save to the autobatches folder as well
            strMsg = ""
            ' A 14th character of "A" marks an auto label batch order, which is also copied to the
            ' auto batches folder. An existing copy there is overwritten.
            strMsg = strLabelAutoBatchesPath & "\" & f.Name
            f.CopyTo(strMsg, True)
          End If
          ' The move comes after the copy because the copy reads the file from its export
          ' location.
          f.MoveTo(strFullyQualifiedLocalFilename)
        Next
      Catch ex As System.Exception
        ' Returns True because the order was already sent. ExportOrders then puts the send message
        ' in front of this message.
        mstrMessage = "Order has been sent but couldn't be saved. " & ex.Message
        Return True
      End Try
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' The stored number is loaded lazily: any value of zero or below makes each read call
  ''' LoadDACordSettings, and if that load fails the fixed fallback 111111 is used. A successful
  ''' load of 0 stays 0, so every later read loads again until a Set stores a positive value.
  ''' </summary>
  Public Property intLastOrderNumber() As Integer
    Get

      If mintLastOrderNumber <= 0 Then
        If Not LoadDACordSettings() Then
          mintLastOrderNumber = 111111
        End If
      End If
      Return mintLastOrderNumber

    End Get
    Set(ByVal Value As Integer)

      ' Set stores the number in memory only; a positive value stops the getter from loading
      ' again.
      mintLastOrderNumber = Value

    End Set
  End Property
  ''' <summary>
  ''' Reads LastOrderNumber through LoadRegistryValue. A value CInt cannot convert throws, lands in
  ''' the Catch and returns False, and the getter then falls back to its fixed number. The default
  ''' -1 that a new install stores counts as 0, so its first order takes number 1.
  ''' </summary>
  Public Function LoadDACordSettings() As Boolean
    Dim strProcedure As String = ""

    Try

      Dim strApplicationSetting As String

      strApplicationSetting = ""
      mstrMessage = ""
      ' mintLastOrderNumber is handed to LoadRegistryValue along with the text result. The field
      ' is then overwritten from the text, so the text is the value that counts.
      If Not LoadRegistryValue("LastOrderNumber", strApplicationSetting, mintLastOrderNumber, mstrError) Then
        Throw New Exception(mstrError)
      End If
      ' Negative text clamps to 0 and positive text passes through unchanged, e.g. "57" gives 57;
      ' blank text makes CInt throw, which the Catch turns into False.
      mintLastOrderNumber = Math.Max(CInt(strApplicationSetting), 0)
      mstrMessage = "Settings loaded."
      Return True
    Catch ex As System.Exception
      mstrError = ex.Message
      Return False
    End Try

  End Function

End Class
