''' <summary>
''' Compares the typed access code with a fixed string: once the text box passes validation, a match
''' closes the form with an OK result, while a mismatch there or on the Enter button shows a message
''' box and leaves the form open.
''' </summary>
Public Class frmDEAccessCode

    Private Sub txtAccessCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccessCode.Validated
        Try
            If txtAccessCode.Text = "ACCESS_CODE_PLACEHOLDER" Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' The throw routes the mismatch into the catch below for display, and DialogResult
                ' stays unset.
                Throw New Exception("Invalid Code")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "CALRODOR Express")
        End Try
    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ' On a match this handler does nothing itself.
            If txtAccessCode.Text = "ACCESS_CODE_PLACEHOLDER" Then

            Else
                Throw New Exception("Please enter a valid access code before continuing.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "CALRODOR Express")
        End Try
    End Sub

End Class
