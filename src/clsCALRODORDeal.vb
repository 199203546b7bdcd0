''' <summary>
''' Loads fixed-width deal records from a text file into a 1-based Collection, lets callers find a
''' deal by number or position, and writes part of each deal back out. getObjects reads line by
''' line: a DE line builds a new clsCALRODORDeal from fixed offsets and adds it, while DC and DI
''' lines look up an already loaded deal and append a six-character customer or item code to its
''' comma list. In Customer Mode of objSettings, the customer list then decides each deal's hide
''' flag. Lookup and list methods catch their own exceptions, return an empty deal or False, and
''' keep the message in mstrError for the caller.
''' </summary>
Public Class clsDACdeals
    Private mcol As Collection
    ''' <summary>
    ''' Set by the first failure; while it is True, later failures append to mstrError after a "::"
    ''' separator instead of replacing it.
    ''' </summary>
    Private mblnError As Boolean = False
    Private mstrError As String = ""
    Public Sub New()
        MyBase.New()

        mcol = New Collection()
    End Sub
    ''' <summary>
    ''' Returns the same object whether or not the add succeeded, so only the error fields show a
    ''' failure.
    ''' </summary>
    Public Function Add(ByVal pobj As clsCALRODORDeal) As clsCALRODORDeal
        Try
            mcol.Add(pobj)
            Return pobj
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Return pobj
        End Try
    End Function
    Public Function Count() As Long
        Return mcol.Count
    End Function
    ''' <summary>
    ''' The index is 1-based as in Collection; an out-of-range index gives False and an error entry.
    ''' </summary>
    Public Function Remove(ByVal pintIndex As Int32) As Boolean
        Try
            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' A bad index does not throw: it records a "Deal-" error and hands back a new empty deal.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Int32) As clsCALRODORDeal
        Try
            Return CType(mcol.Item(pintIndex), clsCALRODORDeal)
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Deal-" & ex.Message
            Else
                mblnError = True
                mstrError = "Deal-" & ex.Message
            End If
            Return New clsCALRODORDeal
        End Try
    End Function
    ''' <summary>
    ''' Linear scan comparing the exact stored deal number, so the caller must pass it with the same
    ''' six-character padding; with no match a new empty deal is returned, not Nothing.
    ''' </summary>
    Public Function getDeal(ByVal pstrDealNo As String) As clsCALRODORDeal
        Try
            For i As Integer = 1 To mcol.Count
                If pstrDealNo = mcol.Item(i).mstrDealNumber Then
                    Return CType(mcol.Item(i), clsCALRODORDeal)
                End If
            Next
            Return New clsCALRODORDeal
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::Deal-" & ex.Message
            Else
                mblnError = True
                mstrError = "Deal-" & ex.Message
            End If
            Return New clsCALRODORDeal
        End Try
    End Function
    ''' <summary>
    ''' Reads every line of the file; returns False if opening or reading fails, with the reason
    ''' appended to mstrError.
    ''' </summary>
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        ' **
        ' ** Read file
        ' **

        Dim Lstr As String               ' ** current record string
        Dim Fstr As String               ' ** current field string
        Dim sr As System.IO.StreamReader
        Dim pos As Integer
        Dim objDeal As clsCALRODORDeal
        Dim dteWork As Date
        Try
            Lstr = ""
            pos = 0
            Fstr = ""
            dteWork = dteNull
            sr = System.IO.File.OpenText(pstrPathFile)
            Do Until sr.Peek = -1

                objDeal = New clsCALRODORDeal
                pos = 0
                Lstr = sr.ReadLine()


                '   Topic
                Try
                    ' A line shorter than the two-character topic throws here and is skipped by
                    ' the catch below.
                    Fstr = Lstr.Substring(pos, objDeal.mintTopicLength)
                    objDeal.mstrTopic = Fstr.PadLeft(objDeal.mintTopicLength)
                    ' ** Deal Record is read below
                    If objDeal.mstrTopic <> "DE" Then
                        ' Any topic other than DE is handled here and never becomes a deal of its
                        ' own; topics other than DC and DI only fall through to the hide check.
                        Select Case objDeal.mstrTopic
                            ' ** Customer Record
                            Case "DC"
                                ' DC and DI lines carry the deal number at offsets 2 to 7 and a
                                ' six-character code at 8 to 13, so the deal must already be
                                ' loaded by an earlier DE line for getDeal to find it.
                                Fstr = Lstr.Substring(2, objDeal.mintDealNumberLength)
                                objDeal = Me.getDeal(Fstr)
                                If objDeal.mstrCustomers.Length = 0 Then
                                    objDeal.mstrCustomers &= Lstr.Substring(8, 6)
                                Else
                                    ' Codes are kept as a comma-separated list, so "111111"
                                    ' followed by "222222" gives "111111,222222".
                                    objDeal.mstrCustomers &= "," & Lstr.Substring(8, 6)
                                End If
                                ' ** Item Record
                            Case "DI"
                                Fstr = Lstr.Substring(2, objDeal.mintDealNumberLength)
                                objDeal = Me.getDeal(Fstr)
                                If objDeal.mstrItems.Length = 0 Then
                                    objDeal.mstrItems &= Lstr.Substring(8, 6)
                                Else
                                    objDeal.mstrItems &= "," & Lstr.Substring(8, 6)
                                End If


                        End Select

                        If objSettings.strMode = "Customer Mode" Then
                            ' IndexOf matches the customer number anywhere in the list, including
                            ' inside a longer code, and the flag is recomputed each time a DC or
                            ' DI line touches the deal.
                            If objDeal.mstrCustomers.IndexOf(objSettings.strCustNo) >= 0 Then
                                objDeal.mblnHide = False
                            Else
                                objDeal.mblnHide = True
                            End If


                        Else
                            objDeal.mblnHide = False
                        End If

                        'Close current loop and start new loop
                        Continue Do
                    End If

                    ' *****
                    ' ** Deal - 6 positions
                    ' *****

                Catch ex As Exception
                    ' A line too short for its fields is skipped and reading goes on.
                    Continue Do
                    ' NOTHING TO CAPTURE
                    'DON'T STOP APPLICATION
                End Try
                'Deal Number
                Try
                    ' Offsets build up from the field lengths: topic 0 to 1, deal number 2 to 7,
                    ' deal 8 to 42, start 43 to 49, end 50 to 56, 57 characters in all.
                    pos = pos + objDeal.mintTopicLength
                    Fstr = Lstr.Substring(pos, objDeal.mintDealNumberLength)
                    objDeal.mstrDealNumber = Fstr.PadLeft(objDeal.mintDealNumberLength)
                Catch ex As Exception
                    ' On a short line whatever text remains on the line is stored, padded.
                    objDeal.mstrDealNumber = Lstr.Substring(Math.Min(pos, Lstr.Length)).PadLeft(objDeal.mintDealNumberLength)
                End Try
                'Deal
                Try
                    ' If the line ends early, each later field takes whatever is left, with
                    ' Math.Min keeping the start inside the line; for the 5-character line "DE123"
                    ' the number becomes "   123" and the deal 35 spaces.
                    pos = pos + objDeal.mintDealNumberLength
                    Fstr = Lstr.Substring(pos, objDeal.mintDealLength)
                    objDeal.mstrDeal = Fstr.PadLeft(objDeal.mintDealLength)
                Catch ex As Exception
                    objDeal.mstrDeal = Lstr.Substring(Math.Min(pos, Lstr.Length)).PadLeft(objDeal.mintDealLength)
                End Try
                'Start Date
                Try
                    pos = pos + objDeal.mintDealLength
                    Fstr = Lstr.Substring(pos, objDeal.mintStartLength)
                    ' The 7-character date field is converted by FormatCALRODORDateToDate and only
                    ' the date part is kept.
                    dteWork = FormatCALRODORDateToDate(Fstr)
                    ' mstrStart is a String, so the Date is turned into text by implicit
                    ' conversion; the fallback path stores the full ToString form instead.
                    objDeal.mstrStart = dteWork.Date
                Catch ex As Exception
                    objDeal.mstrStart = FormatCALRODORDateToDate(Lstr.Substring(Math.Min(pos, Lstr.Length))).ToString
                End Try
                'End Date
                Try
                    pos = pos + objDeal.mintStartLength
                    Fstr = Lstr.Substring(pos, objDeal.mintEndLength)
                    dteWork = FormatCALRODORDateToDate(Fstr)
                    objDeal.mstrEnd = dteWork.Date
                Catch ex As Exception
                    objDeal.mstrEnd = FormatCALRODORDateToDate(Lstr.Substring(Math.Min(pos, Lstr.Length))).ToString
                End Try

                ' ** add object to collection

                If objDeal.mstrDealNumber = strNull Then
                End If

                ' Same hide rule as for DC and DI lines, applied when the deal is first added; DC
                ' lines read later recompute it.
                objDeal.mblnHide = objSettings.strMode = "Customer Mode" AndAlso objDeal.mstrCustomers.IndexOf(objSettings.strCustNo) < 0
                Me.Add(objDeal)


            Loop

            sr.Close()
            Return True
        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Normalises the input to six characters with zeros, so "42" becomes "    42" and then
    ''' "000042", before comparing it to stored numbers; any inner spaces also turn into zeros, and
    ''' input longer than six is not cut.
    ''' </summary>
    Public Function FindDeal(ByVal pstrDealNo As String) As clsCALRODORDeal
        Try
            For Each aobj As clsCALRODORDeal In mcol
                Dim strDealNo As String = pstrDealNo.PadLeft(6)
                strDealNo = strDealNo.Replace(" ", "0")
                If aobj.mstrDealNumber = strDealNo Then
                    Return aobj
                End If
            Next
            Return New clsCALRODORDeal
        Catch ex As Exception
            If mblnError Then
                mstrError = mstrError & "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsCALRODORDeal
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the whole file from topic, deal number and deal text per deal, each line ended by
    ''' CRLF; dates, customers, items and the hide flag are not written, and WriteAllText replaces
    ''' any existing file.
    ''' </summary>
    Public Function SaveToFile(ByVal pstrPathFile As String) As Boolean
        ' **
        ' ** Write file
        ' **

        Dim ostr As String               ' ** current record string
        Dim pstr As String : pstr = pstrPathFile
        Dim objTopic As clsCALRODORDeal

        Try
            ostr = ""

            For Each objTopic In mcol
                ostr = ostr & objTopic.mstrTopic
                ostr = ostr & objTopic.mstrDealNumber
                ostr = ostr & objTopic.mstrDeal
                ostr = ostr + vbCrLf
            Next

            System.IO.File.WriteAllText(pstr, ostr)

            Return True
        Catch ex As Exception
            mstrError = mstrError & "::getObjects-" & ex.Message
            Return False
        End Try
    End Function

End Class
''' <summary>
''' Holder for one deal line; the Length fields give the widths getObjects uses to cut each field,
''' and mstrCustomers, mstrItems and mblnHide are filled from the DC and DI lines and the settings.
''' </summary>
Public Class clsCALRODORDeal

    Public mstrTopic As String = strNull
    Public mintTopicLength As Integer = 2

    Public mstrDealNumber As String = strNull
    Public mintDealNumberLength As Integer = 6

    Public mstrDeal As String = strNull
    Public mintDealLength As Integer = 35

    Public mstrStart As String = strNull
    Public mintStartLength As Integer = 7

    Public mstrEnd As String = strNull
    Public mintEndLength As Integer = 7

    ''' <summary>
    ''' Comma-separated six-character codes; empty until a matching DC or DI line is read.
    ''' </summary>
    Public mstrCustomers As String = ""
    Public mstrItems As String = ""
    Public mblnHide As Boolean = False
End Class
