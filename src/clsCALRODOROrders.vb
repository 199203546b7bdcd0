''' <summary>
''' Keeps a list of clsCALRODOROrder objects in a VB Collection and fills it from a fixed-width text
''' file. getObjects reads the file line by line, keeps only lines whose record type is "H", cuts
''' the later fields at running offsets taken from the order object's length fields, and appends
''' each order through Add. Count, Item and Remove work on the same 1-based Collection, and
''' FindOrder scans it in insertion order. Add, Remove, Item and FindOrder do not throw: they set
''' mblnError, record the message in mstrError, and return a fallback value.
''' </summary>
Public Class clsCALRODOROrders
    ''' <summary>
    ''' Holds orders in the order they were added, with no keys, so the same order can be added
    ''' twice.
    ''' </summary>
    Private mcol As Collection
    ''' <summary>
    ''' Once set, later messages are appended to mstrError after a "::" separator instead of
    ''' replacing it.
    ''' </summary>
    Private mblnError As Boolean = False
    Private mstrError As String = ""
    Public Sub New()
        mcol = New Collection
    End Sub
    Public Function Add(ByVal pobj As clsCALRODOROrder) As clsCALRODOROrder
        Try
            mcol.Add(pobj)
            ' The argument is returned on both success and failure, so a caller can only detect a
            ' failed add through mblnError and mstrError.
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
    Public Function Count() As Long
        Count = mcol.Count
    End Function
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            ' The index is 1-based, and removing an item shifts every later item down by one.
            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Return False
        End Try

    End Function
    Public Function Item(ByVal pintIndex As Integer) As clsCALRODOROrder
        Try
            ' An index of 0 or one above Count throws, and the catch then returns a new empty
            ' order instead of Nothing.
            Item = CType(mcol.Item(pintIndex), clsCALRODOROrder)
        Catch ex As Exception
            If mblnError = True Then
                mstrError = mstrError & "::Order-" & ex.Message
            Else
                mblnError = True
                mstrError = "Order-" & ex.Message
            End If
            Item = New clsCALRODOROrder
        End Try
    End Function

    ''' <summary>
    ''' Returns True after every line has been read and False if opening or reading the file throws.
    ''' New orders are appended to whatever the collection already holds.
    ''' </summary>
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        Try
            Dim sr As System.IO.StreamReader
            Dim lngProgCntr As Integer
            Dim strValue As String
            Dim strRcd As String = ""
            Dim intStart As Integer = 0
            Dim objCustAddr As clsCALRODOROrder
            strValue = ""
            lngProgCntr = 0

            sr = System.IO.File.OpenText(pstrPathFile)
            Do While sr.Peek() <> -1
                objCustAddr = New clsCALRODOROrder
                intStart = 0
                strRcd = sr.ReadLine
                Try
                    ' A line too short to hold the record type is skipped, like any other
                    ' non-header line.
                    strValue = strRcd.Substring(intStart, objCustAddr.mintRcdTypeLength)
                    ' Substring has already returned exactly mintRcdTypeLength characters, so this
                    ' padding, like the PadLeft calls on the later fields, changes nothing.
                    objCustAddr.mstrRcdType = strValue.PadLeft(objCustAddr.mintRcdTypeLength)
                    If objCustAddr.mstrRcdType <> "H" Then
                        Continue Do
                    End If
                Catch exp As Exception
                    Continue Do
                End Try
                Try
                    ' intStart is the running sum of the earlier field lengths, so the order of
                    ' these blocks sets the record layout: record type, salesman number, zeroes,
                    ' customer number, ship-to, message, create date, route, PO number.
                    intStart = intStart + objCustAddr.mintRcdTypeLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintSlsmnNoLength)
                    objCustAddr.mstrSlsmnNo = strValue.PadLeft(objCustAddr.mintSlsmnNoLength)
                Catch exp As Exception
                    ' For a line that ends inside this field, the remaining characters are kept
                    ' and padded with spaces; 3 leftover characters in a 5-wide field give those 3
                    ' plus 2 spaces. intStart still advances by the full width, so every later
                    ' field on that line becomes all spaces.
                    objCustAddr.mstrSlsmnNo = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintSlsmnNoLength)
                End Try
                Try

                    intStart = intStart + objCustAddr.mintSlsmnNoLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintZeroesLength)
                    objCustAddr.mstrZeroes = strValue.PadLeft(objCustAddr.mintZeroesLength)
                Catch exp As Exception
                    objCustAddr.mstrZeroes = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintZeroesLength)
                End Try
                Try
                    intStart = intStart + objCustAddr.mintZeroesLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintCustNumberLength)
                    objCustAddr.mstrCustNumber = strValue.PadLeft(objCustAddr.mintCustNumberLength)
                Catch exp As Exception
                    objCustAddr.mstrCustNumber = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintCustNumberLength)
                End Try
                Try
                    intStart = intStart + objCustAddr.mintCustNumberLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintShipToLength)
                    objCustAddr.mstrShipTo = strValue.PadLeft(objCustAddr.mintShipToLength)
                Catch exp As Exception
                    objCustAddr.mstrShipTo = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintShipToLength)
                End Try
                Try
                    intStart = intStart + objCustAddr.mintShipToLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintMessageLength)
                    objCustAddr.mstrMessage = strValue.PadLeft(objCustAddr.mintMessageLength)
                Catch exp As Exception
                    objCustAddr.mstrMessage = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintMessageLength)
                End Try

                Try
                    intStart = intStart + objCustAddr.mintMessageLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintCreateDateLength)
                    objCustAddr.mstrCreateDate = strValue.PadLeft(objCustAddr.mintCreateDateLength)
                Catch exp As Exception
                    objCustAddr.mstrCreateDate = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintCreateDateLength)
                End Try

                Try
                    intStart = intStart + objCustAddr.mintCreateDateLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintRouteLength)
                    objCustAddr.mstrRoute = strValue.PadLeft(objCustAddr.mintRouteLength)
                Catch exp As Exception
                    objCustAddr.mstrRoute = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintRouteLength)
                End Try

                Try
                    intStart = intStart + objCustAddr.mintRouteLength
                    strValue = strRcd.Substring(intStart, objCustAddr.mintPONumberLength)
                    objCustAddr.mstrPONumber = strValue.PadLeft(objCustAddr.mintPONumberLength)

                Catch exp As Exception
                    objCustAddr.mstrPONumber = If(intStart < strRcd.Length, strRcd.Substring(intStart), "").PadRight(objCustAddr.mintPONumberLength)
                End Try


                ' Each "H" line becomes an order, even one too short to fill all its fields.
                Me.Add(objCustAddr)
            Loop
            sr.Close()
            Return True

        Catch exp As Exception
            mstrError = mstrError & "::getObjects-" & exp.Message
            Return False
        End Try

    End Function
    Public Function FindOrder(ByVal pstrOrderNo As String) As clsCALRODOROrder
        Try
            For Each objCALRODOROrder As clsCALRODOROrder In mcol
                ' Pads to 6 characters and turns the spaces into zeros, so "123" becomes "000123".
                ' A number longer than 6 characters is left unchanged.
                Dim pstrOrderNo2 As String = pstrOrderNo.PadLeft(6)
                pstrOrderNo2 = pstrOrderNo2.Replace(" ", "0")
                If objCALRODOROrder.mstrOrderNumber = pstrOrderNo2 Then
                    Return objCALRODOROrder
                Else
                    ' Stops at the first order whose number is numerically greater than the one
                    ' sought, so a match is only found when the collection is in ascending
                    ' order-number order. When searching for "000150", reaching "000200" ends the
                    ' search.
                    If Val(objCALRODOROrder.mstrOrderNumber) > Val(pstrOrderNo2) Then
                        Exit For
                    End If
                End If
            Next
            ' A miss returns a new empty order, not Nothing, so callers must inspect its fields to
            ' tell that no order was found.
            Return New clsCALRODOROrder
        Catch ex As Exception
            ' The message prefix here is "getObject", not the method's own name.
            If mblnError = True Then
                mstrError = mstrError & "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsCALRODOROrder
        End Try

    End Function
End Class
