Imports System.IO


''' <summary>
''' Wraps one shared Chilkat.Ftp2 control (mftp) that the FTP operations reuse. Each public FTP
''' operation clears the three status strings, creates the control if it is Nothing, unlocks it,
''' connects, runs one private worker, and then disconnects. One of the two authorization calls has
''' to run first, because they fill mstrCALRODORHost, which ConnectToHostSite dials; until then it
''' holds its initial value. Public functions report failure by returning False rather than
''' throwing. Callers then read strError for the reason, strMessage for the step log and
''' strMessageDetail for the control's LastErrorText.
''' </summary>
Public Class clsDEFTPSite

#Region " FTP Control Properties "

    Private mstrFTPMethod As String = "Northgate's FTP2 Control"
    ''' <summary>
    ''' Unlock code handed to mftp.UnlockComponent at the start of every FTP operation. An unlock
    ''' failure aborts the operation before any connection is tried.
    ''' </summary>
    Private mstrFTPLicense As String = "<chilkat-unlock-code>"
    ''' <summary>
    ''' One control instance serves every operation, and each connect routine overwrites its
    ''' Hostname, Username, Password, Port and mode flags. Two operations running at once on the
    ''' same instance would overwrite each other's settings.
    ''' </summary>
    Private mftp As New Chilkat.Ftp2
    ''' <summary>
    ''' Local folder that LoadCustomINIFile downloads INI files into before parsing them; the local
    ''' copy is named exactly like the remote file.
    ''' </summary>
    Private mstrPath As String = "C:\CALRODOR"
    Private mstrOutput As String = ""
    ''' <summary>
    ''' Failure text for the latest public call. It is cleared on entry, and the public catch sets
    ''' it to the thrown message, replacing anything a helper wrote earlier.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Step log built with vbCrLf between entries. The unlock step assigns it rather than
    ''' appending, so each operation's log starts at the unlock line.
    ''' </summary>
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Usually the control's LastErrorText from the latest step. The table loaders also append the
    ''' list pattern and a file count to it before the caller overwrites it.
    ''' </summary>
    Private mstrMessageDetail As String = ""
    ''' <summary>
    ''' Host name given to the control by ConnectToAuthSite; the host operations use
    ''' mstrCALRODORHost instead.
    ''' </summary>
    Private mstrAuthSite As String = "ftp://CALRODORExpress.northgatesupport.example"
    ''' <summary>
    ''' Assigned by the two authorization calls only after ValidateAuthUser accepts the value, so a
    ''' rejected user leaves the previous value in place.
    ''' </summary>
    Private mstrAuthUser As String = ""
    Private mstrAuthPass As String = ""
    ''' <summary>
    ''' Passive setting used only by ConnectToHostSite; ConnectToAuthSite takes its passive flag
    ''' from objSettings instead.
    ''' </summary>
    Private mblnPassive As Boolean = False
    ''' <summary>
    ''' Kept as text. Any value whose Val is 0, the initial "0" or non-numeric text, selects the
    ''' default port from the SSL flag: 990 with SSL, 21 without.
    ''' </summary>
    Private mstrPort As String = "0"
    ''' <summary>
    ''' When True, both connect routines turn on implicit SSL and turn AUTH TLS off.
    ''' </summary>
    Private mblnEnableSSL As Boolean = False
    ''' <summary>
    ''' Divided by 1000 before it is assigned to the control, so "10000" becomes a ConnectTimeout of
    ''' 10.
    ''' </summary>
    Private mstrCnnTimeout As String = "10000"

    ' These values are loaded from the DEVICES.DAT file stored at the authentication site on the ftp
    Private mstrCompany As String = ""
    ''' <summary>
    ''' Numeric form of the company code from ConvertToNumber; 0 if the code is empty or the
    ''' conversion throws.
    ''' </summary>
    Private mintCompany As Integer = 0
    Private mstrAuthorization As String = ""
    Private mstrLicenseKey As String = ""
    Private mstrDistributionCode As String = ""
    Private mstrProcessCode As String = ""
    Private mstrStatementCode As String = ""
    Private mstrExpirationCode As String = ""
    Private mstrInstallCode As String = ""
    Private mstrUpgradeCode As String = ""
    Private mstrExpirationDate As String = ""
    ''' <summary>
    ''' Parsed from mstrExpirationDate by FormatCALRODORDateToDate and keeps its initial value until
    ''' a settings load assigns it.
    ''' </summary>
    Private mdteExpired As Date = dteNull
    ''' <summary>
    ''' Not read from the settings directly: it is built from the current year plus the numeric
    ''' install and upgrade codes.
    ''' </summary>
    Private mdteExpiredConfirm As Date = dteNull
    Private mstrLPExpirationDate As String = ""
    ''' <summary>
    ''' Set only from the LabelPrinting line of the settings file; CheckSettingsFileNoFTP leaves it
    ''' and mstrLPExpirationDate unchanged.
    ''' </summary>
    Private mdteLPExpired As Date = dteNull
    Private mstrLicApp As String = ""
    Private mstrLicWin As String = ""
    ''' <summary>
    ''' Dotted host address for every host operation. LoadSettingsFromFile assembles it from four
    ''' code numbers and CheckSettingsFileNoFTP assigns it directly; until one of them runs, the
    ''' initial value is what gets dialed.
    ''' </summary>
    Private mstrCALRODORHost As String = "0.0.0.0"
    ''' <summary>
    ''' Fixed login that ConnectToHostSite uses for every host operation, whatever customer
    ''' authorized; the auth site uses the customer's credentials instead.
    ''' </summary>
    Private mstrCALRODORUser As String = "DACEXP"
    Private mstrCALRODORPass As String = "<calrodor-host-password>"

#End Region

#Region " FTP Control Property Assignments "

    ''' <summary>
    ''' Read-only so that callers can locate the download folder but cannot redirect it.
    ''' </summary>
    Public ReadOnly Property strPath() As String
        Get
            Return mstrPath
        End Get
    End Property

    ''' <summary>
    ''' Writable as well as readable, so a caller can clear or preset it; each public call clears it
    ''' again on entry anyway.
    ''' </summary>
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

#End Region

