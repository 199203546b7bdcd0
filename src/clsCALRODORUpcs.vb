''' <summary>
''' Loads a fixed-width UPC file into a one-based Collection and searches it. getObjects cuts each
''' line at offsets 0, 15, 21, 22, 30 and 33 using the clsDACUPC widths, and passes each line read
''' to Add. A field the line is too short for becomes blanks of its width, except the UPC code,
''' which becomes an empty string. FindUPC right-pads the search to 15 characters and loads
''' objSettings.strUPCPathFile when the list is empty. It returns the first exact match, so "12345"
''' matches only a code stored as "12345" plus ten spaces. No match gives a new empty record, and a
''' failed load leaves the list empty, so the next call reads the file again.
''' </summary>
Public Class clsCALRODORUpcs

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

    Public Function Add(ByVal pobj As clsDACUPC) As clsDACUPC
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

    Public Function Item(ByVal pintIndex As Integer) As clsDACUPC
        Try
            Item = mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::UPC-" & ex.Message
            Else
                mblnError = True
                mstrError = "UPC-" & ex.Message
            End If
            Item = New clsDACUPC
        End Try
    End Function

#End Region

#Region " UPCs "
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean

        Try
            Dim objStreamReader As System.IO.StreamReader
            Dim strString As String = ""
            Dim objUPC As clsDACUPC
            Dim intPosition As Integer = 0
            Dim strTest As String = ""

            objStreamReader = System.IO.File.OpenText(pstrPathFile)
            Do While objStreamReader.Peek <> -1
                objUPC = New clsDACUPC
                intPosition = 0
                strString = objStreamReader.ReadLine
                Try
                    strTest = strString.Substring(intPosition, objUPC.mintUPCcodeLength)
                    objUPC.mstrUPCcode = strTest.PadLeft(objUPC.mintUPCcodeLength)
                Catch ex As Exception
                    objUPC.mstrUPCcode = ""
                End Try
                Try
                    intPosition = intPosition + objUPC.mintUPCcodeLength
                    strTest = strString.Substring(intPosition, objUPC.mintItemNoLength)
                    objUPC.mstrItemNo = strTest.PadLeft(objUPC.mintItemNoLength)
                Catch ex As Exception
                    objUPC.mstrItemNo = "".PadLeft(objUPC.mintItemNoLength)
                End Try
                Try
                    intPosition = intPosition + objUPC.mintItemNoLength
                    strTest = strString.Substring(intPosition, objUPC.mintUnitLength)
                    objUPC.mstrUnit = strTest.PadLeft(objUPC.mintUnitLength)
                Catch ex As Exception
                    objUPC.mstrUnit = "".PadLeft(objUPC.mintUnitLength)
                End Try
                Try
                    intPosition = intPosition + objUPC.mintUnitLength
                    strTest = strString.Substring(intPosition, objUPC.mintEffDateLength)
                    objUPC.mstrEffDate = strTest.PadLeft(objUPC.mintEffDateLength)
                Catch ex As Exception
                    objUPC.mstrEffDate = "".PadLeft(objUPC.mintEffDateLength)
                End Try
                Try
                    intPosition = intPosition + objUPC.mintEffDateLength
                    strTest = strString.Substring(intPosition, objUPC.mintSeqNoLength)
                    objUPC.mstrSeqNo = strTest.PadLeft(objUPC.mintSeqNoLength)
                Catch ex As Exception
                    objUPC.mstrSeqNo = "".PadLeft(objUPC.mintSeqNoLength)
                End Try
                Try
                    intPosition = intPosition + objUPC.mintSeqNoLength
                    strTest = strString.Substring(intPosition, objUPC.mintStatusLength)
                    objUPC.mstrStatus = strTest.PadLeft(objUPC.mintStatusLength)
                Catch ex As Exception
                    objUPC.mstrStatus = "".PadLeft(objUPC.mintStatusLength)
                End Try


                Add(objUPC)
            Loop

            objStreamReader.Close()

            getObjects = True

        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            getObjects = False
        End Try
    End Function
    Public Function FindUPC(ByVal pstrUPC As String) As clsDACUPC
        Try
            pstrUPC = pstrUPC.PadRight(15)

            If mcol.Count = 0 Then
                'Load Array with UPC records
                If getObjects(objSettings.strUPCPathFile) = False Then
                    mblnError = True
                    mstrError = mstrError & "::Can't load UPC file"
                End If
            End If
            For Each objUPC As clsDACUPC In mcol
                Dim strUPCcode As String
                strUPCcode = pstrUPC.PadRight(15)
                If objUPC.mstrUPCcode = strUPCcode Then
                    Return objUPC
                End If
            Next
            Return New clsDACUPC
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsDACUPC
        End Try
    End Function
#End Region

End Class
