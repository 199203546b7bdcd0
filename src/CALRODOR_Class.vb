''' <summary>
''' Loads customer records from a fixed-width text file into an in-memory Collection, lets callers
''' look them up, and writes them back out in the same layout. Each loader reads the file line by
''' line and keeps only lines whose first two characters are CU. It cuts each kept line into eight
''' fields, using the widths held in clsCALRODORCustomer, and passes the record through Add when its
''' filter matches. Loaders append to the current contents rather than clearing them, so calling two
''' loaders, or one loader twice, can store the same record more than once. Failures in Add, Remove,
''' Item and FindCustomer are caught and recorded in the error fields instead of being thrown, and
''' each of these returns a fallback value.
''' </summary>
Public Class clsCALRODORCustomers
    ''' <summary>
    ''' Holds customer objects in load order, without keys. It is a Visual Basic Collection, so the
    ''' positions used by Item and Remove start at 1.
    ''' </summary>
    Private mcol As Collection
    ''' <summary>
    ''' Set by the first error caught in Add, Remove, Item or FindCustomer. Once it is set, later
    ''' errors are appended to mstrError after a :: separator rather than replacing the text.
    ''' </summary>
    Private mblnError As Boolean = False
    ''' <summary>
    ''' Accumulated error text, each entry tagged with its operation. For example, a failed Remove
    ''' followed by a failed Item gives Remove-message::Customer-message. The file routines append
    ''' their own ::getObjects- entries without setting mblnError.
    ''' </summary>
    Private mstrError As String = ""

    Public Sub New()

        ' The collection must exist before any Add or loader call, since every other member reads
        ' mcol directly.
        mcol = New Collection

    End Sub

    ''' <summary>
    ''' Appends the customer at the end of mcol with no key, so duplicates are allowed. The same
    ''' object is returned whether or not the append succeeds; a failure shows only in the error
    ''' fields.
    ''' </summary>
    Public Function Add(ByVal pobj As clsCALRODORCustomer) As clsCALRODORCustomer
        Try
            mcol.Add(pobj)
            Add = pobj
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Add = pobj
        End Try
    End Function
    ''' <summary>
    ''' Reports the number of stored customers, widened from the Collection's Integer count to Long.
    ''' </summary>
    Public Function Count() As Long

        Count = mcol.Count

    End Function
    ''' <summary>
    ''' Removes by 1-based position. An index of 0, or one above Count, makes Collection.Remove
    ''' throw; that error is recorded and False is returned. Later items shift down one place, so
    ''' removing several items in a loop has to run from the highest index down.
    ''' </summary>
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            mcol.Remove(pintIndex)
            Remove = True
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Remove = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the customer at a 1-based position. An out-of-range index is recorded under the
    ''' Customer- tag and yields a fresh customer whose fields all hold modDACglobals.strNull. A
    ''' caller can only tell this miss from a real result by checking the fields or the error state.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsCALRODORCustomer
        Try
            Item = mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Customer-" & ex.Message
            Else
                mblnError = True
                mstrError = "Customer-" & ex.Message
            End If
            Item = New clsCALRODORCustomer
        End Try
    End Function

    ''' <summary>
    ''' Loads only the CU records whose six-character customer number equals pstrCustNo exactly. The
    ''' caller must pass the number in the file's own form, for example 001234 rather than 1234;
    ''' FindCustomer does that zero padding itself, but this method does not. Returns True once the
    ''' whole file has been read, and False if opening or reading fails.
    ''' </summary>
    Public Function getObjectsForCustomer(ByVal pstrPathFile As String, ByVal pstrCustNo As String) As Boolean
        Try

            Dim objSourceFile As IO.StreamReader
            Dim strLine As String = ""
            Dim intStartScanPosition As Integer = 0
            Dim obj As clsCALRODORCustomer
            Dim strField As String = ""

            ' OpenText throws when the path is missing or unreadable. The outer Catch then records
            ' the message and returns False, with nothing added.
            objSourceFile = IO.File.OpenText(pstrPathFile)

            ' Peek returns -1 only at the end of the stream, so each pass reads one whole line,
            ' blank lines included.
            While objSourceFile.Peek <> -1

                ' A new customer is created for each line, so records added to mcol never share an
                ' object. Its width fields also drive the offsets used below.
                obj = New clsCALRODORCustomer
                ' The scan position restarts at 0 for each line and is advanced by each field's
                ' width before that field is cut.
                intStartScanPosition = 0
                strLine = objSourceFile.ReadLine
                Try
                    ' The topic test is case-sensitive, so a line starting with cu or with a
                    ' leading space is skipped.
                    strField = strLine.Substring(intStartScanPosition, obj.mintTopicLength)
                    obj.mstrTopic = strField.PadLeft(obj.mintTopicLength)
                    If obj.mstrTopic <> "CU" Then
                        Continue While
                    End If
                Catch ex As Exception
                    ' A line too short to hold the topic is skipped and reading goes on.
                    Continue While
                End Try

                Try
                    intStartScanPosition += obj.mintTopicLength
                    ' Substring returns exactly the requested length, so the PadLeft after it
                    ' leaves the value unchanged. Padding matters only in the Catch, where the
                    ' line ends inside or before the field.
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustNumberLength)
                    obj.mstrCustNumber = strField.PadLeft(obj.mintCustNumberLength)
                Catch ex As Exception
                    ' When the line is too short, Mid takes whatever remains from the field start,
                    ' or an empty string if the start lies past the end, and PadRight fills the
                    ' result to the field width. For a 50-character line, the address starting at
                    ' 43 gets the last 7 characters plus 23 spaces, and the city, state, branch
                    ' code and salesman number become all spaces.
                    obj.mstrCustNumber = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustNumberLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustNumberLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustomerLength)
                    obj.mstrCustomer = strField.PadLeft(obj.mintCustomerLength)
                Catch ex As Exception
                    obj.mstrCustomer = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustomerLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustomerLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintAddress1Length)
                    obj.mstrAddress1 = strField.PadLeft(obj.mintAddress1Length)
                Catch ex As Exception
                    obj.mstrAddress1 = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintAddress1Length)
                End Try
                Try
                    intStartScanPosition += obj.mintAddress1Length
                    strField = strLine.Substring(intStartScanPosition, obj.mintCityLength)
                    obj.mstrCity = strField.PadLeft(obj.mintCityLength)
                Catch ex As Exception
                    obj.mstrCity = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCityLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCityLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintStateLength)
                    obj.mstrState = strField.PadLeft(obj.mintStateLength)
                Catch ex As Exception
                    obj.mstrState = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintStateLength)
                End Try
                Try
                    intStartScanPosition += obj.mintStateLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintBranchCodeLength)
                    obj.mstrBranchCode = strField.PadLeft(obj.mintBranchCodeLength)
                Catch ex As Exception
                    obj.mstrBranchCode = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintBranchCodeLength)
                End Try
                Try
                    intStartScanPosition += obj.mintBranchCodeLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintSlsmnNoLength)
                    obj.mstrSlsmnNo = strField.PadLeft(obj.mintSlsmnNoLength)
                Catch ex As Exception
                    obj.mstrSlsmnNo = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintSlsmnNoLength)
                End Try

                ' This is plain string equality, so a pstrCustNo that is shorter or has trailing
                ' spaces does not match.
                If pstrCustNo = obj.mstrCustNumber Then
                    Me.Add(obj)
                End If

            End While

            objSourceFile.Close()

            ' True means the file was read to its end, even if no line matched and nothing was
            ' added.
            Return True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Parses lines exactly as getObjectsForCustomer does, but keeps the CU records whose salesman
    ''' number field matches pstrSlsmnNo after right padding.
    ''' </summary>
    Public Function getObjectsForSlsmn(ByVal pstrPathFile As String, ByVal pstrSlsmnNo As String) As Boolean
        Try

            Dim objSourceFile As IO.StreamReader
            Dim strLine As String = ""
            Dim intStartScanPosition As Integer = 0
            Dim obj As clsCALRODORCustomer
            Dim strField As String = ""

            objSourceFile = IO.File.OpenText(pstrPathFile)

            While objSourceFile.Peek <> -1

                obj = New clsCALRODORCustomer
                intStartScanPosition = 0
                strLine = objSourceFile.ReadLine
                Try
                    strField = strLine.Substring(intStartScanPosition, obj.mintTopicLength)
                    obj.mstrTopic = strField.PadLeft(obj.mintTopicLength)
                    If obj.mstrTopic <> "CU" Then
                        Continue While
                    End If
                Catch ex As Exception
                    ' A line shorter than two characters, such as a blank line, makes Substring
                    ' throw and is skipped; reading goes on with the next line.
                    Continue While
                End Try

                Try
                    ' Each field is cut the same way in all four loaders. A change to the layout
                    ' has to be made in each loader and in SaveToFile, which writes the fields
                    ' back in this order.
                    intStartScanPosition += obj.mintTopicLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustNumberLength)
                    obj.mstrCustNumber = strField.PadLeft(obj.mintCustNumberLength)
                Catch ex As Exception
                    obj.mstrCustNumber = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustNumberLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustNumberLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustomerLength)
                    obj.mstrCustomer = strField.PadLeft(obj.mintCustomerLength)
                Catch ex As Exception
                    obj.mstrCustomer = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustomerLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustomerLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintAddress1Length)
                    obj.mstrAddress1 = strField.PadLeft(obj.mintAddress1Length)
                Catch ex As Exception
                    obj.mstrAddress1 = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintAddress1Length)
                End Try
                Try
                    intStartScanPosition += obj.mintAddress1Length
                    strField = strLine.Substring(intStartScanPosition, obj.mintCityLength)
                    obj.mstrCity = strField.PadLeft(obj.mintCityLength)
                Catch ex As Exception
                    obj.mstrCity = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCityLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCityLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintStateLength)
                    obj.mstrState = strField.PadLeft(obj.mintStateLength)
                Catch ex As Exception
                    obj.mstrState = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintStateLength)
                End Try
                Try
                    intStartScanPosition += obj.mintStateLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintBranchCodeLength)
                    obj.mstrBranchCode = strField.PadLeft(obj.mintBranchCodeLength)
                Catch ex As Exception
                    obj.mstrBranchCode = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintBranchCodeLength)
                End Try
                Try
                    intStartScanPosition += obj.mintBranchCodeLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintSlsmnNoLength)
                    obj.mstrSlsmnNo = strField.PadLeft(obj.mintSlsmnNoLength)
                Catch ex As Exception
                    obj.mstrSlsmnNo = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintSlsmnNoLength)
                End Try

                ' pstrSlsmnNo is padded with trailing spaces to six characters. So 42 matches a
                ' field holding 42 followed by four spaces, but not one holding 000042 or
                ' right-aligned digits. A value longer than six characters is left as it is and
                ' can never match the six-character field.
                If pstrSlsmnNo.PadRight(6) = obj.mstrSlsmnNo Then
                    Me.Add(obj)
                End If

            End While

            objSourceFile.Close()

            Return True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Parses lines like the other loaders and keeps the CU records whose customer number is found
    ''' in modDACglobals.objSettings.strCorpCustNos.
    ''' </summary>
    Public Function getObjectsForCorporateCustomer(ByVal pstrPathFile As String, ByVal pstrCustNo As String) As Boolean
        Try

            Dim objSourceFile As IO.StreamReader
            Dim strLine As String = ""
            Dim intStartScanPosition As Integer = 0
            Dim obj As clsCALRODORCustomer
            Dim strField As String = ""

            objSourceFile = IO.File.OpenText(pstrPathFile)

            While objSourceFile.Peek <> -1

                obj = New clsCALRODORCustomer
                intStartScanPosition = 0
                strLine = objSourceFile.ReadLine
                Try
                    strField = strLine.Substring(intStartScanPosition, obj.mintTopicLength)
                    obj.mstrTopic = strField.PadLeft(obj.mintTopicLength)
                    If obj.mstrTopic <> "CU" Then
                        Continue While
                    End If
                Catch ex As Exception
                    Continue While
                End Try

                Try
                    intStartScanPosition += obj.mintTopicLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustNumberLength)
                    obj.mstrCustNumber = strField.PadLeft(obj.mintCustNumberLength)
                Catch ex As Exception
                    obj.mstrCustNumber = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustNumberLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustNumberLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustomerLength)
                    obj.mstrCustomer = strField.PadLeft(obj.mintCustomerLength)
                Catch ex As Exception
                    obj.mstrCustomer = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustomerLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustomerLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintAddress1Length)
                    obj.mstrAddress1 = strField.PadLeft(obj.mintAddress1Length)
                Catch ex As Exception
                    obj.mstrAddress1 = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintAddress1Length)
                End Try
                Try
                    intStartScanPosition += obj.mintAddress1Length
                    strField = strLine.Substring(intStartScanPosition, obj.mintCityLength)
                    obj.mstrCity = strField.PadLeft(obj.mintCityLength)
                Catch ex As Exception
                    obj.mstrCity = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCityLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCityLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintStateLength)
                    obj.mstrState = strField.PadLeft(obj.mintStateLength)
                Catch ex As Exception
                    obj.mstrState = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintStateLength)
                End Try
                Try
                    intStartScanPosition += obj.mintStateLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintBranchCodeLength)
                    obj.mstrBranchCode = strField.PadLeft(obj.mintBranchCodeLength)
                Catch ex As Exception
                    obj.mstrBranchCode = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintBranchCodeLength)
                End Try
                Try
                    intStartScanPosition += obj.mintBranchCodeLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintSlsmnNoLength)
                    obj.mstrSlsmnNo = strField.PadLeft(obj.mintSlsmnNoLength)
                Catch ex As Exception
                    obj.mstrSlsmnNo = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintSlsmnNoLength)
                End Try

                Dim intCorpCust As Integer
                ' Any non-negative result from IndexOf counts as a match; -1 means the number was
                ' not found. If reading the setting throws, the outer Catch ends the whole load
                ' and returns False, and the records added so far stay in the collection.
                intCorpCust = modDACglobals.objSettings.strCorpCustNos.IndexOf(obj.mstrCustNumber)
                If intCorpCust >= 0 Then
                    Me.Add(obj)
                End If

            End While

            objSourceFile.Close()

            Return True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function
   
    ''' <summary>
    ''' Loads every CU record in the file with no filter. Lines that are not CU, or are too short
    ''' for the topic, are still skipped.
    ''' </summary>
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        Try

            Dim objSourceFile As IO.StreamReader
            Dim strLine As String = ""
            Dim intStartScanPosition As Integer = 0
            Dim obj As clsCALRODORCustomer
            Dim strField As String = ""

            objSourceFile = IO.File.OpenText(pstrPathFile)

            While objSourceFile.Peek <> -1

                obj = New clsCALRODORCustomer
                intStartScanPosition = 0
                strLine = objSourceFile.ReadLine
                Try
                    strField = strLine.Substring(intStartScanPosition, obj.mintTopicLength)
                    obj.mstrTopic = strField.PadLeft(obj.mintTopicLength)
                    If obj.mstrTopic <> "CU" Then
                        Continue While
                    End If
                Catch ex As Exception
                    Continue While
                End Try

                Try
                    intStartScanPosition += obj.mintTopicLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustNumberLength)
                    obj.mstrCustNumber = strField.PadLeft(obj.mintCustNumberLength)
                Catch ex As Exception
                    obj.mstrCustNumber = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustNumberLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustNumberLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintCustomerLength)
                    obj.mstrCustomer = strField.PadLeft(obj.mintCustomerLength)
                Catch ex As Exception
                    obj.mstrCustomer = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCustomerLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCustomerLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintAddress1Length)
                    obj.mstrAddress1 = strField.PadLeft(obj.mintAddress1Length)
                Catch ex As Exception
                    obj.mstrAddress1 = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintAddress1Length)
                End Try
                Try
                    intStartScanPosition += obj.mintAddress1Length
                    strField = strLine.Substring(intStartScanPosition, obj.mintCityLength)
                    obj.mstrCity = strField.PadLeft(obj.mintCityLength)
                Catch ex As Exception
                    obj.mstrCity = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintCityLength)
                End Try
                Try
                    intStartScanPosition += obj.mintCityLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintStateLength)
                    obj.mstrState = strField.PadLeft(obj.mintStateLength)
                Catch ex As Exception
                    obj.mstrState = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintStateLength)
                End Try
                Try
                    intStartScanPosition += obj.mintStateLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintBranchCodeLength)
                    obj.mstrBranchCode = strField.PadLeft(obj.mintBranchCodeLength)
                Catch ex As Exception
                    obj.mstrBranchCode = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintBranchCodeLength)
                End Try
                Try
                    intStartScanPosition += obj.mintBranchCodeLength
                    strField = strLine.Substring(intStartScanPosition, obj.mintSlsmnNoLength)
                    obj.mstrSlsmnNo = strField.PadLeft(obj.mintSlsmnNoLength)
                Catch ex As Exception
                    obj.mstrSlsmnNo = Mid(strLine, intStartScanPosition + 1).PadRight(obj.mintSlsmnNoLength)
                End Try

                ' Every parsed record is added. A line holding only the CU topic becomes a record
                ' whose other fields are all spaces.
                Me.Add(obj)

            End While

            objSourceFile.Close()

            Return True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Performs a linear search and returns the first stored customer whose number equals
    ''' pstrCustNo after it is right-aligned in six characters and its spaces are turned into zeros.
    ''' For example, 1234 becomes two spaces plus 1234 and then 001234. Every space is replaced, not
    ''' only the leading ones, and input longer than six characters is not cut.
    ''' </summary>
    Public Function FindCustomer(ByVal pstrCustNo As String) As clsCALRODORCustomer
        Try
            For Each obj As clsCALRODORCustomer In mcol
                Dim pstrCust As String
                ' The padding is computed inside the loop, so with an empty collection pstrCustNo
                ' is never touched and a blank customer is returned directly.
                pstrCust = pstrCustNo.PadLeft(6)
                pstrCust = pstrCust.Replace(" ", "0")
                If obj.mstrCustNumber = pstrCust Then
                    Return obj
                End If
            Next

            ' No match gives a new customer whose fields hold modDACglobals.strNull, not Nothing,
            ' so callers must test its fields rather than compare the result with Nothing.
            Return New clsCALRODORCustomer

        Catch ex As Exception
            ' A failure here, such as a Nothing pstrCustNo while the collection has entries, is
            ' recorded under the getObject tag and yields a blank customer.
            If mblnError Then
                mstrError = mstrError & "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsCALRODORCustomer
        End Try
    End Function
    ''' <summary>
    ''' Writes each stored customer as one line of its eight fields joined with no separators, in
    ''' the order the loaders read them, each line ending in CR LF. Records loaded by these routines
    ''' are written back in the 117-character layout, because every parsed field was cut or padded
    ''' to its full width.
    ''' </summary>
    Public Function SaveToFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim strPathFile As String = pstrPathFile
            ' The whole file is built in memory before anything is written, so a failure while
            ' building leaves the existing file untouched.
            Dim strData As String = ""
            For Each obj As clsCALRODORCustomer In mcol
                strData = strData & obj.mstrTopic
                strData = strData & obj.mstrCustNumber
                strData = strData & obj.mstrCustomer
                strData = strData & obj.mstrAddress1
                strData = strData & obj.mstrCity
                strData = strData & obj.mstrState
                strData = strData & obj.mstrBranchCode
                strData = strData & obj.mstrSlsmnNo
                strData = strData & vbCrLf
            Next
            ' WriteAllText creates the file or overwrites it in one call. An empty collection
            ' produces an empty file.
            System.IO.File.WriteAllText(strPathFile, strData)

            Return True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function

