' Wraps the WinINet FTP calls so that callers work with a connection handle and boolean results
' instead of raised errors. Connect opens a WinINet session into the shared hOpen, connects to the
' server and returns the connection handle. Every file and directory method takes that handle, and
' DisConnect closes both it and hOpen, so DisConnect is called last. When a WinINet call reports
' failure or a runtime error occurs, the method stores a code and its text in iErrorCode and
' sErrorDesc and returns False or 0. A success leaves those fields unchanged, so LastErrCode and
' LastErrDesc describe the most recent failure, not the most recent call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class clsFTPUploadV6
'-------------------------------------------------
	' Name:		clsFTPUpload
	' Date:		07/11/2008
	' Desc:		Class to allow FTP download/upload capabilities.
	' CHG: 4425 Add ftp file functionality.
	'      2910 Ftp file option.
	'--------------------------------------------------
	Private iErrorCode As Long
	Private sErrorDesc As String
	''' <summary>
	''' These values pass unchanged as the transfer-type flags of FtpPutFile and FtpGetFile.
	''' </summary>
	Public Enum TransferType
		FTP_TRANSFER_TYPE_BINARY = 2
		FTP_TRANSFER_TYPE_ASCII = 1
	End Enum

	
	' Name: Connect
	' Date: 07/11/2008
	' Desc: Make a connection to ftp
	Public Function Connect(ByVal sServerName As String, ByVal sUserName As String, ByVal sPassWord As String) As Long
		On Error GoTo ErrHandler
		Dim hConnectHandel As Long
		
		' The session handle goes into hOpen rather than a local because DisConnect must close it
		' later, together with the connection handle.
		hOpen = InternetOpen("vb wininet", 1, vbNullString, vbNullString, 0)
		If hOpen = 0 Then
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		
		If hOpen <> 0 Then
			hConnectHandel = InternetConnect(hOpen, sServerName, 0, sUserName, sPassWord, 1, 0, 0)
			' A zero handle means failure, and Connect then returns 0, so the caller must check
			' the result before passing it to the other methods.
			If hConnectHandel = 0 Then
				iErrorCode = Err.LastDllError
				sErrorDesc = TranslateErrorCode(Err.LastDllError)
			End If
			Connect = hConnectHandel
			
		End If
		
		Exit Function
' Runtime errors land here, and the function returns its default value, 0.
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: DisConnect
	' Date: 07/11/2008
	' Desc: Safely disconnect from ftp
	Public Function DisConnect(ByVal hConnectHandel As Long) As Boolean
		On Error GoTo ErrHandler
		
		' Closes the connection first and then the session it was opened under; the close results
		' are ignored, so DisConnect returns True whenever no runtime error occurs.
		Call InternetCloseHandle(hConnectHandel)
		Call InternetCloseHandle(hOpen)
		' Return
		DisConnect = True
		Exit Function
		
		
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	' Name: PutFile
	' Date: 07/11/2008
	' Desc: Upload a file to the server
	Public Function PutFile(ByVal hConnectHandel As Long, ByVal sSourcepath As String, ByVal sSourceFileName As String, Optional ByVal sDestPath As String = "\", Optional ByVal lTransferType As TransferType = TransferType.FTP_TRANSFER_TYPE_BINARY) As Boolean
		On Error GoTo ErrHandler
		Dim NewRemFileName As String
		Dim NewFullLocFileName As String
		
		' A backslash is inserted into both paths, so the folders are given without a trailing
		' separator; with the default sDestPath "\" and "a.txt", the remote name becomes
		' "\\a.txt".
		NewFullLocFileName = sSourcepath & "\" & sSourceFileName
		NewRemFileName = sDestPath & "\" & sSourceFileName
		
		If FtpPutFile(hConnectHandel, NewFullLocFileName, NewRemFileName, lTransferType, 0) Then
			PutFile = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		
		Exit Function
		
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: GetFile
	' Date: 07/11/2008
	' Desc: Get a file from the ftp server.
	Public Function GetFile(ByVal hConnectHandel As Long, ByVal sSourcepath As String, ByVal sSourceFileName As String, Optional ByVal sDestPath As String = "\", Optional ByVal sExtension As String = "", Optional ByVal lTransferType As TransferType = TransferType.FTP_TRANSFER_TYPE_BINARY) As Boolean
		On Error GoTo ErrHandler
		Dim RemoteFile As String
		Dim NewLocFileName As String
		
		' The remote path is joined with no separator, so sSourcepath must end with one; "/in/"
		' and "a.txt" give "/in/a.txt".
		RemoteFile = sSourcepath & sSourceFileName
		' With sExtension set, the name is cut after its first dot and the extension is appended,
		' so "data.v1.txt" with "csv" gives "data.csv"; a name with no dot gives just the
		' extension, because InStr returns 0.
		NewLocFileName = sDestPath & "\" & IIf(sExtension = vbNullString, sSourceFileName, Mid(sSourceFileName, 1, InStr(sSourceFileName, ".")) & sExtension)
		
		' Passing False for fail-if-exists lets an existing local file be overwritten.
		If FtpGetFile(hConnectHandel, RemoteFile, NewLocFileName, False, 2048, lTransferType, 0) Then
			GetFile = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		Exit Function
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: DeleteFile
	' Date: 07/11/2008
	' Desc: Remove a file from the server
	Public Function DeleteFile(ByVal hConnectHandel As Long, ByVal sFileName As String, Optional ByVal sDestPath As String = "\") As Boolean
		On Error GoTo ErrHandler
		Dim RemoteFileName As String
		
		' Joined with no separator, so sDestPath needs a trailing one; the default "\" targets the
		' root.
		RemoteFileName = sDestPath & sFileName
		
		If FtpDeleteFile(hConnectHandel, RemoteFileName) Then
			DeleteFile = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		Exit Function
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: RenameFile
	' Date: 07/11/2008
	' Desc: Rename a file on the ftp server.
	Public Function RenameFile(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sOldFileName As String, ByVal sNewFileName As String) As Boolean
		On Error GoTo ErrHandler
		Dim RemoteFileName As String
		Dim RemoteFileNameNew As String
		
		' Both names share sPath, so this renames a file within one directory and cannot move it.
		RemoteFileName = sPath & "\" & sOldFileName
		RemoteFileNameNew = sPath & "\" & sNewFileName
		
		If FtpRenameFile(hConnectHandel, RemoteFileName, RemoteFileNameNew) Then
			RenameFile = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		Exit Function
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	' Name: CreateDir
	' Date: 07/11/2008
	' Desc: Create a directory on the ftp server
	Public Function CreateDir(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sDirName As String) As Boolean
		On Error GoTo ErrHandler
		Dim NewDirName As String
		
		NewDirName = sPath & "\" & sDirName
		
		If FtpCreateDirectory(hConnectHandel, NewDirName) Then
			CreateDir = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		Exit Function
		
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: SetCurrDir
	' Date: 07/11/2008
	' Desc: Set the current connected directory
	Public Function SetCurrDir(ByVal hConnectHandel As Long, ByVal sAbsPath As String) As Boolean
		On Error GoTo ErrHandler
		Dim lSetDir As String
		
		' Later relative paths on this connection resolve against sAbsPath.
		lSetDir = FtpSetCurrentDirectory(hConnectHandel, sAbsPath)
		If lSetDir Then
			SetCurrDir = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		Exit Function
		
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	' Name: FindFile
	' Date: 07/11/2008
	' Desc: Search for a file in a directory on the ftp server
	Public Function FindFile(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sFileName As String, ByRef sRetFileName As String) As Boolean
		On Error GoTo ErrHandler
		Dim WFD As WIN32_FIND_DATA
		Dim SearchSpec As String
		Dim hFind As Long
		
		WFD = New WIN32_FIND_DATA
		FindFile = False
		' Joined with no separator; sFileName may hold the wildcards FtpFindFirstFile accepts, and
		' only the first match comes back through sRetFileName.
		SearchSpec = sPath & sFileName
		' Cleared first so that the caller sees an empty name when the search finds nothing.
		sRetFileName = ""
		hFind = FtpFindFirstFile(hConnectHandel, SearchSpec, WFD, &H80000000, 0)
		
		If hFind Then
			sRetFileName = WFD.cFileName
			FindFile = True
		Else
			iErrorCode = Err.LastDllError
			sErrorDesc = TranslateErrorCode(Err.LastDllError)
		End If
		' The search handle is closed right after the first result, so each call is an independent
		' lookup.
		Call InternetCloseHandle(hFind)
		Exit Function
ErrHandler: 
		iErrorCode = Err.Number
		sErrorDesc = Err.Description
	End Function
	
	
	''' <summary>
	''' Reports the code of the most recent failure; a successful call does not reset it.
	''' </summary>
	Public ReadOnly Property LastErrCode() As Long
		Get
			LastErrCode = iErrorCode
		End Get
	End Property
	
	
	Public ReadOnly Property LastErrDesc() As String
		Get
			LastErrDesc = sErrorDesc
		End Get
	End Property
End Class