#Region " Settings Properties "

    Public ReadOnly Property strCompany() As String
        Get
            Return mstrCompany
        End Get
    End Property

    Public ReadOnly Property intCompany() As Integer
        Get
            Return mintCompany
        End Get
    End Property

    Public ReadOnly Property strAuthorization() As String
        Get
            Return mstrAuthorization
        End Get
    End Property

    Public ReadOnly Property strLicenseKey() As String
        Get
            Return mstrLicenseKey
        End Get
    End Property

    Public ReadOnly Property strExpirationDate() As String
        Get
            Return mstrExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' Holds whatever FormatCALRODORDateToDate returned for the last ExpirationDate seen; it is not
    ''' re-derived on read.
    ''' </summary>
    Public ReadOnly Property dteExpired() As Date
        Get
            Return mdteExpired
        End Get
    End Property

    ''' <summary>
    ''' The year part comes from Today when the settings were loaded, so a value loaded before a
    ''' year change keeps the old year.
    ''' </summary>
    Public ReadOnly Property dteExpiredConfirm() As Date
        Get
            Return mdteExpiredConfirm
        End Get
    End Property

    Public ReadOnly Property strLPExpirationDate() As String
        Get
            Return mstrLPExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' Unchanged by the no-FTP authorization path; only a LabelPrinting line in the downloaded file
    ''' sets it.
    ''' </summary>
    Public ReadOnly Property dteLPExpired() As Date
        Get
            Return mdteLPExpired
        End Get
    End Property

    Public ReadOnly Property strLicApp() As String
        Get
            Return mstrLicApp
        End Get
    End Property

    Public ReadOnly Property strLicWin() As String
        Get
            Return mstrLicWin
        End Get
    End Property

