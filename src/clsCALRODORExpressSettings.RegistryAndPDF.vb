' Stores settings in the registry under gstrHKEY, with both value names and data passed through a
' fixed one-for-one character substitution. It also builds a page-by-page list of text, image,
' line and box items and renders that list to a PDF, and it makes sure a file's folder exists.
' Registry reads and writes go through RegistryEncrypt and RegistryDecrypt, which wrap
' EncryptNumbers and DecryptNumbers and return the input unchanged if they throw. The drawing
' calls SetText, SetImage, SetLine and SetBox only append clsPDFDataItem rows to mobjPDFData;
' ExportToPDF later walks those rows once per page and hands them to mobjPDF. Most methods report
' failure by returning False and putting the message in mstrError or a ByRef error string rather
' than throwing.
#Region "Imports"

Imports Microsoft.Win32
Imports System
Imports System.Math
Imports System.IO
Imports C1.C1Pdf

#End Region

Partial Public Class clsCALRODORExpressSettings

#Region "Enumerations"

    ''' <summary>
    ''' inteCount (3) equals the number of real modes above it, so it can size an array or end a
    ''' loop; keep it last and one past the highest mode when adding members.
    ''' </summary>
    Public Enum enumMode As Int32
        inteSalesman = 0
        inteCustomer = 1
        inteCorporate = 2

        inteCount = 3
    End Enum

    ''' <summary>
    ''' The digit in each name is one more than its value (inte3WebOnly is 2). inteCount (7) is the
    ''' number of methods, not a method itself.
    ''' </summary>
    Public Enum enumDownloadMethod As Int32

        inte1NetThenWeb = 0
        inte2WebThenNet = 1
        inte3WebOnly = 2
        inte4NetOnly = 3
        inte5Dos = 4
        inte6FTPControl = 5
        inte7FTP2Control = 6

        inteCount = 7
    End Enum

    ''' <summary>
    ''' inteINIInvalid is 0, the value an unassigned variable of this type holds, so a group that
    ''' was never set reads as invalid.
    ''' </summary>
    Public Enum genuINIGroup As Int32
        inteINIInvalid = 0
        inteINIHost = 1
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheet = 5
        inteINIVersion = 6
        inteINIReasons = 7
    End Enum

    ''' <summary>
    ''' As with the download methods, the digit in each name runs one ahead of its value
    ''' (inte1FTPWebReq = 0), and inteCount (5) marks the end.
    ''' </summary>
    Public Enum enumUploadMethod As Int32

        inte1FTPWebReq = 0
        inte2WebClient = 1
        inte3DOS = 2
        inte4FTPControl = 3
        inte5FTP2Control = 4

        inteCount = 5
    End Enum

#End Region

#Region "Declarations"

#End Region

#Region "Procedures"

