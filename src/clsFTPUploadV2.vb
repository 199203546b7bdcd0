' Starts a background WebClient upload and collects its progress and result in two Shared strings,
' so every instance and every upload share the same strMessage and strError.
' UploadFileInBackground attaches two handlers and returns at once, and the handlers append to the
' strings as events arrive.
Imports System
Imports System.Net
Imports System.Text

Public Class clsFTPUploadV2

    Public Shared strMessage As String = ""
    Public Shared strError As String = ""

    Public Sub New()

    End Sub

    Public Shared Sub UploadFileInBackground(ByVal address As String, ByVal fileName As String)

        Try

            strError = ""
            strMessage = "Start Upload:" & address & ":" & fileName & vbNewLine
            ' Create client web proxy
            Dim myclient As New Net.WebClient

            ' Create Uri
            Dim uri As New Uri(address)

            ' Set event
            AddHandler myclient.UploadFileCompleted, AddressOf UploadFileCallback2

            AddHandler myclient.UploadProgressChanged, AddressOf UploadProgressCallback

            ' Call UploadFileAsync
            myclient.UploadFileAsync(uri, If(uri.Scheme = Uri.UriSchemeFtp, WebRequestMethods.Ftp.UploadFile, "PUT"), fileName)
            strMessage &= "File Upload started " & Now.ToString & vbNewLine

        Catch ex As Exception
            strError &= ex.Message & vbNewLine
        End Try

    End Sub

    Private Shared Sub UploadFileCallback2(ByVal sender As Object, ByVal e As Net.UploadFileCompletedEventArgs)
        Try
            ' e.Result contains string
            ' Bytes are converted to string 
            Dim response As String = Encoding.UTF8.GetString(e.Result)
            strMessage &= response & vbNewLine
            MsgBox(strMessage)
        Catch ex As Exception
            strError &= ex.Message & vbNewLine
            MsgBox(strError)
        End Try
    End Sub

    Private Shared Sub UploadProgressCallback(ByVal sender As Object, ByVal e As Net.UploadProgressChangedEventArgs)
        Try
            Dim progress As String = e.ProgressPercentage.ToString()
            strMessage &= progress & vbNewLine
        Catch ex As Exception
            strError &= ex.Message & vbNewLine
        End Try
    End Sub

End Class
