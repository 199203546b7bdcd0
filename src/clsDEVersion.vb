''' <summary>
''' Wraps one label version name read from the Name column of a DataRow; Fill and FillNew do the
''' same read, and on failure each returns False, keeps the earlier name and stores the message in
''' strError.
''' </summary>
Public Class clsDEVersion
    Private mstrError As String = ""

    Private mstrName As String = strNull

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property


    Public ReadOnly Property strName() As String
        Get
            strName = mstrName
        End Get

    End Property


    Public Function Fill(ByVal pdr As DataRow) As Boolean

        Try
            mstrName = CStr(pdr("Name"))

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function FillNew(ByVal pdr As DataRow) As Boolean

        Try
            mstrName = CStr(pdr("Name"))

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
