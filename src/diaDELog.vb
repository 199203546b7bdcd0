''' <summary>
''' Dialog that shows the given message text, or the exception's message if setting the text fails.
''' </summary>
Public Class diaDELog

    Private Sub diaDELog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub dialog_load(ByVal pstrMessage As String)
        Try
            rtbMessage.Text = pstrMessage
        Catch ex As Exception
            rtbMessage.Text = ex.Message
        End Try
    End Sub

End Class
