''' <summary>
''' Reads the fixed-width file 99999901.LBL from objSettings.strLocalImportPath into a four-column
''' DataTable, with names and widths taken from strBDTColumn and strBDTColumnLength. The dt getter
''' loads when no table exists, and Load and Item load while the table has no rows, so a file that
''' yields no rows is read again on each call. Lines are cut at running offsets. Only lines whose
''' padded first field equals "I" become rows, lines too short for that field are skipped, and a
''' missing later field is stored as "?" padded to its width. Filter selects without sorting,
''' objFilteredRows first filters with an empty expression, and Item wraps a zero-based row.
''' </summary>
Public Class clsDEBatches

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrFilename As String = "99999901.LBL"
    Private mstrLocalFile As String = objSettings.strLocalImportPath & "\" & mstrFilename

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

    Private mdt As DataTable
    Public Property dt() As DataTable
        Get

            If mdt Is Nothing Then
                mdt = New DataTable
                ' mstrLocalFile joins the local import path and the file name. A failed load
                ' leaves an empty table.
                Call Load(mstrLocalFile)
            End If
            Return mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property

    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return mdt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    Public Function Filter(ByVal pstrSelect As String) As Boolean
        Try
            Dim strSort As String = strBDTColumn(1) & " DESC"
            Dim blnNoSort As Boolean = True
            If blnNoSort = True Then
                mdrFilteredRows = mdt.Select(pstrSelect, "")
            Else
                mdrFilteredRows = mdt.Select(pstrSelect, strSort)
            End If
            Filter = True
        Catch ex As Exception
            mstrError = ex.Message
            Filter = False
        End Try
    End Function

    Dim mdrFilteredRows As DataRow()
    ReadOnly Property objFilteredRows() As DataRow()
        Get
            If mdrFilteredRows Is Nothing Then
                Call Filter("")
            End If
            Return mdrFilteredRows
        End Get
    End Property

    Public Function Load(ByVal pstrFilename As String) As Boolean
        Try

            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                If InternalLoad(pstrFilename) = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            Load = True

        Catch ex As Exception
            mstrError = ex.Message
            Load = False
        End Try
    End Function
    Public Function Item(ByVal pintIndex As Integer) As clsDEItem

        Try
            Dim objItem As New clsDEItem
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                Call Load(mstrLocalFile)
            End If
            Dim row As DataRow = mdt.Rows(pintIndex)

            objItem.Fill(row)
            Item = objItem
        Catch ex As Exception
            mstrError = ex.Message
            Item = New clsDEItem
        End Try
    End Function

    Private Function InternalLoad(ByVal pstrFilename As String) As Boolean
        Try
            'Add columns
            Dim intColumns As Integer = mdt.Columns.Count
            ' Adds any of columns 0 to 3 not yet present, one for each field read from a line.
            Do Until intColumns > 3
                mdt.Columns.Add(strBDTColumn(intColumns))
                intColumns = intColumns + 1
            Loop

        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
            Return False
        End Try

        Try
            'Load data
            If InternalLoadFromFile(pstrFilename) = False Then
                Return False
            End If

        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with Item.DAT file. " & ex.Message
            Return False
        End Try

        Return True
    End Function

    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim objStreamReader As System.IO.StreamReader
            Dim strString As String = ""
            Dim objdr As DataRow
            Dim intPosition As Integer = 0
            Dim strTest As String = ""
            Dim intColumnLength As Integer = 0
            Dim intLine As Integer = 0
            Dim intDetailLine As Integer = 0
            objStreamReader = System.IO.File.OpenText(pstrPathFile)

            Do While objStreamReader.Peek <> -1
                objdr = dt.NewRow
                intPosition = 0
                strString = objStreamReader.ReadLine

                Dim intCount As Integer
                For intCount = 0 To 3
                    Try
                        If intCount = 0 Then
                            ' A line too short for the first field, such as a blank line, is
                            ' skipped and reading continues with the next line.
                            Try
                                'It's the first node
                                intColumnLength = Val(strBDTColumnLength(intCount))
                                strTest = strString.Substring(intPosition, intColumnLength)
                                objdr(intCount) = strTest.PadLeft(intColumnLength)
                                If objdr(intCount) <> "I" Then
                                    GoTo NEXTI
                                End If
                            Catch ex As Exception
                                'Skip empty
                                GoTo NEXTI
                            End Try
                        Else
                            Try
                                intPosition = intPosition + intColumnLength
                                intColumnLength = Val(strBDTColumnLength(intCount))
                                strTest = strString.Substring(intPosition, intColumnLength)
                                objdr(intCount) = strTest.PadLeft(intColumnLength)
                            Catch ex As Exception
                                'Skip empty
                                strTest = "?"
                                objdr(intCount) = strTest.PadLeft(intColumnLength)
                            End Try
                        End If
                    Catch ex As Exception
                        mstrError = ex.Message
                    End Try
                Next
                dt.Rows.Add(objdr)
                intDetailLine += 1
NEXTI:
            Loop
EXITDO:
            objStreamReader.Close()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