#Region "Registry Property Fixups"

    ''' <summary>
    ''' Writes mintLastOrderNumber under the scrambled name for LastOrderNumber and scrambles the
    ''' value as well, so it can only be read back through the same substitution, as
    ''' LoadRegistryValue does with the plain name. mstrMessage is cleared first so that a failure
    ''' leaves no stale "Settings saved." text.
    ''' </summary>
    Public Function SaveDACordSettings() As Boolean

        Dim strReply As String = ""
        Dim strError As String
        Dim blnReply As Boolean

        Try

            mstrMessage = ""

            'gethering Last Order Number
            blnReply = SetRegistryValueWithEncryption("LastOrderNumber", mintLastOrderNumber, mstrError)
            ' SetRegistryValueWithEncryption does not throw; it returns False with the reason in
            ' mstrError. Rethrowing here routes it to the Catch, which copies the same text back
            ' into mstrError.
            If Not blnReply Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."

            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads a setting by its plain name pstrVN and returns its plain data in pstrVD. If the
    ''' registry has nothing yet, it writes the scrambled default pstrDD and returns pstrDD instead,
    ''' so the first read also seeds the registry. The incoming pstrVD is ignored because encVD is
    ''' overwritten by the registry read.
    ''' </summary>
    Public Function LoadRegistryValue(ByRef pstrVN As String, _
                                      ByRef pstrVD As String, _
                                      ByRef pstrDD As String, _
                                      ByRef pstrError As String) As Boolean

        Dim strError As String = ""

        Try

            Dim encVN As String = RegistryEncrypt(pstrVN)
            Dim encVD As String = RegistryEncrypt(pstrVD)
            Dim encDD As String = RegistryEncrypt(pstrDD)

            ' Registry.GetValue returns Nothing when the gstrHKEY key itself does not exist, and
            ' returns the default "" when the key exists but the value name does not or the stored
            ' value is empty. The two branches below treat both cases alike.
            encVD = Registry.GetValue(gstrHKEY, encVN, "")

            ' When the key is absent encVD is Nothing. DecryptNumbers then fails and hands it back
            ' unchanged, so pstrVD is Nothing until the default below replaces it.
            pstrVD = RegistryDecrypt(encVD)

            If encVD Is Nothing Then

                ' SetValue creates the key if it is missing, so this call both creates the key and
                ' stores the scrambled default under the scrambled name.
                If SetRegistryValue(encVN, encDD, strError) = False Then
                    Throw New Exception(strError)
                End If

                encVD = encDD
                pstrVD = pstrDD

            ElseIf encVD = "" Then

                ' An empty stored string counts as missing and is overwritten by the default, so a
                ' setting cannot be kept empty through this method.
                If SetRegistryValue(encVN, encDD, strError) = False Then
                    Throw New Exception(strError)
                End If

                encVD = encDD
                pstrVD = pstrDD

            Else
                encDD = encVD

            End If

            Return True
        Catch ex As Exception
            strError = "LoadRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes pstrVN and pstrVD exactly as given, with no scrambling. LoadRegistryValue passes
    ''' already scrambled strings here. A caller passing a plain name stores it under a name that
    ''' LoadRegistryValue, which scrambles the name first, would not look up.
    ''' </summary>
    Public Function SetRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean

        Dim strError As String = ""

        Try

            ' Registry.SetValue stores a String as a REG_SZ value and creates the key path if it
            ' does not exist.
            Registry.SetValue(gstrHKEY, pstrVN, pstrVD)

            Return True

        Catch ex As Exception

            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Scrambles both the name and the data before writing, as the counterpart of
    ''' LoadRegistryValue's read. Its error text carries the same "SetRegistryValue:" prefix as the
    ''' unscrambled version, so messages do not tell the two apart.
    ''' </summary>
    Public Function SetRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean

        Dim strError As String = ""

        Try

            Dim encVN As String = RegistryEncrypt(pstrVN)
            Dim encVD As String = RegistryEncrypt(pstrVD)

            Registry.SetValue(gstrHKEY, encVN, encVD)

            Return True

        Catch ex As Exception

            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The parameter is untyped (Object), so a value such as an Integer is converted to String when
    ''' passed to EncryptNumbers. If that conversion throws, the original value is returned and only
    ''' mstrError records the failure.
    ''' </summary>
    Private Function RegistryEncrypt(ByVal pstrValueName) As String
        Try
            Dim strValueName As String = pstrValueName
            RegistryEncrypt = EncryptNumbers(pstrValueName)
        Catch ex As Exception
            mstrError = ex.Message
            RegistryEncrypt = pstrValueName
        End Try

    End Function

    ''' <summary>
    ''' Has the same fallback as RegistryEncrypt. Given Nothing, DecryptNumbers already returns its
    ''' input, so the result is Nothing rather than an exception.
    ''' </summary>
    Private Function RegistryDecrypt(ByVal pstrValueName) As String
        Try
            Dim strValueName As String = pstrValueName
            RegistryDecrypt = DecryptNumbers(pstrValueName)
        Catch ex As Exception
            mstrError = ex.Message
            RegistryDecrypt = pstrValueName
        End Try

    End Function

    ''' <summary>
    ''' Replaces each character through a fixed table of letters, digits, space and a few symbols,
    ''' appending one character per input character, so the output is as long as the input. Anything
    ''' outside the table, such as '&amp;' or ',', is copied as is. For example "A1" becomes "1R".
    ''' DecryptNumbers holds the reverse table, so any change here must be mirrored there or stored
    ''' settings stop decoding.
    ''' </summary>
    Private Function EncryptNumbers(ByVal pstr As String) As String

        Dim chAry() As Char
        Dim strR As String = ""

        Try

            strR = ""
            ' A Nothing input throws here; the Catch sets mstrError and returns Nothing.
            chAry = pstr.ToCharArray

            For Each ch As Char In chAry

                Select Case ch
                    Case "A" : strR = strR & "1"
                    Case "B" : strR = strR & "2"
                    Case "C" : strR = strR & "3"
                    Case "D" : strR = strR & "4"
                    Case "E" : strR = strR & "5"
                    Case "F" : strR = strR & "6"
                    Case "G" : strR = strR & "7"
                    Case "H" : strR = strR & "8"
                    Case "I" : strR = strR & "9"
                    Case "J" : strR = strR & "A"
                    Case "K" : strR = strR & "S"
                    Case "L" : strR = strR & "D"
                    Case "M" : strR = strR & "F"
                    Case "N" : strR = strR & "G"
                    Case "O" : strR = strR & "H"
                    Case "P" : strR = strR & "J"
                    Case "Q" : strR = strR & "K"
                    Case "R" : strR = strR & "L"
                    Case "S" : strR = strR & "Z"
                    Case "T" : strR = strR & "X"
                    Case "U" : strR = strR & "C"
                    ' A few characters map to themselves (V, c, q), and the reverse table repeats
                    ' those identities.
                    Case "V" : strR = strR & "V"
                    Case "W" : strR = strR & "B"
                    Case "X" : strR = strR & "N"
                    Case "Y" : strR = strR & "M"
                    Case "Z" : strR = strR & "Q"
                    Case "a" : strR = strR & "z"
                    Case "b" : strR = strR & "x"
                    Case "c" : strR = strR & "c"
                    Case "d" : strR = strR & "v"
                    Case "e" : strR = strR & "b"
                    Case "f" : strR = strR & "n"
                    Case "g" : strR = strR & "m"
                    Case "h" : strR = strR & "a"
                    Case "i" : strR = strR & "s"
                    Case "j" : strR = strR & "d"
                    Case "k" : strR = strR & "f"
                    Case "l" : strR = strR & "g"
                    Case "m" : strR = strR & "h"
                    Case "n" : strR = strR & "j"
                    Case "o" : strR = strR & "k"
                    Case "p" : strR = strR & "l"
                    Case "q" : strR = strR & "q"
                    Case "r" : strR = strR & "w"
                    Case "s" : strR = strR & "e"
                    Case "t" : strR = strR & "r"
                    Case "u" : strR = strR & "t"
                    Case "v" : strR = strR & "y"
                    Case "w" : strR = strR & "u"
                    Case "x" : strR = strR & "i"
                    Case "y" : strR = strR & "o"
                    Case "z" : strR = strR & "p"
                    Case " " : strR = strR & "W"
                    Case "." : strR = strR & "E"
                    Case "1" : strR = strR & "R"
                    Case "2" : strR = strR & "T"
                    Case "3" : strR = strR & "Y"
                    Case "4" : strR = strR & "U"
                    Case "5" : strR = strR & "I"
                    Case "6" : strR = strR & "O"
                    Case "7" : strR = strR & "P"
                    Case "8" : strR = strR & "!"
                    Case "9" : strR = strR & "@"
                    Case "0" : strR = strR & "#"
                    Case "/" : strR = strR & "$"
                    Case "\" : strR = strR & "%"
                    Case ":" : strR = strR & "^"
                    Case "!" : strR = strR & "["
                    Case "@" : strR = strR & "]"
                    Case "#" : strR = strR & "{"
                    Case "$" : strR = strR & "}"
                    Case "%" : strR = strR & "|"
                    Case "^" : strR = strR & ";"
                    Case Else : strR = strR & ch
                End Select

            Next

            Return strR

        Catch ex As Exception

            mstrError = ex.Message
            Return pstr

        End Try

    End Function

    ''' <summary>
    ''' Reverses EncryptNumbers case by case, so "1R" gives back "A1". Each character is mapped on
    ''' its own, so a string that was never scrambled is still transformed rather than rejected.
    ''' </summary>
    Private Function DecryptNumbers(ByVal pstr As String) As String

        Dim chAry() As Char
        Dim strR As String = ""

        Try

            strR = ""
            ' A Nothing input, which LoadRegistryValue passes when the key is missing, throws here
            ' and is returned unchanged by the Catch.
            chAry = pstr.ToCharArray

            For Each ch As Char In chAry

                Select Case ch
                    Case "1" : strR = strR & "A"
                    Case "2" : strR = strR & "B"
                    Case "3" : strR = strR & "C"
                    Case "4" : strR = strR & "D"
                    Case "5" : strR = strR & "E"
                    Case "6" : strR = strR & "F"
                    Case "7" : strR = strR & "G"
                    Case "8" : strR = strR & "H"
                    Case "9" : strR = strR & "I"
                    Case "A" : strR = strR & "J"
                    Case "S" : strR = strR & "K"
                    Case "D" : strR = strR & "L"
                    Case "F" : strR = strR & "M"
                    Case "G" : strR = strR & "N"
                    Case "H" : strR = strR & "O"
                    Case "J" : strR = strR & "P"
                    Case "K" : strR = strR & "Q"
                    Case "L" : strR = strR & "R"
                    Case "Z" : strR = strR & "S"
                    Case "X" : strR = strR & "T"
                    Case "C" : strR = strR & "U"
                    Case "V" : strR = strR & "V"
                    Case "B" : strR = strR & "W"
                    Case "N" : strR = strR & "X"
                    Case "M" : strR = strR & "Y"
                    Case "Q" : strR = strR & "Z"
                    Case "z" : strR = strR & "a"
                    Case "x" : strR = strR & "b"
                    Case "c" : strR = strR & "c"
                    Case "v" : strR = strR & "d"
                    Case "b" : strR = strR & "e"
                    Case "n" : strR = strR & "f"
                    Case "m" : strR = strR & "g"
                    Case "a" : strR = strR & "h"
                    Case "s" : strR = strR & "i"
                    Case "d" : strR = strR & "j"
                    Case "f" : strR = strR & "k"
                    Case "g" : strR = strR & "l"
                    Case "h" : strR = strR & "m"
                    Case "j" : strR = strR & "n"
                    Case "k" : strR = strR & "o"
                    Case "l" : strR = strR & "p"
                    Case "q" : strR = strR & "q"
                    Case "w" : strR = strR & "r"
                    Case "e" : strR = strR & "s"
                    Case "r" : strR = strR & "t"
                    Case "t" : strR = strR & "u"
                    Case "y" : strR = strR & "v"
                    Case "u" : strR = strR & "w"
                    Case "i" : strR = strR & "x"
                    Case "o" : strR = strR & "y"
                    Case "p" : strR = strR & "z"
                    Case "W" : strR = strR & " "
                    Case "E" : strR = strR & "."
                    Case "R" : strR = strR & "1"
                    Case "T" : strR = strR & "2"
                    Case "Y" : strR = strR & "3"
                    Case "U" : strR = strR & "4"
                    Case "I" : strR = strR & "5"
                    Case "O" : strR = strR & "6"
                    Case "P" : strR = strR & "7"
                    Case "!" : strR = strR & "8"
                    Case "@" : strR = strR & "9"
                    Case "#" : strR = strR & "0"
                    Case "$" : strR = strR & "/"
                    Case "%" : strR = strR & "\"
                    Case "^" : strR = strR & ":"
                    Case "[" : strR = strR & "!"
                    Case "]" : strR = strR & "@"
                    Case "{" : strR = strR & "#"
                    Case "}" : strR = strR & "$"
                    Case "|" : strR = strR & "%"
                    Case ";" : strR = strR & "^"
                    ' Characters outside the table pass through unchanged, matching the Case Else
                    ' in EncryptNumbers.
                    Case Else : strR = strR & ch
                End Select

            Next

            Return strR

        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try

    End Function

