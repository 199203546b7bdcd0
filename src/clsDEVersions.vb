''' <summary>
''' Keeps a one-column DataTable of label version names and hands them out as clsDEVersion objects,
''' either by index or by name. The table is built on demand: dt, Item and FindItem trigger Load
''' when there is no table or it is empty. Load then runs InternalLoad, which adds the Name column
''' and fills rows from the comma list in the settings. Errors are caught and recorded, so callers
''' get an empty or placeholder version rather than an exception.
''' </summary>
Public Class clsDEVersions
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    Private mstrPath As String = objSettings.strLabelVersionsPath
    Private mdt As DataTable
    Private mdrFilteredRows As DataRow()

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property


    Public Property dt() As DataTable
        Get
            ' Only the first read loads; later reads return the same table even when it is empty.
            If mdt Is Nothing Then
                mdt = New DataTable
                Me.Load()
            End If
            dt = mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property

    Public ReadOnly Property intCount() As Integer
        Get
            Try
                ' Reads mdt directly without loading, so before any load this hits Nothing and
                ' reports 0, with the exception message stored in mstrError.
                intCount = mdt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    Public Function Load() As Boolean

        Try
            ' An existing table that already has rows is kept, so calling Load again does nothing
            ' once the versions are loaded.
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                If Not InternalLoad() Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function Item(ByVal pintIndex As Integer) As clsDEVersion
        Try
            Dim objItem As clsDEVersion
            objItem = New clsDEVersion
            Dim dr As DataRow
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                Me.Load()
            End If

            ' An index outside 0 to intCount - 1 throws and is caught below, which returns a
            ' version whose name is still the initial strNull value.
            dr = mdt.Rows(pintIndex)
            objItem.Fill(dr)

            Return objItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEVersion
        End Try
    End Function

    Public Function FindItem(ByVal pstrName As String) As clsDEVersion
        Try
            Dim objItem As clsDEVersion
            Dim strFindTheseValues(1) As String
            objItem = New clsDEVersion
            strFindTheseValues(0) = pstrName
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                Me.Load()
            End If


            Dim dr As DataRow = Nothing
            ' A linear scan compares the first column exactly, so the match is case-sensitive and
            ' the first equal name wins.
            For Each drRow As DataRow In mdt.Rows
                If drRow(0).ToString() = strFindTheseValues(0) Then
                    dr = drRow
                    Exit For
                End If
            Next

            ' An unknown name yields a placeholder version named New Version; the new row is never
            ' added to the table.
            If dr Is Nothing Then
                dr = mdt.NewRow
                dr(0) = "New Version"
                objItem.FillNew(dr)
            Else
                objItem.Fill(dr)
            End If

            Return objItem
        Catch ex As Exception
            Return New clsDEVersion
        End Try
    End Function

    Private Function InternalLoad() As Boolean
        Try
            If mdt.Columns.Count = 0 Then
                mdt.Columns.Add("Name")
            End If

        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
            Return False
        End Try

        Try
            ' Throws on failure so that the catch below adds its prefix to the message before it
            ' reaches Load.
            If Not InternalLoadFromFile(mstrPath) Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & ex.Message
            Return False
        End Try



        Try

        Catch ex As Exception
            mstrError = "Error: InternalLoad - problem with items file. " & ex.Message
            Return False
        End Try

        Return True
    End Function

    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Try

            Dim dr As DataRow
            Dim strDefault() As String
            Dim intCount As Short
            Dim strTemp As String

            ' Rows come from the comma list in settings, and a list that is blank or only spaces
            ' falls back to one built-in version name.
            strTemp = objSettings.strVersions
            If strTemp.Trim.Length = 0 Then
                dr = dt.NewRow
                dr("Name") = "RSLv1.xml"
                dt.Rows.Add(dr)


                Return True
            End If

            ' Entries are not trimmed, so "a, b" gives a second name with a leading space, and an
            ' empty entry gives an empty row.
            strDefault = strTemp.Split(",")
            For intCount = 0 To strDefault.Count - 1
                dr = dt.NewRow
                dr("Name") = strDefault(intCount)
                dt.Rows.Add(dr)
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
