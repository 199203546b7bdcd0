' Lists the XML files from the label versions folder in a ComboBox and selects the first one. The
' folder path is taken from the shared settings when an instance is created. PopulateCBO creates
' the folder if it is missing before reading it.
Imports System.IO
Public Class clsDOLabelVersions

#Region " Class Level Variables "

    Private mstrDialog As String = "DOLabelVersions"
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Read once at construction, so a later change to the setting does not affect an existing
    ''' instance.
    ''' </summary>
    Private mstrDefaultPath As String = objSettings.strLabelVersionsPath
    Private mintSelectedVersion As Integer = 0
    Private mstrSelectedVersion As String = ""

#End Region

#Region " Properties "

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property intSelectedVersion() As Integer
        Get
            Return mintSelectedVersion
        End Get
        Set(ByVal value As Integer)
            mintSelectedVersion = value
        End Set
    End Property

    Public Property strSelectedVersion() As String
        Get
            Return mstrSelectedVersion
        End Get
        Set(ByVal value As String)
            mstrSelectedVersion = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Items are bare file names without the folder path. A failed CreateDirectory is only
    ''' recorded; if the folder is still absent, GetFiles then throws and the method returns False
    ''' with strError set.
    ''' </summary>
    Public Function PopulateCBO(ByRef pcbx As System.Windows.Forms.ComboBox) As Boolean
        Try
            Dim strDirectory As String = Me.mstrDefaultPath
            Dim blnFirstIndex As Boolean = True

            pcbx.Items.Clear()

            Try
                If Directory.Exists(strDirectory) = False Then
                    Directory.CreateDirectory(strDirectory)
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            Dim dif As New DirectoryInfo(strDirectory)
            Dim afi As FileInfo() = dif.GetFiles("*.xml")

            For Each fi As FileInfo In afi
                If fi.Name.Length > 0 Then
                    pcbx.Items.Add(fi.Name)
                End If
            Next

            ' An empty folder leaves the list empty with no selection, and the method still
            ' returns True.
            If pcbx.Items.Count >= 1 Then
                pcbx.SelectedIndex = 0
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class  'clsDOLabelVersions