#End Region

#Region "Create PDF Documents from a data table"



    Public ReadOnly Property strPDFFilename() As String
        Get
            Return mstrPDFFilename
        End Get
    End Property

    Public ReadOnly Property strPDFOrder() As String
        Get
            Return mstrPDFOrder
        End Get
    End Property

    Public Property strPDFLabel() As String
        Get
            Return mstrPDFLabel
        End Get
        Set(ByVal Value As String)
            mstrPDFLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the report on first read, so SetFont, SetBrush and the item methods that go through
    ''' this property never see Nothing. ExportToPDF uses mobjPDF directly and so needs this getter
    ''' or the setter to have run first.
    ''' </summary>
    Public Property objPDF() As clsPDFReport
        Get
            If mobjPDF Is Nothing Then mobjPDF = New clsPDFReport
            objPDF = mobjPDF
        End Get
        Set(ByVal pobjPDF As clsPDFReport)
            mobjPDF = pobjPDF
        End Set
    End Property

    ''' <summary>
    ''' Creates the item list on first read. SetImage, SetText, SetLine, SetBox and ExportToPDF use
    ''' mobjPDFData directly, so until this getter or the setter has run they hit a null reference,
    ''' which is caught and reported as False.
    ''' </summary>
    Public Property objPDFData() As clsPDFData
        Get
            If mobjPDFData Is Nothing Then mobjPDFData = New clsPDFData
            objPDFData = mobjPDFData
        End Get
        Set(ByVal pobjPDF As clsPDFData)
            mobjPDFData = pobjPDF
        End Set
    End Property



    ''' <summary>
    ''' Sets the font that later SetText, SetLine and SetBox calls copy into their items; items
    ''' already added keep the font they were given. The Integer size is widened to Single for the
    ''' Font constructor, and a size of zero or less makes the constructor throw, which is reported
    ''' as False.
    ''' </summary>
    Public Function SetFont(ByVal pstrFontName As String, _
                                         ByVal pintFontSize As Integer, _
                                         ByVal pblnBold As Boolean) As Boolean

        Try

            'Setting the Report Font
            If pblnBold Then
                objPDF.objFont = New System.Drawing.Font(pstrFontName, pintFontSize, FontStyle.Bold)
            Else
                objPDF.objFont = New System.Drawing.Font(pstrFontName, pintFontSize)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' As with SetFont, the brush affects only items added after this call.
    ''' </summary>
    Public Function SetBrush(ByVal pbrush As Brush) As Boolean

        Try

            'Setting the Report Brush
            objPDF.objBrush = pbrush

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Queues an image as item type 1 at (psngX, psngY) on the given page. No size is stored, so
    ''' ExportToPDF draws it with PrintGraphicFromImage from the position alone. The item gets no
    ''' font or brush of its own.
    ''' </summary>
    Public Function SetImage(ByVal pimage As Image, ByVal pintPage As Integer, ByVal psngX As Single, ByVal psngY As Single) As Boolean

        Try

            Dim rowDocument As New clsPDFDataItem

            ' intIndex is 1-based and equals the item's position after Add, so the third item
            ' added gets 3.
            rowDocument.intIndex = mobjPDFData.Count + 1
            rowDocument.inteType = 1
            rowDocument.imgImage = pimage
            rowDocument.intPage = pintPage
            rowDocument.sngPosX = psngX
            rowDocument.sngPosY = psngY

            mobjPDFData.Add(rowDocument)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Queues a text item (type 0) inside the box psngX, psngY, psngWidth, psngHeight on page
    ''' pintPage. pstrAlign, "L" by default, is passed unchanged to PrintText. Nothing is drawn
    ''' until ExportToPDF runs.
    ''' </summary>
    Public Function SetText(ByVal pstr As String, _
                             ByVal pintPage As Integer, _
                             ByVal psngX As Single, _
                             ByVal psngY As Single, _
                             ByVal psngWidth As Single, _
                             ByVal psngHeight As Single, _
                             Optional ByVal pstrAlign As String = "L") As Boolean

        Try

            Dim rowDocument As New clsPDFDataItem

            rowDocument.intIndex = mobjPDFData.Count + 1
            rowDocument.inteType = 0
            rowDocument.strText = pstr
            rowDocument.intPage = pintPage
            rowDocument.sngPosX = psngX
            rowDocument.sngPosY = psngY
            rowDocument.sngWidth = psngWidth
            rowDocument.sngHeight = psngHeight
            rowDocument.strAlign = pstrAlign
            ' The current font and brush are captured now, so a later SetFont or SetBrush does not
            ' change this item.
            rowDocument.objFont = objPDF.objFont
            rowDocument.objBrush = objPDF.objBrush

            mobjPDFData.Add(rowDocument)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Queues item type 2, drawn by PrintLine with the four numbers. strText is only a label and is
    ''' never printed, because type 2 never reaches PrintText.
    ''' </summary>
    Public Function SetLine(ByVal pintPage As Integer, _
                             ByVal psngX As Single, _
                             ByVal psngY As Single, _
                             ByVal psngWidth As Single, _
                             ByVal psngHeight As Single) As Boolean

        Try

            Dim rowDocument As New clsPDFDataItem

            rowDocument.intIndex = mobjPDFData.Count + 1
            rowDocument.inteType = 2
            rowDocument.strText = "Draw a Line"
            rowDocument.intPage = pintPage
            rowDocument.sngPosX = psngX
            rowDocument.sngPosY = psngY
            rowDocument.sngWidth = psngWidth
            rowDocument.sngHeight = psngHeight
            rowDocument.objFont = objPDF.objFont
            rowDocument.objBrush = objPDF.objBrush

            mobjPDFData.Add(rowDocument)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Queues item type 3, drawn by PrintBox. The stored font and brush only become the report's
    ''' current ones during export.
    ''' </summary>
    Public Function SetBox(ByVal pintPage As Integer, _
                             ByVal psngX As Single, _
                             ByVal psngY As Single, _
                             ByVal psngWidth As Single, _
                             ByVal psngHeight As Single) As Boolean

        Try

            Dim rowDocument As New clsPDFDataItem

            rowDocument.intIndex = mobjPDFData.Count + 1
            rowDocument.inteType = 3
            rowDocument.strText = "Draw a Box"
            rowDocument.intPage = pintPage
            rowDocument.sngPosX = psngX
            rowDocument.sngPosY = psngY
            rowDocument.sngWidth = psngWidth
            rowDocument.sngHeight = psngHeight
            rowDocument.objFont = objPDF.objFont
            rowDocument.objBrush = objPDF.objBrush

            mobjPDFData.Add(rowDocument)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Renders the queued items page by page, saves objDoc to pstrPDFFilename and opens it with
    ''' OpenDocument. Each page gets the header, then each item whose intPage equals that page in
    ''' the order added, then a rule along the bottom margin and the footer. For example, items on
    ''' pages 1, 2, 1 with intPages 2 put items 1 and 3 on page 1 and item 2 on page 2. Items with
    ''' page 0 or above intPages are never drawn.
    ''' </summary>
    Public Function ExportToPDF(ByVal pstrPDFFilename As String) As Boolean

        Dim intPages As Integer
        Dim intPage As Integer
        Dim intIndex As Integer
        Dim rowDocument As clsPDFDataItem

        Try


            intPages = mobjPDFData.intPages

            ' Document info is written once, before the first page.
            mobjPDF.PrintDocmentInfo()

            For intPage = 1 To intPages

                ' The document starts with page 1 already in place, so a new page is added only
                ' from the second page onward.
                If intPage > 1 Then mobjPDF.NewPage()

                mobjPDF.blnHeaderCompany = False
                mobjPDF.PrintHeader()

                ' Every item is scanned for every page, so the work grows with pages times items.
                For intIndex = 1 To mobjPDFData.Count

                    rowDocument = mobjPDFData.Item(intIndex)

                    ' Font and brush are set for each item before the page test, so each pass
                    ' leaves the report with the last item's settings even when that item belongs
                    ' to another page.
                    mobjPDF.objFont = rowDocument.objFont
                    mobjPDF.objBrush = rowDocument.objBrush

                    If intPage = rowDocument.intPage Then

                        Select Case rowDocument.inteType

                            Case 0

                                mobjPDF.PrintText(rowDocument.strText, rowDocument.sngPosX, rowDocument.sngPosY, rowDocument.sngWidth, rowDocument.sngHeight, rowDocument.strAlign)

                            Case 1

                                mobjPDF.PrintGraphicFromImage(rowDocument.imgImage, rowDocument.sngPosX, rowDocument.sngPosY)


                            Case 2

                                mobjPDF.PrintLine(rowDocument.sngPosX, rowDocument.sngPosY, rowDocument.sngWidth, rowDocument.sngHeight)

                            Case 3

                                mobjPDF.PrintBox(rowDocument.sngPosX, rowDocument.sngPosY, rowDocument.sngWidth, rowDocument.sngHeight)

                            ' Unknown types fall back to text, so an item with an unrecognised
                            ' type still prints its strText.
                            Case Else

                                mobjPDF.PrintText(rowDocument.strText, rowDocument.sngPosX, rowDocument.sngPosY, rowDocument.sngWidth, rowDocument.sngHeight, rowDocument.strAlign)
                        End Select

                    End If

                Next

                mobjPDF.blnFooterPageOf = False

                ' Draws the bottom rule from the left margin to sngPageWidthAdj at the
                ' bottom-margin height, before the footer.
                mobjPDF.PrintLine(mobjPDF.sngPageLeftMargin, mobjPDF.sngPageBotMargin, mobjPDF.sngPageWidthAdj, mobjPDF.sngPageBotMargin)

                mobjPDF.PrintFooter()

            Next intPage

            ' Saving happens only after all pages are built. An exception anywhere above skips
            ' both the save and the open and returns False.
            mobjPDF.objDoc.Save(pstrPDFFilename)

            OpenDocument(pstrPDFFilename)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function


