''' <summary>
''' Login dialog that compares the typed username and password with two fixed account pairs, sets
''' objSettings.blnSuperAdmin only for the second pair, and returns the outcome to its caller
''' through DialogResult.
''' </summary>
Public Class frmCALRODORLogin

    Private mstrError As String = ""

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        Try
            ' Cleared first so that a failed attempt, or the ordinary account, never leaves the
            ' flag set from an earlier login.
            objSettings.blnSuperAdmin = False

            If Me.UsernameTextBox.Text = "Admin" Then
                If Me.PasswordTextBox.Text = "<ADMIN_PASSWORD>" Then

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    ' Each failure is thrown so the single Catch shows its message and the form
                    ' stays open for another try.
                    Throw New Exception("Invalid Password")
                End If

            ElseIf Me.UsernameTextBox.Text = "SAdmin" Then
                If Me.PasswordTextBox.Text = "<SUPER_ADMIN_PASSWORD>" Then

                    objSettings.blnSuperAdmin = True

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    Throw New Exception("Invalid Password")
                End If

            Else
                Throw New Exception("Invalid Username")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

        ' The caller can tell a deliberate cancel apart from a successful login.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub frmCALRODORLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = objSettings.ico

        Catch ex As Exception
            ' The error is kept in mstrError rather than shown, so the form still opens with its
            ' default icon.
            mstrError = ex.Message

        End Try

    End Sub

End Class
