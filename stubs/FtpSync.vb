' Part of the FTP stand-ins (Chilkat.vb, EnterpriseDT.vb): how they call FluentFTP.
Imports System.Threading.Tasks
Imports FluentFTP

Friend Module FtpSync

    ''' <summary>
    ''' Runs one FluentFTP call on the thread pool and waits for it. Only FluentFTP's async calls are
    ''' used: under Mono its synchronous socket reads now and then let a thread-pool thread set an
    ''' already closed wait handle, which ends the whole process.
    ''' </summary>
    Friend Sub RunSync(ByVal pfunCall As Func(Of Task))
        Task.Run(pfunCall).GetAwaiter().GetResult()
    End Sub

    Friend Function RunSyncResult(Of T)(ByVal pfunCall As Func(Of Task(Of T))) As T
        Return Task.Run(pfunCall).GetAwaiter().GetResult()
    End Function

    ''' <summary>
    ''' Says QUIT (through the async call) while the session is open, then frees the client.
    ''' </summary>
    Friend Sub EndClient(ByVal pobjClient As FtpClient)
        Try
            If pobjClient.IsConnected Then RunSync(Function() pobjClient.DisconnectAsync())
        Catch ex As Exception
            'the session is being dropped anyway
        Finally
            pobjClient.Dispose()
        End Try
    End Sub

End Module