#End Region

#Region "Validations"

    ''' <summary>
    ''' Creates pstrPath, including any missing parent folders, if it does not exist, then returns
    ''' True. Whether pstrPathFile exists does not affect the result. A failure to create the folder
    ''' is reported as False with the message in pstrError.
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPath As String, ByVal pstrPathFile As String, ByRef pstrError As String) As Boolean

        Dim strError As String

        strError = ""
        Try

            If Not System.IO.Directory.Exists(pstrPath) Then
                System.IO.Directory.CreateDirectory(pstrPath)
            End If

            If Not System.IO.File.Exists(pstrPathFile) Then
            End If

            Return True

        Catch ex As Exception

            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Makes sure the folder of the given file exists. A failure to create the folder (for example under a non-admin account with UAC turned on) is ignored.
    ''' </summary>
    ''' <param name="pstrPathFilename">Path and parameter passed.</param>
    ''' <param name="pstrError">Error parameter passed.</param>
    ''' <returns>True if validation passes, False if fails.</returns>
    Public Function PerformPathFileValidation(ByVal pstrPathFilename As String, ByRef pstrError As String) As Boolean

        Dim strError As String
        Dim intPos As Integer
        Dim strPath As String

        strError = ""
        Try

            ' For "C:\Data\a.pdf", intPos is 7 and strPath is "C:\Data". With no backslash, intPos
            ' is -1 and Substring throws, so the outer Catch returns False.
            intPos = pstrPathFilename.LastIndexOf("\")

            strPath = pstrPathFilename.Substring(0, intPos)

            Try
                If Not System.IO.Directory.Exists(strPath) Then
                    System.IO.Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception

            End Try

            If Not System.IO.File.Exists(pstrPathFilename) Then
            End If

            Return True

        Catch ex As Exception

            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False

        End Try

    End Function

#End Region

#End Region

End Class
