''' <summary>
''' Keeps order lines in a Visual Basic Collection, so Remove and Item take one-based positions.
''' Each member catches its own exception instead of raising it. Add still returns the object
''' passed, Remove returns False, and Item returns a new blank line, so the result alone can't show
''' a bad index apart from a real blank line. The first failure sets mblnError and starts mstrError
''' with the member's tag. Each later failure appends "::" plus its tag and message, so the text
''' lists failures in the order they happened.
''' </summary>
Public Class clsCALRODOROrderLines

#Region " Variables "

    Private mcol As Collection
    Private mblnError As Boolean = False
    Private mstrError As String = ""

#End Region

#Region " Constructor "

    Public Sub New()

        mcol = New Collection

    End Sub

#End Region

#Region " Add "

    Public Function Add(ByVal pobj As clsCALRODOROrderLine) As clsCALRODOROrderLine
        Try
            mcol.Add(pobj)
            Add = pobj
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Add = pobj
        End Try
    End Function

#End Region

#Region " Count "

    Public Function Count() As Long
        Count = mcol.Count
    End Function

#End Region

#Region " Remove "

    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            mcol.Remove(pintIndex)
            Remove = True
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Remove = False
        End Try
    End Function

#End Region

#Region " Item "

    Public Function Item(ByVal pintIndex As Integer) As clsCALRODOROrderLine
        Try
            Item = mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::OrderLine-" & ex.Message
            Else
                mblnError = True
                mstrError = "OrderLine-" & ex.Message
            End If
            Item = New clsCALRODOROrderLine
        End Try
    End Function

#End Region

End Class