#End Region

    ' Enumerations
    Enum genuINIGroup
        ''' <summary>
        ''' Section numbers that InternalLoadCustomINIFile writes into the Group column. Zero means
        ''' no recognised header has been read yet, and lines in that state are dropped.
        ''' </summary>
        inteINIInvalid = 0
        inteINIHost = 1
        ''' <summary>
        ''' A "[C" header selects this value; no header starting "[D" is recognised.
        ''' </summary>
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheets = 5
        inteINIVersions = 6
    End Enum

#Region " Logging In- Customer Authorization "

    ''' <summary>
    ''' Authorizes against the FTP auth site in a fixed order: validate both credentials, unlock,
    ''' connect, download and parse DEVICES.DAT into the settings fields, then disconnect.
    ''' ConnectToAuthSite needs mstrAuthUser and mstrAuthPass already stored, and CheckSettingsFile
    ''' needs the open session. Any failing step throws, and the catch turns that into False with
    ''' the message in mstrError.
    ''' </summary>
    Public Function IsAuthHost(ByVal pstrUser As String, ByVal pstrPass As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' First check the parameters
            Dim lstrError As String = ""
            ' Validation errors come back through lstrError rather than an exception, and are
            ' re-thrown here so the single catch below handles them.
            If ValidateAuthUser(pstrUser, lstrError) = False Then
                Throw New System.Exception(lstrError)
            End If
            mstrAuthUser = pstrUser
            If ValidateAuthPass(pstrPass, lstrError) = False Then
                Throw New System.Exception(lstrError)
            End If
            ' The password is stored untrimmed; ValidateAuthPass only trims to test for blank
            ' input.
            mstrAuthPass = pstrPass

            ' Initialize FTP control component
            If mftp Is Nothing Then
                ' Guard for a control that has been set to Nothing; normally the field initializer
                ' has already created one.
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                ' Assignment, not append: the log for this call starts with this line.
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                ' Captured before throwing, because the catch only records the thrown log text and
                ' would otherwise lose the control's explanation.
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Logs in with the stored credentials; the routine appends its own configuration lines
            ' to mstrMessage before this branch adds the outcome.
            If ConnectToAuthSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                ' Even on success LastErrorText is copied, so strMessageDetail always describes
                ' the most recent step that ran.
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Needs the session opened just above. On success the settings fields, including
            ' mstrCALRODORHost, hold the downloaded values.
            If CheckSettingsFile() = True Then
                mstrMessage &= "Settings Validated." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to validate." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            ' For step failures ex.Message is the accumulated log; for validation failures it is
            ' the short validation text.
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same result as IsAuthHost without any network traffic. The user and password are checked
    ''' against a fixed list in code, and CheckSettingsFileNoFTP fills the settings fields from
    ''' constants for that user.
    ''' </summary>
    Public Function IsAuthHostNoFTP(ByVal pstrUser As String, ByVal pstrPass As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' First check the parameters
            Dim lstrError As String = ""
            If ValidateAuthUser(pstrUser, lstrError) = False Then
                Throw New System.Exception(lstrError)
            End If
            mstrAuthUser = pstrUser
            If ValidateAuthPass(pstrPass, lstrError) = False Then
                Throw New System.Exception(lstrError)
            End If
            mstrAuthPass = pstrPass

            ' The comparison uses the untrimmed stored user, while ValidateAuthUser trims, so
            ' surrounding spaces pass validation yet fall through to Case Else. This list must
            ' stay in step with the one in CheckSettingsFileNoFTP.
            Select Case mstrAuthUser
                Case "8886024"
                    If mstrAuthPass <> "<account-password-1>" Then
                        Throw New System.Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8888033"
                    If mstrAuthPass <> "<account-password-2>" Then
                        Throw New System.Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8884433"
                    If mstrAuthPass <> "<account-password-3>" Then
                        Throw New System.Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8882313"
                    If mstrAuthPass <> "<account-password-4>" Then
                        Throw New System.Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8889011"
                    If mstrAuthPass <> "<account-password-5>" Then
                        Throw New System.Exception("Not a valid account, check your authorization information and try again.")
                    End If
                ' An unknown user gets a shorter message than a known user with the wrong
                ' password.
                Case Else
                    Throw New System.Exception("Not a valid account.")
            End Select

            If CheckSettingsFileNoFTP() = True Then
                mstrMessage &= "Settings Validated." & vbCrLf
                ' No session is opened on this path, so LastErrorText reflects the control's last
                ' earlier operation, if any.
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to validate." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#Region " Customer Authorization "

    ''' <summary>
    ''' Checks only the shape of the user: after trimming, it must be exactly 7 characters, with no
    ''' check on content. Failures return False with the text in pstrError; a Nothing argument
    ''' throws inside the Try and is reported the same way.
    ''' </summary>
    Private Function ValidateAuthUser(ByVal pstr As String, ByRef pstrError As String) As Boolean
        Try
            pstrError = ""

            ' Test user information string 
            If pstr.Trim.Length = 0 Then Throw New System.Exception("User cannot be blank.")
            ' Example: "  1234567 " trims to 7 characters and passes, while "123456" fails on
            ' length.
            If pstr.Trim.Length <> 7 Then Throw New System.Exception("Invalid user length.")

            Return True
        Catch ex As System.Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rejects only empty or all-whitespace passwords; any other length or content passes.
    ''' </summary>
    Private Function ValidateAuthPass(ByVal pstr As String, ByRef pstrError As String) As Boolean
        Try
            pstrError = ""

            ' Test key string 
            If pstr.Trim.Length = 0 Then Throw New System.Exception("Password cannot be blank.")

            Return True
        Catch ex As System.Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region " FTP Control Methods "

    ''' <summary>
    ''' Returns the control's own unlock result. Only an exception writes mstrError, so when the
    ''' result is False the caller relies on LastErrorText.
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
    ''' Configures mftp for the authorization site from the customer credentials and the fixed
    ''' fields, logging each choice to mstrMessage, then connects. Passive mode comes from
    ''' objSettings here, not from mblnPassive.
    ''' </summary>
    Private Function ConnectToAuthSite() As Boolean
        Try
            mftp.Hostname = mstrAuthSite
            ' Example: user "1234567" logs in as "81234567".
            mftp.Username = "8" & mstrAuthUser
            mftp.Password = mstrAuthPass
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf

            ' Passive and PassiveUseHostAddr are always switched together, both on or both off.
            If objSettings.blnHostUsePassive = True Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If

            mftp.KeepSessionLog = True

            ' Val never throws on text, so a non-numeric port falls back to the default as well;
            ' only a numeric text reaches CInt.
            If Val(mstrPort) = 0 Then
                If mblnEnableSSL = True Then
                    mftp.Port = 990
                Else
                    mftp.Port = 21
                End If
            Else
                mftp.Port = CInt(mstrPort)
            End If

            mstrMessage &= "...on port: " & mftp.Port & vbCrLf

            Try
                ' Any failure in this conversion is swallowed so that it cannot stop the connect;
                ' ConnectTimeout then keeps its previous value.
                mftp.ConnectTimeout = CInt(Val(mstrCnnTimeout) / 1000)
            Catch ex As Exception
            End Try

            ' implicit SSL is used, AUTH TLS stays off
            If mblnEnableSSL Then
                ' Implicit SSL and AUTH TLS are alternative ways to secure FTP, so turning Ssl on
                ' comes with AuthTls off, and the log records both values.
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf

                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If

            ' A False result leaves mstrError untouched, so the caller's thrown log becomes the
            ' error text.
            Dim lblnSuccess As Boolean = mftp.Connect()

            If lblnSuccess = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region " Validate Customer Settings "

    ''' <summary>
    ''' Downloads DEVICES.DAT from the session's current remote directory to a fixed local path,
    ''' parses it into the settings fields, and then deletes the local copy. The copy is deleted
    ''' whether parsing succeeded or not. A failed delete is only logged and does not fail the
    ''' check.
    ''' </summary>
    Private Function CheckSettingsFile() As Boolean
        Try
            Dim lblnSuccess As Boolean = True
            Dim lstrLocal As String
            Dim lstrRemote As String

            lstrRemote = "DEVICES.DAT"
            lstrLocal = "C:\DEVICES.DAT"

            ' This downloads the file from the FTP source to the root of C:\
            lblnSuccess = mftp.GetFile(lstrRemote, lstrLocal)
            ' A download failure returns before any parsing, leaving the previous settings values
            ' as they were.
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess      'no valid file to load
            End If

            ' Now load up this file
            lblnSuccess = LoadSettingsFromFile(lstrLocal)
            ' LoadSettingsFromFile still returns True when it stops early on a line without a
            ' colon or on a line that throws. False here therefore means the file could not be
            ' opened or read.
            If lblnSuccess = False Then
                ' file did not load
                mstrMessage &= "Could not load settings." & vbCrLf
                Try
                    File.Delete(lstrLocal)
                Catch exf As Exception
                    mstrMessage &= "Could not delete file." & vbCrLf
                End Try

                Return lblnSuccess      'no valid file to load
            End If

            ' Looks like everything is good so far, and settings loaded, so delete the local settings file.
            Try
                File.Delete(lstrLocal)
            Catch exf As Exception
                mstrMessage &= "Could not delete file." & vbCrLf
            End Try

            ' Reached after a successful parse whether or not the local delete worked.
            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the same settings fields as LoadSettingsFromFile, but from constants chosen by
    ''' mstrAuthUser. In each branch the install and upgrade codes are converted before the confirm
    ''' date is built from them. The label-printing fields are not set on this path.
    ''' </summary>
    Private Function CheckSettingsFileNoFTP() As Boolean
        Try
            ' Defaults matching those in LoadSettingsFromFile; every branch replaces both before
            ' building the confirm date.
            Dim lstrUpgradeCode As String = "01"
            Dim lstrInstallCode As String = "06"
            Dim lintYear As Integer = 0

            Select Case mstrAuthUser
                Case "8886024"
                    mstrCompany = "Brookside"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "864566321"
                    mstrDistributionCode = "1FD"
                    mstrProcessCode = "2JKR"
                    mstrStatementCode = "3XY"
                    mstrExpirationCode = "1HI"
                    mstrInstallCode = "1AB"
                    lstrInstallCode = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2KJ"
                    lstrUpgradeCode = CStr(ConvertToNumber(mstrUpgradeCode))
                    lintYear = Year(Today) - 2000
                    ' The date string is "1", the two-digit year offset, and the install and
                    ' upgrade numbers each padded to two digits. With year offset YY, install 6
                    ' and upgrade 1 it is "1YY0601". PadLeft never truncates, so a number with
                    ' three or more digits lengthens the string.
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131221"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                    ' Assigned directly here, unlike the file loader, which assembles the address
                    ' from the four code numbers.
                    mstrCALRODORHost = "203.0.113.10"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<license-key-1>"

                Case "8888033"
                    mstrCompany = "RVL"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "955"
                    mstrDistributionCode = "1GE"
                    mstrProcessCode = "2LL"
                    mstrStatementCode = "2JKR"
                    mstrExpirationCode = "3SOU"
                    mstrInstallCode = "1AB"
                    lstrInstallCode = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    lstrUpgradeCode = CStr(ConvertToNumber(mstrUpgradeCode))
                    lintYear = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                    mstrCALRODORHost = "203.0.113.11"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<license-key-2>"

                Case "8882313"
                    mstrCompany = "HALDEN"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "47591"
                    mstrDistributionCode = "1FH"
                    mstrProcessCode = "2JOR"
                    mstrStatementCode = "2KMO"
                    mstrExpirationCode = "1GI"
                    mstrInstallCode = "1AB"
                    lstrInstallCode = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    lstrUpgradeCode = CStr(ConvertToNumber(mstrUpgradeCode))
                    lintYear = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                    mstrCALRODORHost = "203.0.113.12"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<license-key-3>"

                Case "8884433"
                    mstrCompany = "TORVAL"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "41541"
                    mstrDistributionCode = "1FE"
                    mstrProcessCode = "2KJR"
                    mstrStatementCode = "2JPK"
                    mstrExpirationCode = "1HD"
                    mstrInstallCode = "1AB"
                    lstrInstallCode = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    lstrUpgradeCode = CStr(ConvertToNumber(mstrUpgradeCode))
                    lintYear = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                    mstrCALRODORHost = "203.0.113.13"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<license-key-4>"

                Case "8889011"
                    mstrCompany = "NORTHGATETN"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "34925"
                    mstrDistributionCode = "1GD"
                    mstrProcessCode = "2RL"
                    mstrStatementCode = "3SVT"
                    mstrExpirationCode = "1BH"
                    mstrInstallCode = "1AB"
                    lstrInstallCode = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    lstrUpgradeCode = CStr(ConvertToNumber(mstrUpgradeCode))
                    lintYear = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                    mstrCALRODORHost = "203.0.113.14"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<license-key-5>"

                ' Reached only for a user not listed above; IsAuthHostNoFTP rejects such users
                ' before calling.
                Case Else
                    Throw New System.Exception("could not connect.")
            End Select

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads "Name:Value" lines and copies each recognised name into its settings field, turning
    ''' some values into numbers with ConvertToNumber. Unrecognised names are ignored, and settings
    ''' absent from the file keep their previous values. Some results depend on line order,
    ''' described at the cases below.
    ''' </summary>
    Private Function LoadSettingsFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim lstrInputLine As String = ""
            Dim lintLevel As Integer = 0
            Dim lstrChar As String = ""
            Dim lintHost1 As Integer = 0
            Dim lintHost2 As Integer = 0
            Dim lintHost3 As Integer = 0
            Dim lintHost4 As Integer = 0
            ' Used for the confirm date if UpgradeCode is read before any InstallCode line.
            Dim lstrInstallCode As String = "06"
            Dim lstrUpgradeCode As String = "01"

            ' get input file
            Dim sr As StreamReader = File.OpenText(pstrPathFile)

            ' initialize for loop
            Do While sr.Peek() <> -1
                lintLevel = 0
                ' ReadLine sits outside the inner Try, so a read failure reaches the outer catch
                ' and returns False.
                lstrInputLine = sr.ReadLine()

                Try

                    ' Blank and one-character lines are skipped rather than ending the parse.
                    If lstrInputLine.Trim.Length < 2 Then Continue Do

                    ' Each line with a "xxxxx:yyyyyyy" format is a setting name followed by its value.
                    Dim lintPosition As Integer = lstrInputLine.IndexOf(":")
                    ' The first non-blank line without a colon ends parsing with success, so
                    ' nothing after it is read.
                    If lintPosition < 0 Then
                        ' Not a valid settings line, no colon in it
                        sr.Close()
                        Return True
                    End If

                    ' The line is split on every colon. For "Company:AB:C" the value is "AB" and
                    ' the text after the second colon is dropped. Neither part is trimmed, so
                    ' "Company :X" does not match any case.
                    Dim lstrSetting As String = lstrInputLine.Split(":"c)(0)
                    Dim lstrValue As String = lstrInputLine.Split(":"c)(1)

                    Select Case lstrSetting
                        Case "Company"
                            mstrCompany = lstrValue
                            mintCompany = ConvertToNumber(lstrValue)

                        Case "Authorization"
                            mstrAuthorization = lstrValue

                        Case "DistributionCode"
                            mstrDistributionCode = lstrValue
                            ' The distribution, process and statement codes supply the first three
                            ' host numbers. They must come before ExpirationCode, which builds the
                            ' address from whatever values are held at that moment, 0 for any not
                            ' yet seen.
                            lintHost1 = ConvertToNumber(lstrValue)

                        Case "ProcessCode"
                            mstrProcessCode = lstrValue
                            lintHost2 = ConvertToNumber(lstrValue)

                        Case "StatementCode"
                            mstrStatementCode = lstrValue
                            lintHost3 = ConvertToNumber(lstrValue)

                        Case "ExpirationCode"
                            mstrExpirationCode = lstrValue
                            lintHost4 = ConvertToNumber(lstrValue)
                            ' Numbers n1, n2, n3 and n4 give "n1.n2.n3.n4". No range check is
                            ' made, so a code that converts above 255 still goes into the address
                            ' as is.
                            mstrCALRODORHost = lintHost1.ToString & "." & lintHost2.ToString & "." & lintHost3.ToString & "." & lintHost4.ToString

                        Case "InstallCode"
                            mstrInstallCode = lstrValue
                            ' Kept as text, without padding, so that PadLeft can pad it when the
                            ' confirm date is built.
                            lstrInstallCode = ConvertToNumber(lstrValue).ToString

                        Case "UpgradeCode"
                            mstrUpgradeCode = lstrValue
                            lstrUpgradeCode = CStr(ConvertToNumber(lstrValue))
                            Dim lintYear As Integer = Year(Today) - 2000
                            ' Built the moment UpgradeCode is read, from the install number held
                            ' at that point and the current year.
                            mdteExpiredConfirm = FormatCALRODORDateToDate("1" & lintYear.ToString & lstrInstallCode.PadLeft(2, "0"c) & lstrUpgradeCode.PadLeft(2, "0"c))

                        Case "ExpirationDate"
                            mstrExpirationDate = lstrValue
                            ' Any exception from the date conversion is caught by the inner
                            ' handler, which stops the loop with the fields read so far kept.
                            mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                        Case "WindowsLicense"
                            mstrLicWin = lstrValue

                        Case "AppleLicense"
                            mstrLicApp = lstrValue

                        Case "LabelPrinting"
                            mstrLPExpirationDate = lstrValue
                            mdteLPExpired = FormatCALRODORDateToDate(mstrLPExpirationDate)

                        Case "LPAuthCode"
                            ' Stored as given, with no numeric conversion.
                            mstrLicenseKey = lstrValue

                    End Select

                Catch ex As Exception
                    ' bad things happen, so jump the loop
                    Exit Do
                End Try
            Loop

            ' Reached both at the end of the file and after an exception on one line. Either way
            ' the fields already assigned stay, and the function returns True.
            sr.Close()

            Return True
        Catch ex As System.Exception
            ' The prefix tells callers the failure came from opening or reading the file, not from
            ' a setting value.
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a code string into an integer. The first character chooses one of three
    ''' letter-to-digit tables, each later character adds one decimal digit, and the digits are
    ''' joined and parsed with Val. Leading zero digits therefore disappear, and an empty string
    ''' gives 0. Any exception, including a result too large for Integer, gives 0 with the message
    ''' in mstrError.
    ''' </summary>
    Private Function ConvertToNumber(ByVal pstrCode As String) As Integer
        Try
            Dim lintNumber As Integer = 0
            Dim lintAsc As Integer = 0
            Dim lintLength As Integer = 0
            Dim lintLine As Integer
            Dim lintLevel As Integer = 0
            Dim lstrResult As String = ""
            Dim lstrValue As String = ""

            ' Increase the read line
            lintLength = pstrCode.Length
            ' The input is upper-cased before each character is read, so lower-case letters
            ' convert like capitals.
            For lintLine = 0 To lintLength - 1

                ' Store the next character for evaluation 
                lintAsc = Asc(pstrCode.ToUpper.Substring(lintLine, 1))

                ' Test on the very first pass in a folder file (Not matter which one) to determine the level and 
                ' store in the global variable. 
                If lintLine = 0 Then
                    ' The level is the first character's offset from "1" (ASCII 49): "1" gives 0,
                    ' "2" gives 1 and "3" gives 2. A level of 2 or less uses up the first
                    ' character without adding a digit. A larger offset, such as "4" or a letter,
                    ' resets the level to 0, and that character is then translated as a digit
                    ' itself. A character below "1" gives a negative level, and every later
                    ' character then falls to Case Else.
                    lintLevel = lintAsc - 49
                    If lintLevel <= 2 Then
                        'this is expected back, we only want 0,1,2 passed back as valid leves
                        Continue For
                    Else
                        lintLevel = 0
                    End If
                End If

                ' Letters in position 1 and 49 all have the same value and representation
                Select Case lintLevel
                    ' Every branch sets lintNumber, so no digit is carried over from the previous
                    ' character.
                    Case 0      ' Position 1 of each file name
                        Select Case lintAsc
                            Case 42
                                lintNumber = 0
                            Case 65
                                lintNumber = 1
                            Case 66
                                lintNumber = 2
                            Case 67
                                lintNumber = 3
                            Case 68
                                lintNumber = 4
                            Case 69
                                lintNumber = 5
                            Case 70
                                lintNumber = 6
                            Case 71
                                lintNumber = 7
                            Case 72
                                lintNumber = 8
                            Case 73
                                lintNumber = 9
                            Case 74
                                lintNumber = 1
                            Case 75
                                lintNumber = 2
                            Case 76
                                lintNumber = 3
                            Case 77
                                lintNumber = 4
                            Case 78
                                lintNumber = 5
                            Case 79
                                lintNumber = 6
                            Case 80
                                lintNumber = 7
                            Case 81
                                lintNumber = 8
                            Case 82
                                lintNumber = 9
                            Case 83
                                lintNumber = 1
                            Case 84
                                lintNumber = 2
                            Case 85
                                lintNumber = 3
                            Case 86
                                lintNumber = 4
                            Case 87
                                lintNumber = 5
                            Case 88
                                lintNumber = 6
                            Case 89
                                lintNumber = 7
                            Case 90
                                lintNumber = 8
                            Case 48
                                lintNumber = 9
                            ' A character missing from the table still adds the digit 0 rather
                            ' than raising an error.
                            Case Else
                                lintNumber = 0
                        End Select
                    ' This table and the next accept fewer characters than level 0; anything else
                    ' gives 0.
                    Case 1      ' Position 49 of each file name
                        Select Case lintAsc
                            Case 42
                                lintNumber = 0
                            Case 74
                                lintNumber = 1
                            Case 75
                                lintNumber = 2
                            Case 76
                                lintNumber = 3
                            Case 77
                                lintNumber = 4
                            Case 78
                                lintNumber = 5
                            Case 79
                                lintNumber = 6
                            Case 80
                                lintNumber = 7
                            Case 81
                                lintNumber = 8
                            Case 82
                                lintNumber = 9
                            Case Else
                                lintNumber = 0
                        End Select
                    Case 2  ' Position 97 of each file name
                        Select Case lintAsc
                            Case 42
                                lintNumber = 0
                            Case 83
                                lintNumber = 1
                            Case 84
                                lintNumber = 2
                            Case 85
                                lintNumber = 3
                            Case 86
                                lintNumber = 4
                            Case 87
                                lintNumber = 5
                            Case 88
                                lintNumber = 6
                            Case 89
                                lintNumber = 7
                            Case 90
                                lintNumber = 8
                            Case 48
                                lintNumber = 9
                            Case Else
                                lintNumber = 0
                        End Select
                    Case Else
                        lintNumber = 0
                End Select

                ' store each digit into a string
                If lstrResult.Length = 0 Then
                    lstrResult = lintNumber.ToString
                    lstrValue = lstrResult
                Else
                    lstrValue = lstrResult & lintNumber.ToString
                    lstrResult = lstrValue.ToString
                End If

            Next
            ' The string holds only digits, so Val reads all of it. CInt then throws for values
            ' beyond Integer range, which the catch turns into 0.
            Return CInt(Val(lstrValue))
        Catch ex As System.Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Serves both the auth site and the host. It returns the control's Disconnect result and sets
    ''' mstrError only when Disconnect throws.
    ''' </summary>
    Private Function DisconnectFromHost() As Boolean
        Try
            Return mftp.Disconnect()
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of ConnectToAuthSite for the host that holds the DEVICES, COPY and OUT
    ''' directories. It dials mstrCALRODORHost with the fixed host login and takes passive mode from
    ''' mblnPassive. Port, timeout and SSL are chosen by the same rules.
    ''' </summary>
    Private Function ConnectToHostSite() As Boolean
        Try
            ' Holds its initial address until one of the authorization calls has loaded settings.
            mftp.Hostname = mstrCALRODORHost
            mftp.Username = mstrCALRODORUser
            mftp.Password = mstrCALRODORPass
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf

            If mblnPassive Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If

            mftp.KeepSessionLog = True

            If Val(mstrPort) = 0 Then
                If mblnEnableSSL = True Then
                    mftp.Port = 990
                Else
                    mftp.Port = 21
                End If
            Else
                mftp.Port = CInt(mstrPort)
            End If

            mstrMessage &= "...on port: " & mftp.Port & vbCrLf

            Try
                mftp.ConnectTimeout = CInt(Val(mstrCnnTimeout) / 1000)
            Catch ex As Exception
            End Try

            ' implicit SSL is used, AUTH TLS stays off
            If mblnEnableSSL Then
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf

                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If

            ' The connect result is returned directly; on False the caller's log becomes the error
            ' text.
            Return mftp.Connect()
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

    '-------------------------------------------- FTP OPERATIONS -------------------------------------------------

#Region " Users Settings "

    ''' <summary>
    ''' Lists the *.DAT files in the host's DEVICES directory into pdt, one row per file with Name
    ''' and Date. pdt must already have those columns, and rows are appended to whatever it already
    ''' holds.
    ''' </summary>
    Public Function GetUsers(ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Connects to the host loaded by authorization, not the auth site.
            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' A failed load closes the session before throwing; a failed connect skips that
            ' because there is no session to close.
            If LoadDeviceTable(pdt) = True Then
                mstrMessage &= "users loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to load users." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The relative path "DEVICES" is resolved from the session's current directory. That is the
    ''' login directory, because each public call opens a fresh connection just before calling its
    ''' worker.
    ''' </summary>
    Private Function LoadDeviceTable(ByRef pdt As DataTable) As Boolean
        Try
            Dim lblnSuccess As Boolean = True
            Dim lstrRemoteDirectory As String

            lstrRemoteDirectory = "DEVICES"
            lblnSuccess = mftp.ChangeRemoteDir(lstrRemoteDirectory)
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess
            End If

            ' Do this now instead
            mstrMessage &= "Downloading user files..." & vbCrLf
            ' The pattern has to be set before NumFilesAndDirs is read, since that listing is
            ' filtered by it.
            mftp.ListPattern = "*.DAT"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf

            Dim i As Long = 0
            Dim lintFiles As Long = 0

            'Get number of files and directories:
            Dim lintCount As Long = mftp.NumFilesAndDirs

            ' A negative count signals a listing failure. Exit Function then returns False, the
            ' default of the unassigned result, while mstrError stays empty.
            If lintCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            End If

            Dim lrowNew As DataRow

            ' A count of zero skips the loop and still returns True, leaving pdt unchanged.
            If lintCount > 0 Then
                'Loop through each file and directory and display information:

                lintFiles = 0
                For i = 0 To lintCount - 1
                    ' Directories that match the pattern are skipped, so lintFiles can end up
                    ' below lintCount.
                    If mftp.GetIsDirectory(CInt(i)) <> True Then
                        lintFiles += 1
                        lrowNew = pdt.NewRow
                        ' Throws if pdt lacks the column; the outer catch turns that into False
                        ' with the message in mstrError.
                        lrowNew.Item("Name") = mftp.GetFilename(CInt(i))
                        lrowNew.Item("Date") = mftp.GetLastModifiedTime(CInt(i))
                        pdt.Rows.Add(lrowNew)
                    End If
                Next
                mstrMessageDetail &= "Total number of users = " & lintFiles & vbCrLf

            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes a DAT file and its matching INI file from DEVICES on the host. pstrUser is used
    ''' unchanged as the remote file name, so it must include its extension.
    ''' </summary>
    Public Function DeleteUser(ByVal pstrUser As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control component
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' On failure the session is closed before throwing, so the next call starts with a
            ' fresh connection.
            If DeleteRemoteUser(pstrUser) = True Then
                mstrMessage &= "user account deleted." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to delete user account." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The DAT delete must succeed for the call to succeed. The INI delete result is discarded, so
    ''' a missing INI file does not fail it.
    ''' </summary>
    Private Function DeleteRemoteUser(ByVal pstrFilename As String) As Boolean
        Try
            Dim lblnResult As Boolean = True

            lblnResult = mftp.ChangeRemoteDir("DEVICES")
            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            ' Delete the dat file
            lblnResult = mftp.DeleteRemoteFile(pstrFilename)

            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            ' Delete the ini file
            Try
                ' Example: "1234567.DAT" also removes "1234567.INI". Only an upper-case ".DAT" is
                ' replaced, so other names are passed through unchanged.
                lblnResult = mftp.DeleteRemoteFile(pstrFilename.Replace(".DAT", ".INI"))
            Catch ex As Exception
                ' No INI file
            End Try


            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region " Orders "

    ' Load all orders
    Public Function GetOrders(ByRef pdt As DataTable) As Boolean
        ' Lists every file in the host's COPY directory into pdt with Order and Created values.
        ' pdt must already have those two columns; the per-user overload adds them itself.
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Calls the overload without a user, whose pattern is *.*.
            If LoadOrdersTable(pdt) = True Then
                mstrMessage &= "orders loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    'Load orders by user
    Public Function GetOrders(ByVal pstrUser As String, ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Removes the extension, so a DAT file name such as "1234567.DAT" becomes the prefix
            ' "1234567" for the COPY listing pattern.
            pstrUser = pstrUser.Replace(".DAT", "")
            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Rows for the user are appended to pdt; rows already in it are kept.
            If LoadOrdersTable(pstrUser, pdt) = True Then
                mstrMessage &= "orders loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Load all order files
    Private Function LoadOrdersTable(ByRef pdt As DataTable) As Boolean
        ' Same listing loop as LoadDeviceTable, run over COPY with the *.* pattern and recording
        ' creation time instead of last-modified time.
        Try
            Dim lblnSuccess As Boolean = True

            lblnSuccess = mftp.ChangeRemoteDir("COPY")
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess      'no valid file to load
            End If

            ' Do this now instead
            mstrMessage &= "Downloading order files..." & vbCrLf
            mftp.ListPattern = "*.*"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf

            Dim i As Long = 0
            Dim lintFiles As Long = 0

            'Get number of files and directories:
            Dim lintCount As Long = mftp.NumFilesAndDirs

            ' As in the other loaders, a failed listing returns the default False with mstrError
            ' left empty.
            If lintCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            End If

            Dim lrowNew As DataRow

            If lintCount > 0 Then
                'Loop through each file and directory and display information:

                lintFiles = 0
                For i = 0 To lintCount - 1
                    If mftp.GetIsDirectory(CInt(i)) <> True Then
                        lintFiles += 1
                        lrowNew = pdt.NewRow
                        lrowNew.Item("Order") = mftp.GetFilename(CInt(i))
                        lrowNew.Item("Created") = mftp.GetCreateTime(CInt(i))
                        pdt.Rows.Add(lrowNew)
                    End If
                Next
                mstrMessageDetail &= "Total number of orders = " & lintFiles & vbCrLf

            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds Order and Created only when pdt has no columns at all. A table that already has other
    ''' columns must include these two, or the row assignments throw and the result is False.
    ''' </summary>
    Private Function LoadOrdersTable(ByVal pstrUser As String, ByRef pdt As DataTable) As Boolean
        Try

            ' First try to see if the columns are already established in the datatable, if not add them.
            Try

                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Order")
                    pdt.Columns.Add("Created")
                End If

            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try

            Dim lblnSuccess As Boolean = True

            lblnSuccess = mftp.ChangeRemoteDir("COPY")
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess      'no valid file to load
            End If

            ' Do this now instead
            mstrMessage &= "Downloading order files..." & vbCrLf
            ' Example: user "1234567" lists "1234567.*", so only file names made of that code, a
            ' dot and an extension are matched.
            mftp.ListPattern = pstrUser & ".*"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf

            Dim i As Long = 0
            Dim lintFiles As Long = 0

            'Get number of files and directories:
            Dim lintCount As Long = mftp.NumFilesAndDirs

            If lintCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            End If

            Dim lrowNew As DataRow

            If lintCount > 0 Then
                'Loop through each file and directory and display information:

                lintFiles = 0
                For i = 0 To lintCount - 1
                    If mftp.GetIsDirectory(CInt(i)) <> True Then
                        lintFiles += 1
                        lrowNew = pdt.NewRow
                        lrowNew.Item("Order") = mftp.GetFilename(CInt(i))
                        lrowNew.Item("Created") = mftp.GetCreateTime(CInt(i))
                        pdt.Rows.Add(lrowNew)
                    End If
                Next
                mstrMessageDetail &= "Total number of orders = " & lintFiles & vbCrLf

            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
 
#End Region

#Region " Hosts Settings "

    ''' <summary>
    ''' Lists the *.INI files in DEVICES into pdt with Name and Date, columns that pdt must already
    ''' have.
    ''' </summary>
    Public Function GetINIFiles(ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Rows are appended, so calling this twice on the same table lists each INI file
            ' twice.
            If LoadINITable(pdt) = True Then
                mstrMessage &= "INI files loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to load INI files." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Differs from LoadDeviceTable only in its *.INI list pattern.
    ''' </summary>
    Private Function LoadINITable(ByRef pdt As DataTable) As Boolean
        Try
            Dim lblnSuccess As Boolean = True
            Dim lstrRemoteDirectory As String

            lstrRemoteDirectory = "DEVICES"
            lblnSuccess = mftp.ChangeRemoteDir(lstrRemoteDirectory)
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess
            End If

            ' Do this now instead
            mstrMessage &= "Downloading INI files..." & vbCrLf
            mftp.ListPattern = "*.INI"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf

            Dim i As Long = 0
            Dim lintFiles As Long = 0

            'Get number of files and directories:
            Dim lintCount As Long = mftp.NumFilesAndDirs

            If lintCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            End If

            Dim lrowNew As DataRow

            If lintCount > 0 Then
                'Loop through each file and directory and display information:

                lintFiles = 0
                For i = 0 To lintCount - 1
                    If mftp.GetIsDirectory(CInt(i)) <> True Then
                        lintFiles += 1
                        lrowNew = pdt.NewRow
                        lrowNew.Item("Name") = mftp.GetFilename(CInt(i))
                        lrowNew.Item("Date") = mftp.GetLastModifiedTime(CInt(i))
                        pdt.Rows.Add(lrowNew)
                    End If
                Next
                mstrMessageDetail &= "Total number of users = " & lintFiles & vbCrLf

            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Load a custom ini files
    Public Function GetCustomINIFile(ByVal pstrFile As String, _
                                     ByRef pdt As DataTable, _
                                     ByRef pdtDetail As DataTable) As Boolean
        ' Downloads one INI file from DEVICES, parses it into pdtDetail and, after a successful
        ' parse, appends the file's name to pdt. A .DAT name may be passed, because it is first
        ' turned into the matching .INI name.
        Try

            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Example: "1234567.DAT" becomes "1234567.INI"; a name already ending in ".INI" is
            ' left unchanged.
            pstrFile = pstrFile.Replace(".DAT", ".INI")

            Dim lrowNew As DataRow

            ' First try to see if the columns are already established in the datatable, if not add them.
            Try

                ' Column setup runs before connecting, so a column problem returns False without
                ' any network traffic.
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Name")
                End If

            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try


            ' Initialize FTP control component
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If LoadCustomINIFile(pstrFile, pdtDetail) = True Then
                ' pdt gets a row only after the parse succeeded, so it records the INI files that
                ' produced rows in pdtDetail. Repeated calls append again to both tables.
                lrowNew = pdt.NewRow
                lrowNew.Item("Name") = pstrFile
                pdt.Rows.Add(lrowNew)
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to load custom INI file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Load a custom ini files
    Private Function LoadCustomINIFile(ByVal pstrFilename As String, _
                                        ByRef pdt As DataTable) As Boolean
        ' Copies the remote file into mstrPath under the same name, parses the copy into pdt, and
        ' deletes the copy after a successful parse. After a failed parse the local copy stays on
        ' disk.
        Try
            Dim lblnSuccess As Boolean = True
            Dim lstrLocal As String
            Dim lstrRemote As String

            ' First try to see if the columns are already established in the datatable, if not add them.
            Try

                ' Adds all four columns only when pdt has none. Passing the same table again
                ' reuses its columns and appends more rows.
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Group")
                    pdt.Columns.Add("Setting")
                    pdt.Columns.Add("Value")
                    pdt.Columns.Add("Value2")
                End If

            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try


            lblnSuccess = mftp.ChangeRemoteDir("DEVICES")
            If lblnSuccess = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnSuccess      'no valid file to load
            End If

            ' Example: "1234567.INI" downloads to mstrPath & "\1234567.INI".
            lstrLocal = mstrPath & "\" & pstrFilename
            lstrRemote = pstrFilename
            ' This downloads the file from the FTP source to the local CALRODOR folder on C:\
            lblnSuccess = mftp.GetFile(lstrRemote, lstrLocal)
            If lblnSuccess = False Then
                ' No log line is added here; the caller copies LastErrorText into
                ' strMessageDetail.
                Return lblnSuccess      'no valid file to load
            End If

            ' Now check the file was saved locally
            If File.Exists(lstrLocal) = True Then
                ' Now load up this file
                lblnSuccess = InternalLoadCustomINIFile(lstrLocal, pdt)

                If lblnSuccess = True Then
                    ' file loaded, remove the local copy
                    File.Delete(lstrLocal)
                    ' The jump only leads to the final Return True.
                    GoTo SuccessFinishI
                Else
                    ' Here we want the error message
                    Return False
                End If
            Else
                ' File does not exists
                Return False
            End If

SuccessFinishI:
            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses an INI-style file whose sections begin with a bracketed header and whose entries are
    ''' "^"-separated fields. Each entry becomes one pdt row holding the current section number, the
    ''' first field as Setting and the next two as Value and Value2.
    ''' </summary>
    Private Function InternalLoadCustomINIFile(ByVal pstrPathFile As String, ByRef pdt As DataTable) As Boolean
        Try
            Dim lstrInputLine As String = ""
            Dim lintLevel As Integer = 0
            Dim lstrChar As String = ""
            Dim lstrGroup As String = ""

            ' get input file
            Dim sr As StreamReader = File.OpenText(pstrPathFile)

            ' initialize for loop
            Dim lintGroup As Integer = 0
            Dim lrowNew As DataRow
            Do While sr.Peek() <> -1
                lintLevel = 0
                lstrInputLine = sr.ReadLine()

                Try

                    If lstrInputLine.Trim.Length < 2 Then Continue Do

                    ' Sections are recognised by their first two characters only. Any header
                    ' beginning "[H" counts as Host, and the "[" must be in the first column for
                    ' the line to count as a header.
                    lstrGroup = lstrInputLine.Substring(0, 2)

                    Select Case lstrGroup
                        Case "[H"
                            ' [Host]
                            lintGroup = genuINIGroup.inteINIHost
                            Continue Do
                        Case "[M"
                            ' [Mode]
                            lintGroup = genuINIGroup.inteINIMode
                            Continue Do
                        Case "[C"
                            ' [Certain]
                            lintGroup = genuINIGroup.inteINIDevice
                            Continue Do
                        Case "[L"
                            ' [Library]
                            lintGroup = genuINIGroup.inteINILibrary
                            Continue Do
                        Case "[S"
                            ' [SHeets]
                            lintGroup = genuINIGroup.inteINISheets
                            Continue Do
                        Case "[V"
                            ' [Versions]
                            lintGroup = genuINIGroup.inteINIVersions
                            Continue Do
                        ' Lines before the first recognised header are dropped. After that, any
                        ' other line is stored as an entry under the current section, including an
                        ' unrecognised "[X" header.
                        Case Else
                            ' If group is zero then we have not hit our initial group flag yet.
                            If lintGroup = genuINIGroup.inteINIInvalid Then Continue Do
                    End Select

                    Dim lintPosition As Integer = lstrInputLine.IndexOf("^")

                    Dim lstrSetting As String = ""
                    Try
                        ' Example: "Port^21" gives Setting "Port", Value "21" and Value2 "". A
                        ' line without "^" becomes a Setting with empty values, and fields after
                        ' the third are ignored.
                        lstrSetting = lstrInputLine.Split("^"c)(0)
                    Catch ex As Exception
                        lstrSetting = lstrInputLine
                    End Try

                    Dim lstrValue As String = ""
                    Try
                        lstrValue = lstrInputLine.Split("^"c)(1)
                    Catch ex As Exception
                        lstrValue = ""
                    End Try

                    Dim lstrValue2 As String = ""
                    Try
                        lstrValue2 = lstrInputLine.Split("^"c)(2)
                    Catch ex As Exception
                        lstrValue2 = ""
                    End Try


                    ' Process the data into a table
                    lrowNew = pdt.NewRow
                    ' Columns created by LoadCustomINIFile have the default String type, so the
                    ' section number is stored as text, for example "1" for Host.
                    lrowNew.Item("Group") = lintGroup
                    lrowNew.Item("Setting") = lstrSetting
                    lrowNew.Item("Value") = lstrValue
                    lrowNew.Item("Value2") = lstrValue2
                    pdt.Rows.Add(lrowNew)

                Catch ex As Exception
                    ' bad things happen, so jump the loop
                    Exit Do
                End Try
            Loop

            ' Reached at the end of the file or after a line that threw. Rows added so far stay in
            ' pdt, and the result is still True.
            sr.Close()

            Return True
        Catch ex As System.Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes exactly the named file from DEVICES. Unlike DeleteUser, it changes no extension and
    ''' removes no companion file.
    ''' </summary>
    Public Function DeleteCustomINIFile(ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""


            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            ' Success and failure are logged with the same texts DeleteUser uses.
            If DeleteINIFile(pstrFile) = True Then
                mstrMessage &= "user account deleted." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to delete user account." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A failed delete appends LastErrorText to the log and returns False; the caller then
    ''' disconnects and throws.
    ''' </summary>
    Private Function DeleteINIFile(ByVal pstrFilename As String) As Boolean
        Try
            Dim lblnResult As Boolean = True

            lblnResult = mftp.ChangeRemoteDir("DEVICES")
            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            ' Delete the file
            lblnResult = mftp.DeleteRemoteFile(pstrFilename)

            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads the local file pstrPathFile into DEVICES under the remote name pstrFile, using the
    ''' same unlock, connect, work and disconnect sequence as the other host operations.
    ''' </summary>
    Public Function PublishINIFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If PutINIFile(pstrPathFile, pstrFile) = True Then
                mstrMessage &= "file published." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to publish file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If


            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' PutFile takes the local path first and the remote name second. The remote name is taken
    ''' relative to DEVICES after the directory change.
    ''' </summary>
    Private Function PutINIFile(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Try
            Dim lblnResult As Boolean = True

            lblnResult = mftp.ChangeRemoteDir("DEVICES")
            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            ' Put the file
            lblnResult = mftp.PutFile(pstrPathFile, pstrFilename)

            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region " Special Publishing "

    ''' <summary>
    ''' Same sequence as PublishINIFile but aimed at the OUT directory; the worker also shows a
    ''' message box when the upload fails.
    ''' </summary>
    Public Function PublishFileInOUT(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Initialize FTP control
            If mftp Is Nothing Then
                mftp = New Chilkat.Ftp2
            End If

            ' Unlock the component
            If UnlockComponent() = True Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If ConnectToHostSite() = True Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            If PutFileInOUT(pstrPathFile, pstrFile) = True Then
                mstrMessage &= "file published." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to publish file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New System.Exception(mstrMessage)
            End If

            ' Leaving this site
            If DisconnectFromHost() = True Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                ' Error message already loaded into strError
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New System.Exception(mstrMessage)
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function PutFileInOUT(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Try
            Dim lblnResult As Boolean = True

            ' OUT is resolved from the login directory of the fresh session, just as DEVICES is
            ' elsewhere.
            lblnResult = mftp.ChangeRemoteDir("OUT")
            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return lblnResult
            End If

            ' Put the file
            lblnResult = mftp.PutFile(pstrPathFile, pstrFilename)

            If lblnResult = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                ' The message box blocks until the user dismisses it. Its text is the whole
                ' accumulated log, ending with the control's LastErrorText.
                MsgBox(mstrMessage)
                Return lblnResult
            End If

            Return True
        Catch ex As System.Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

End Class
