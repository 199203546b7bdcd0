' Shared module state and helpers: lazily created events and settings objects, sentinel "null"
' values, conversion between Date and a seven-character century-plus-YYMMDD string, combo-box
' loaders, parallel column lists, and barcode lookup. Barcode resolution starts in
' FindViaCALRODORLogic. It normalises the scan and, by its length, tries candidate codes through
' FindViaCALRODORLogicBC (scans file, then items file) and FindViaCALRODORLogicITM (items file
' directly). ExpandUPC and CalculateCheckDigit build those candidates. Each lookup reaches its
' data through objSettings, so the first call loads the settings. The loaders and lookups catch
' exceptions, store the message in a private error string, and return False or an empty value.
Imports System.Windows.Forms
Imports System.IO

Module modDACglobals
    ''' <summary>
    ''' gstrError collects failures from settings loading, the combo loaders and RecursiveDelete;
    ''' mstrError collects failures from the barcode and test-code functions.
    ''' </summary>
    Private gstrError As String = ""
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Public gstrInstallPath As String = System.AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' The data folder: C:\CALRODOR on Windows, the CALRODOR folder of the user's home elsewhere.
    ''' </summary>
    Public gstrCALRODORPath As String = If(Path.DirectorySeparatorChar = "\"c, "C:\CALRODOR", Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "/CALRODOR")
    Public gstrAppName As String = "" + gstrAppName + ""  ' #Replace ProductName
    Public gstrDistributorName As String = "Distributor Name"
    Public Const gintFormMarginX As Integer = 20
    Public Const gintFormMarginY As Integer = 90

    ''' <summary>
    ''' Created on first read and then reused, so every caller shares one events object.
    ''' </summary>
    Public ReadOnly Property objEvents() As clsCALRODOREvents
        Get
            If gobjEvents Is Nothing Then
                gobjEvents = New clsCALRODOREvents
            End If
            Return gobjEvents
        End Get
    End Property
    Private gobjEvents As clsCALRODOREvents
    ''' <summary>
    ''' Loaded on first read. A failed LoadSettings only copies its strError into gstrError; the
    ''' object is still kept and returned, so later reads do not retry the load. Assigning
    ''' gobjSettings directly skips LoadSettings entirely.
    ''' </summary>
    Public ReadOnly Property objSettings() As clsCALRODORExpressSettings
        Get
            If gobjSettings Is Nothing Then
                gobjSettings = New clsCALRODORExpressSettings
                If Not gobjSettings.LoadSettings Then
                    gstrError = gobjSettings.strError
                End If
            End If
            Return gobjSettings
        End Get
    End Property
    Public gobjSettings As clsCALRODORExpressSettings


    ''' <summary>
    ''' Opens a document with the program registered for its type. Mono's Process.Start does not hand
    ''' a document on to xdg-open, so there xdg-open is started directly.
    ''' </summary>
    Public Sub OpenDocument(ByVal pstrFile As String)
        ' The separator test serves as the Windows check; only there is the bare file name handed
        ' to Process.Start.
        If Path.DirectorySeparatorChar = "\"c Then
            Process.Start(pstrFile)
        Else
            ' Backslashes become forward slashes, and the path is wrapped in quotes so a name with
            ' spaces reaches xdg-open as one argument.
            Process.Start(New ProcessStartInfo("xdg-open", """" & pstrFile.Replace("\", "/") & """") With {.UseShellExecute = False})
        End If
    End Sub

    Public Property dateToExpire() As Date
        Get
            Return gdateToExpire
        End Get
        Set(ByVal Value As Date)
            gdateToExpire = Value
        End Set
    End Property
    Private gdateToExpire As Date = "9/30/2050"

    ''' <summary>
    ''' Sentinel for "no date"; FormatCALRODORDateToDate returns it for short, null or unparseable
    ''' input.
    ''' </summary>
    Public ReadOnly Property dteNull() As Date
        Get
            Return gdteNull
        End Get
    End Property
    Private gdteNull As Date = "1/1/1900"

    Public ReadOnly Property dblNull() As Double
        Get
            Return gdblNull
        End Get
    End Property
    Private gdblNull As Double = -0.01

    ''' <summary>
    ''' Sentinel string; FindViaCALRODORLogicBC and FindItemInItemsFile compare item numbers against
    ''' it to detect a miss.
    ''' </summary>
    Public ReadOnly Property strNull() As String
        Get
            Return gstrNull
        End Get
    End Property
    Private gstrNull As String = ":NULL:"

    ''' <summary>
    ''' The entry count comes from splitting strWarehouses on commas, while each entry is read back
    ''' through strWarehouse(index). For example, "W1,W2" adds two items and selects the first. A
    ''' blank list leaves the box empty with no selection and still returns True; any exception goes
    ''' to gstrError and returns False.
    ''' </summary>
    Public Function LoadWarehouseCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        Dim intCount As Integer

        Try
            pcbo.Items.Clear()

            If objSettings.strWarehouses.Trim.Length > 0 Then
                For intCount = 0 To CInt(objSettings.strWarehouses.Split(",").Length - 1)
                    pcbo.Items.Add(objSettings.strWarehouse(intCount))
                Next
                pcbo.SelectedIndex = 0
            End If

            Return True
        Catch e As Exception
            gstrError = e.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts True, so the first load is expected; LoadOrderTypesCBO clears it after a successful
    ''' load, and other code can set it to ask for a reload.
    ''' </summary>
    Public Property blnOrderTypesChanged() As Boolean
        Get
            Return gblnOrderTypesChanged
        End Get
        Set(ByVal Value As Boolean)
            gblnOrderTypesChanged = Value
        End Set
    End Property
    Private gblnOrderTypesChanged As Boolean = True

    ''' <summary>
    ''' "Order" is always index 0, and each optional type is appended only when its setting allows
    ''' it, so later indices shift with the settings. The one-letter default (C, L, A, P, R) selects
    ''' its entry only if that entry was added; otherwise index 0 stays. Example: credits off,
    ''' labels on, default "L" gives Order, Labels and selects index 1.
    ''' </summary>
    Public Function LoadOrderTypesCBO(ByRef pcbo As ComboBox, ByVal pstrDefaultType As String) As Boolean
        Dim intYes As Integer = 0

        Try
            pcbo.Items.Clear()
            pcbo.Items.Add("Order")
            If objSettings.blnAllowCR Then
                pcbo.Items.Add("Credit")
                If pstrDefaultType = "C" Then intYes = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowLabels Then
                pcbo.Items.Add("Labels")
                If pstrDefaultType = "L" Then intYes = pcbo.Items.Count - 1
            End If
            If objSettings.strLabelServer.Trim.Length > 0 Then
                pcbo.Items.Add("Auto Labels")
                If pstrDefaultType = "A" Then intYes = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowPrebooks Then
                pcbo.Items.Add("Pre-book")
                If pstrDefaultType = "P" Then intYes = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowRetailInv Then
                pcbo.Items.Add("Retail Inventory")
                If pstrDefaultType = "R" Then intYes = pcbo.Items.Count - 1
            End If
            ' intYes starts at 0 and is only ever set to a count minus one right after an Add, so
            ' this test passes and some entry is always selected.
            If intYes >= 0 Then pcbo.SelectedIndex = intYes

            gblnOrderTypesChanged = False
            Return True
        Catch e As Exception
            gstrError = e.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the first enumScanType.inteCount names from mstrScanTypes, so entry i of the box
    ''' matches enumScanType value i and SelectedIndex can be cast to the enum.
    ''' </summary>
    Public Function LoadScanTypesCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            pcbo.Items.Clear()
            For intIter As Integer = 0 To enumScanType.inteCount - 1
                pcbo.Items.Add(mstrScanTypes.Split(",")(intIter))
            Next
            pcbo.SelectedIndex = 0
            Return True
        Catch e As Exception
            gstrError = e.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Must stay in the same order as enumScanType; a new scanner needs both a name here and an
    ''' enum member placed before inteCount.
    ''' </summary>
    Private mstrScanTypes As String = "Opticon 2001,Text File,CSV File,Symbol CS1504,CDR Text File,Telxon,Opticon OPL9728,Motorola CS3070"

    Public Enum genuEventLog
        inteDEStarted = 100
        inteDEUpload = 200
        inteDEDownload = 300
        inteDEWarning = 400
        inteDEError = 500
        inteDEMessage = 600
        inteDEStopped = 900
    End Enum

    ''' <summary>
    ''' Six characters are read as YYMMDD. Seven or more are read as one leading century character
    ''' followed by YYMMDD, and anything past the seventh is ignored. The pieces are rearranged to
    ''' MM/DD/YY and parsed with CDate, so the current culture's date order and two-digit-year rule
    ''' decide the result. Example: "1240315" becomes "03/15/24".
    ''' </summary>
    Public Function FormatCALRODORDateToDate(ByVal pstrDate As String) As Date
        Dim dteReturn As Date = gdteNull
        Dim strDate As String = ""
        Try
            If pstrDate.Length < 6 Then Return gdteNull
            If pstrDate.Length < 7 Then
                strDate = Mid(pstrDate, 3, 2)
                strDate &= "/" & Mid(pstrDate, 5, 2)
                strDate &= "/" & Mid(pstrDate, 1, 2)
                dteReturn = CDate(strDate)
                Return dteReturn
            Else
                strDate = Mid(pstrDate, 4, 2)
                strDate &= "/" & Mid(pstrDate, 6, 2)
                strDate &= "/" & Mid(pstrDate, 2, 2)
                dteReturn = CDate(strDate)
                Return dteReturn
            End If
        Catch e As Exception
            Return dteReturn
        End Try

    End Function


    ''' <summary>
    ''' Always writes century character "1", then YYMMDD. Example: 15 March 2024 gives "1240315",
    ''' which FormatCALRODORDateToDate reads back.
    ''' </summary>
    Public Function FormatDateToCALRODORDate(ByVal pDate As Date) As String
        Dim stringreturn As String = ""
        Try
            stringreturn = "1" ' '  For YYYY or Century
            ' Characters 3 and 4 of the year text are its last two digits for any four-digit year.
            stringreturn &= Mid(Year(pDate).ToString, 3, 2)
            ' Month and day are zero-padded to two digits, so the result is always seven
            ' characters.
            If Month(pDate) > 9 Then
                stringreturn &= Month(pDate).ToString
            Else
                stringreturn &= "0" & Month(pDate).ToString
            End If
            If DatePart(DateInterval.Day, pDate) > 9 Then
                stringreturn &= DatePart(DateInterval.Day, pDate).ToString
            Else
                stringreturn &= "0" & DatePart(DateInterval.Day, pDate).ToString
            End If
            Return stringreturn
        Catch e As Exception
            Return stringreturn
        End Try

    End Function

    ''' <summary>
    ''' Each value is a position in strIDTColumn and strIDTColumnLength; inteColCount is 29, the
    ''' number of entries in each list.
    ''' </summary>
    Public Enum enumIDTColumns
        inteColTopic
        inteColWhseCd
        inteColItem
        inteColItemDesc
        inteColUM1
        inteColUM2
        inteColUM3
        inteColUM4
        inteColU1ss
        inteColU2ss
        inteColU3ss
        inteColU4ss
        inteColQM1
        inteColQM2
        inteColQM3
        inteColQM4
        inteColUPC1
        inteColUPC2
        inteColUPC3
        inteColUPC4
        inteColRtlPakDesc
        inteColGuaranteedReturn
        inteColSubItem
        inteColQOH1
        inteColQOH2
        inteColQOH3
        inteColQOH4
        inteColItemStatus
        inteColStdSell
        inteColCount
    End Enum
    ''' <summary>
    ''' Same scheme for the four-entry lists: values index strBDTColumn and strBDTColumnLength, and
    ''' inteColCount is 4.
    ''' </summary>
    Public Enum enumBDTColumns
        inteColTopic
        inteColItem
        inteColRtlPakDesc
        inteColPrice
        inteColCount
    End Enum

    ''' <summary>
    ''' Names and lengths are parallel comma lists. Any edit must be mirrored in the other list and
    ''' in enumIDTColumns, or a read by enum index picks the wrong entry or runs past the end.
    ''' </summary>
    Public strIDTColumns As String = "Topic,WhseCd,ItemNum,ItemDesc,UM1,UM2,UM3,UM4,U1ss,U2ss,U3ss,U4ss,QM1,QM2,QM3,QM4,UPC1,UPC2,UPC3,UPC4,RtlPakDesc,GauranteedRet,SubItem,QOH1,QOH2,QOH3,QOH4,ItemStatus,StdSell"
    Public strIDTColumn() As String = strIDTColumns.Split(",")
    Public strIDTColumnLengths As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1"
    Public strIDTColumnLength() As String = strIDTColumnLengths.Split(",")

    Public strBDTColumns As String = "Topic,ItemNum,RtlPakDesc,Price"
    Public strBDTColumn() As String = strBDTColumns.Split(",")
    Public strBDTColumnLengths As String = "1,6,10,8"
    Public strBDTColumnLength() As String = strBDTColumnLengths.Split(",")

    ''' <summary>
    ''' Deletes the files matching pstrBegins in pstrDirectory itself; GetFiles is called without a
    ''' search option, so subfolders are not visited. A file that fails to delete is skipped, and
    ''' the result is still True with a success message in gstrError. A missing directory raises an
    ''' exception, which is caught, and returns False with the message in gstrError.
    ''' </summary>
    Public Function RecursiveDelete(ByVal pstrDirectory As String, Optional ByVal pstrBegins As String = "*") As Boolean
        Dim blnReturn As Boolean = False
        Dim strFile As String
        Dim strFiles() As String
        Try
            If Not System.IO.Directory.Exists(pstrDirectory) Then
                blnReturn = False
                Throw New DirectoryNotFoundException(pstrDirectory & " cannot be found! Please retry your request")
            End If
            strFiles = System.IO.Directory.GetFiles(pstrDirectory, pstrBegins)
            For Each strFile In strFiles
                Try
                    File.Delete(strFile)
                Catch e As Exception
                    '   Could not delete this file!
                End Try
            Next
            blnReturn = True
            gstrError = "All files deleted successfully!"
        Catch e As Exception
            blnReturn = False
            gstrError = e.Message
        End Try
        Return blnReturn
    End Function

    Public Enum enumScanType
        inteOpticon2001
        inteTextFile
        inteCSVFile
        inteCS1504
        inteCDRTextFile
        inteTelxon
        inteOPL9728
        inteCS3070
        inteCount
    End Enum

    ''' <summary>
    ''' The test strings cover each length branch of FindViaCALRODORLogic. An ID outside 1 to 14 returns
    ''' "".
    ''' </summary>
    Public Function getTestBarcodeCDR(ByVal pintTestID As Integer) As String
        Try
            Select Case pintTestID
                Case 1 : Return "99900000343821"
                Case 2 : Return "9900000343821"
                Case 3 : Return "900001001119"
                Case 4 : Return "000003438219"
                Case 5 : Return "012546620635"
                Case 6 : Return "00001001119"
                Case 7 : Return "00141307"
                ' The empty string reaches FindViaCALRODORLogic as "000000" after padding, so it
                ' exercises the six-character path.
                Case 8 : Return ""
                Case 9 : Return "????????"
                Case 10 : Return "????????"
                Case 11 : Return "90014139"
                Case 12 : Return "00141307"
                Case 13 : Return "001413"
                Case 14 : Return "??????"
                Case Else : Return ""
            End Select
        Catch e As Exception
            mstrError = e.Message
            Return mstrError
        End Try
    End Function

    ''' <summary>
    ''' IDs 1 to 14 return fixed codes six to fourteen characters long; any other ID returns "".
    ''' </summary>
    Public Function getTestBarcodeSHE(ByVal pintTestID As Integer) As String
        Try
            Select Case pintTestID
                Case 1 : Return "000001" 'UPCE
                Case 2 : Return "000000004152" 'invalid(possibly upca)
                Case 3 : Return "204023" '    UPCE
                Case 4 : Return "00000109" ' invalid
                Case 5 : Return "02040238" ' valid
                Case 6 : Return "92040239" ' UPCE
                Case 7 : Return "00000199" '     UPCE
                Case 8 : Return "03000000009" ' UPCA
                Case 9 : Return "02040005168" 'UPCA
                Case 10 : Return "903000000009" ' EAN-13 leading zero
                Case 11 : Return "043650530059" ' Invalid
                Case 12 : Return "008346238491" ' coupon
                Case 13 : Return "9904365053005" ' Invalid
                Case 14 : Return "99904365053005"
                Case Else : Return ""
            End Select
        Catch e As Exception
            mstrError = e.Message
            Return mstrError
        End Try
    End Function


    ''' <summary>
    ''' The scan is trimmed and left-padded with zeros to at least six characters. A six-character
    ''' code is tried first as an item number, and every code is then tried as a scans-file code. If
    ''' both miss, the length picks the fallback candidates below, tried in order until the first
    ''' hit; lengths 7, 9, 10 and over 14 get none. tstrBarcode is ByVal, so rewriting it only
    ''' steers the next lookup. On a miss, tobjitem may already hold an empty item from an attempt
    ''' that reached the items file.
    ''' </summary>
    Public Function FindViaCALRODORLogic(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem, Optional ByVal pstrBCType As String = "None") As Boolean
        Dim strCD As String = ""
        Dim strCDBC As String = ""
        Dim strOrigBC As String = ""

        Try
            ' Created empty when absent, so the lookups below can call FindItem and FindUPC
            ' without a null check.
            If objSettings.objItems Is Nothing Then _
                objSettings.objItems = New clsDEItems
            If objSettings.objScans Is Nothing Then _
                objSettings.objScans = New clsCALRODORUpcs

            strOrigBC = tstrBarcode
            tstrBarcode = tstrBarcode.Trim
            strOrigBC = tstrBarcode
            If tstrBarcode.Length < 6 Then
                tstrBarcode = tstrBarcode.PadLeft(6, "0")
                strOrigBC = tstrBarcode
            End If


            If tstrBarcode.Length = 6 Then
                If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
            Else
                If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
            End If

            Select Case tstrBarcode.Length
                ' The six characters are treated as a zero-suppressed code: expanded to eleven
                ' characters and tried, then tried again as twelve with a computed check digit
                ' appended.
                Case 6
                    '  expanded UPC
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        '  S/N ? Use MASTER
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                            tstrBarcode = strOrigBC
                            Return False
                        Else
                            tstrBarcode = strOrigBC
                            Return False
                        End If
                    Else
                        tstrBarcode = strOrigBC
                        Return False
                    End If
                ' Drops the first and last characters and expands the middle six. Example
                ' "00141307": direct lookup, then "014130" expands to "00100000413", then
                ' "001000004135" with its check digit, then raw "014130" as a code, then "001413"
                ' as an item number.
                Case 8
                    Select Case pstrBCType.ToUpper
                        ' For an EAN-8 type whose seventh character is "0", only the first six
                        ' characters are tried as an item number and the method ends there; other
                        ' eight-character scans fall through to the general path.
                        Case "EAN8", "EAN-8"
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                                tstrBarcode = strOrigBC
                                Return False
                            End If
                    End Select
                    strCD = ""
                    strCDBC = ""
                    ' Zero Supression
                    tstrBarcode = strOrigBC.Substring(1, 6)
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        strCD = tstrBarcode
                        strCDBC = ZeroSuppressUPC(strCD)
                        If strCD = strCDBC Then
                            ' file 1
                        End If
                        '  lookup (expanded + Chkdig)
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        '  S/N ? Use MASTER
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                            tstrBarcode = strOrigBC
                        Else
                            tstrBarcode = strOrigBC
                        End If
                    Else
                        tstrBarcode = strOrigBC
                    End If
                    '  no result from Supressed/Expanded/ChkDig
                    '   try the original scan, dropping first character
                    '   lookup original + first char = 0
                    tstrBarcode = strOrigBC.Substring(1, 6)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    '  lookup original sans chk dig
                    tstrBarcode = strOrigBC
                    tstrBarcode = tstrBarcode.Substring(0, 6)
                    If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                    '  no result in any of the lookups, send back a false
                    Return False

                ' Tries the first ten characters without the last, then all eleven with a computed
                ' check digit appended.
                Case 11
                    ' Lookup without chkdig
                    tstrBarcode = tstrBarcode.Substring(0, 10)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    tstrBarcode = strOrigBC
                    '  S/N ? Use MASTER
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        tstrBarcode = strOrigBC
                        Return False
                    Else
                        tstrBarcode = strOrigBC
                        Return False
                    End If

                ' Tries characters 2 to 11, then the first eleven, then the whole scan with two
                ' leading zeros.
                Case 12
                    '  lookup without first digit, may be license plate
                    tstrBarcode = tstrBarcode.Substring(1, 10)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    ' If no chk dig, now look with chk dig
                    tstrBarcode = strOrigBC.Substring(0, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    '  UPCA? Use MASTER
                    tstrBarcode = "00" + strOrigBC 'to get EAN-13
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False

                ' Drops the first two characters and tries the following eleven.
                Case 13
                    '  EAN-13? Use MASTER
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False
                ' Drops the first three characters and tries the following eleven.
                Case 14
                    '  EAN-14? Use MASTER
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False
                Case Else

                    Return False
            End Select
        Catch e As Exception
            mstrError = e.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A scan code resolves in two steps: the scans file maps it to an item number (strNull means
    ''' no mapping), and that item number must then be found in the items file. True needs both
    ''' steps to succeed.
    ''' </summary>
    Public Function FindViaCALRODORLogicBC(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem) As Boolean
        Try
            Dim strCD As String
            Dim strCDBC As String = ""
            strCD = ""
            ' The code is looked up in the scans file; its item number is then filled from the
            ' items file.
            Dim objUPC As clsDACUPC = objSettings.objScans.FindUPC(tstrBarcode)
            If objUPC.mstrItemNo = strNull Then Return False
            Return FindItemInItemsFile(objUPC.mstrItemNo, "0", tobjitem)
        Catch e As Exception
            mstrError = e.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tries the code directly as an item number in the items file, without the scans file. Any
    ''' exception becomes False with its message in mstrError.
    ''' </summary>
    Public Function FindViaCALRODORLogicITM(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem) As Boolean
        Try
            If FindItemInItemsFile(tstrBarcode, "0", tobjitem) Then
                Return True
            Else
                Return False
            End If
        Catch e As Exception
            mstrError = e.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' pobjItem is replaced with a new empty item before the search, so the caller gets a fresh
    ''' object even on a miss. With several warehouses, the search covers only the first warehouse
    ''' in the settings list.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Dim intItemIter As Integer
        Dim strBarcode As String
        Dim objItem As New clsDEItem

        Try
            strBarcode = pstrBarcode
            intItemIter = -1

            pobjItem = New clsDESelItem


            If objSettings.blnMultipleWarehouse Then
                objItem = objSettings.objItems.FindWhseItem(objSettings.strWarehouse(0), strBarcode)
            Else
                objItem = objSettings.objItems.FindItem(strBarcode)
            End If


            ' A missing item comes back flagged blnNewItem, or with strNull in strItemNum when the
            ' items file could not be searched.
            If objItem.strItemNum <> strNull AndAlso Not objItem.blnNewItem Then
                pobjItem.Copy(objItem)
                pobjItem.strCR = " "
                pobjItem.strPrice = "0"
                pobjItem.strQty = "0"
                pobjItem.strUnit = "0"
                Return True
            Else
                mstrError = "Item not in items file"
                Return False
            End If
        Catch e As Exception
            mstrError = e.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns six zero-suppressed characters into eleven: a leading "0" plus ten characters, with no
    ''' check digit. The last character decides where the zeros go. Example "123455": the fifth
    ''' character "5" is nonzero and the last "5" is above "4", giving "01234500005". A wrong
    ''' length, or a pattern no rule accepts, returns "".
    ''' </summary>
    Public Function ExpandUPC(ByVal pstrZeroSupUPC As String) As String
        Dim strFullUPC As String
        If Len(pstrZeroSupUPC) <> 6 Then Return ""
        ' Each test compares one-character strings, which orders correctly for digits 0 to 9. The
        ' final rule catches a last digit of 5 to 9 with a zero fifth character, when the first
        ' character is "0" and the second is 1 to 7.
        If Mid(pstrZeroSupUPC, 5, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) > "4" Then
            strFullUPC = "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        ElseIf Mid(pstrZeroSupUPC, 4, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) = "4" Then
            strFullUPC = "0" & Mid(pstrZeroSupUPC, 1, 4) & "00000" & Mid(pstrZeroSupUPC, 5, 1)
        ElseIf Mid(pstrZeroSupUPC, 3, 1) >= "3" And Mid(pstrZeroSupUPC, 3, 1) <= "9" And Mid(pstrZeroSupUPC, 6, 1) = "3" Then
            strFullUPC = "0" & Mid(pstrZeroSupUPC, 1, 3) & "00000" & Mid(pstrZeroSupUPC, 4, 2)
        ElseIf Mid(pstrZeroSupUPC, 6, 1) >= "0" And Mid(pstrZeroSupUPC, 6, 1) <= "2" Then
            strFullUPC = "0" & Mid(pstrZeroSupUPC, 1, 2) & Mid(pstrZeroSupUPC, 6, 1) & "0000" & Mid(pstrZeroSupUPC, 3, 3)
        ElseIf Mid(pstrZeroSupUPC, 1, 1) = "0" And Mid(pstrZeroSupUPC, 2, 1) >= "1" And Mid(pstrZeroSupUPC, 2, 1) <= "7" Then
            strFullUPC = "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        Else
            strFullUPC = ""
        End If
        Return strFullUPC
    End Function
    ''' <summary>
    ''' The reverse mapping accepts 10 to 12 characters. Ten get a leading "0", and a twelfth is
    ''' dropped as a check digit. The rules then look for a run of zeros in the eleven characters
    ''' and pack the rest into six. Example: "01234500005" matches only the last rule and gives
    ''' "123455", which ExpandUPC turns back into the same eleven characters.
    ''' </summary>
    Public Function ZeroSuppressUPC(ByVal pstrFullUPC As String) As String
        Dim strZeroSupUPC As String
        If Len(pstrFullUPC) < 10 Or Len(pstrFullUPC) > 12 Then Return ""
        If Len(pstrFullUPC) = 10 Then
            pstrFullUPC = "0" & pstrFullUPC
        ElseIf Len(pstrFullUPC) = 12 Then
            pstrFullUPC = Left(pstrFullUPC, 11)
        End If
        ' Val turns each slice into a number, so a slice of zeros tests as 0, and so does a slice
        ' that begins with a non-digit.
        If Mid(pstrFullUPC, 2, 1) = "0" And Val(Mid(pstrFullUPC, 3, 4)) >= 1000 And Val(Mid(pstrFullUPC, 3, 4)) <= 7999 And Val(Mid(pstrFullUPC, 7, 4)) = 0 Then
            strZeroSupUPC = Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1)
        ElseIf Mid(pstrFullUPC, 4, 1) >= "0" And Mid(pstrFullUPC, 4, 1) <= "2" And Val(Mid(pstrFullUPC, 5, 4)) = 0 Then
            strZeroSupUPC = Mid(pstrFullUPC, 2, 2) & Mid(pstrFullUPC, 9, 3) & Mid(pstrFullUPC, 4, 1)
        ElseIf Mid(pstrFullUPC, 4, 1) >= "3" And Mid(pstrFullUPC, 4, 1) <= "9" And Val(Mid(pstrFullUPC, 5, 5)) = 0 Then
            strZeroSupUPC = Mid(pstrFullUPC, 2, 3) & Mid(pstrFullUPC, 10, 2) & "3"
        ElseIf Mid(pstrFullUPC, 5, 1) <> "0" And Val(Mid(pstrFullUPC, 6, 5)) = 0 Then
            strZeroSupUPC = Mid(pstrFullUPC, 2, 4) & Mid(pstrFullUPC, 11, 1) & "4"
        ElseIf Mid(pstrFullUPC, 6, 1) <> "0" And Val(Mid(pstrFullUPC, 7, 4)) = 0 And Mid(pstrFullUPC, 11, 1) > "4" Then
            strZeroSupUPC = Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1)
        Else
            strZeroSupUPC = ""
        End If
        Return strZeroSupUPC
    End Function

    ''' <summary>
    ''' Appends one check digit. Characters are weighted 3, 1, 3 and so on from the first and
    ''' summed, and the digit is the amount that lifts the sum to a multiple of ten. Example
    ''' "00100000413": 3×8 + 1 = 25, so "5" is appended. Val counts a non-digit as 0, and an
    ''' exception returns "".
    ''' </summary>
    Public Function CalculateCheckDigit(ByVal pstrBarcode As String) As String
        Dim intEven, intOdd, intTotal As Integer
        Dim fDiv As Single
        Dim bln3Multiplier As Boolean
        Dim chraChar As Char

        Try
            intEven = 0
            intOdd = 0
            intTotal = 0
            bln3Multiplier = True
            For Each chraChar In pstrBarcode
                If bln3Multiplier Then
                    intEven = intEven + Val(chraChar)
                    intTotal = intTotal + (Val(chraChar) * 3)
                Else
                    intOdd = intOdd + Val(chraChar)
                    intTotal = intTotal + Val(chraChar)
                End If
                bln3Multiplier = Not bln3Multiplier
            Next
            ' Rebuilds the weighted total from the two partial sums, giving the same value as the
            ' running total from the loop.
            intEven = intEven * 3
            intTotal = intEven + intOdd
            ' The remainder comes from the fractional part of a Single, and assigning it back to
            ' Integer rounds it; for example, 0.5 times ten gives 5.
            fDiv = intTotal / 10
            fDiv = fDiv - Int(fDiv)
            intTotal = fDiv * 10
            ' A remainder of 0 keeps 0, and any other remainder r becomes 10 − r, so exactly one
            ' digit is appended.
            If intTotal Then intTotal = 10 - intTotal
            Return pstrBarcode & intTotal.ToString
        Catch e As Exception
            mstrError = e.Message
            Return ""
        End Try
    End Function

End Module