End Class
'-----------------------------------------------------------------------------
Public Class clsCALRODORCustomer
    ''' <summary>
    ''' Each string field starts as modDACglobals.strNull and sits beside an Integer giving its
    ''' width in the file. The loaders use these widths as field lengths and, summed in order, as
    ''' field offsets; their total, 117, is the full record length. Changing one width moves every
    ''' field after it.
    ''' </summary>
    Public mstrTopic As String = modDACglobals.strNull
    Public mintTopicLength As Integer = 2
    Public mstrCustNumber As String = modDACglobals.strNull
    Public mintCustNumberLength As Integer = 6
    Public mstrCustomer As String = modDACglobals.strNull
    Public mintCustomerLength As Integer = 35
    Public mstrAddress1 As String = modDACglobals.strNull
    Public mintAddress1Length As Integer = 30
    Public mstrCity As String = modDACglobals.strNull
    Public mintCityLength As Integer = 30
    Public mstrState As String = modDACglobals.strNull
    Public mintStateLength As Integer = 2
    Public mstrBranchCode As String = modDACglobals.strNull
    Public mintBranchCodeLength As Integer = 6
    Public mstrSlsmnNo As String = modDACglobals.strNull
    ''' <summary>
    ''' getObjectsForSlsmn pads its argument to a literal 6, which matches this width only while
    ''' both stay at 6.
    ''' </summary>
    Public mintSlsmnNoLength As Integer = 6


End Class
'-----------------------------------------------------------------------------
'-----------------------------------------------------------------------------
