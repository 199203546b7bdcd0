' Provides one shared FTPConnection that is configured lazily: the ftps property calls
' LoadFTPsControl whenever LicenseOwner is still Nothing, and that call copies host, login and
' port from objSettings.
Imports EnterpriseDT.Net.Ftp
Module modFTPsettings

    Private WithEvents mftps As New FTPConnection

    Public ReadOnly Property ftps() As FTPConnection
        Get
            If mftps.LicenseOwner Is Nothing Then LoadFTPsControl()
            Return mftps
        End Get
    End Property


    Private Function LoadFTPsControl() As Boolean
        Try
            mftps = New FTPConnection
            mftps.LicenseOwner = "ExampleLicensee"
            mftps.LicenseKey = "YOUR-LICENSE-KEY"
            mftps.ServerAddress = objSettings.strHostFTPSite
            mftps.UserName = objSettings.strHostUsername
            mftps.Password = objSettings.strHostPassword
            ' A port setting of "0" keeps the connection's default port. A failure is written to
            ' objSettings.strError, and the property still returns the connection.
            If objSettings.strHostFTPPort <> "0" Then mftps.ServerPort = CInt(objSettings.strHostFTPPort)
            Return True
        Catch ex As Exception
            objSettings.strError = ex.Message
            Return False
        End Try
    End Function

End Module
