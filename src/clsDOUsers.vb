''' <summary>
''' The files listed in a host folder for the usage and device reports, 1-based like Collection.
''' </summary>
Public Class clsDOUsers
    Private mcolUsers As New Collection

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolUsers.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal pintIndex As Integer) As clsDOUser
        Get
            Return CType(mcolUsers.Item(pintIndex), clsDOUser)
        End Get
    End Property

    Public Sub Add(ByVal pobjUser As clsDOUser)
        mcolUsers.Add(pobjUser)
    End Sub
End Class

''' <summary>
''' One listed file: its name, the raw listing line and its last modified time.
''' </summary>
Public Class clsDOUser
    Public mstrRCVFile As String = ""
    Public mstrRaw As String = ""
    Public mstrLastMod As Date
End Class
