Imports System.IO

''' <summary>
''' Reads scans that a collection device left in a text or CSV file. Return codes are those of the
''' scanner: 0 data, 1 file missing, 2 no data, 3 the file could not be read.
''' </summary>
Module modBarcodeFiles

    ''' <summary>
    ''' Text file: one barcode a line. A Q or U followed by a number is a Code 39 quantity or unit
    ''' code; any other line is an item barcode.
    ''' </summary>
    Public Function getBarcodesViaText(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngRetCode As Long) As clsCALRODORBarCodes
        Return ReadBarcodeFile(pstrPath & "\" & pstrFile, False, plngRetCode)
    End Function

    ''' <summary>
    ''' CSV file: one scan a line, barcode and symbology, e.g. 012345678905,UPC-A or Q5,Code 39.
    ''' </summary>
    Public Function getBarcodesViaCSV(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngRetCode As Long) As clsCALRODORBarCodes
        Return ReadBarcodeFile(pstrPath & "\" & pstrFile, True, plngRetCode)
    End Function

    Private Function ReadBarcodeFile(ByVal pstrPathFile As String, ByVal pblnCSV As Boolean, ByRef plngRetCode As Long) As clsCALRODORBarCodes
        Dim objBarCodes As New clsCALRODORBarCodes
        Try
            If Not File.Exists(pstrPathFile) Then
                plngRetCode = 1
                Return objBarCodes
            End If
            For Each strLine As String In File.ReadAllLines(pstrPathFile)
                If strLine.Trim.Length = 0 Then Continue For
                Dim objBarCode As New clsCALRODORBarCode
                Dim strFields() As String = strLine.Split(","c)
                objBarCode.barCode = strFields(0).Trim
                If pblnCSV Then
                    objBarCode.readableSymbology = If(strFields.Length > 1, strFields(1).Trim, "")
                ElseIf System.Text.RegularExpressions.Regex.IsMatch(objBarCode.barCode, "^[QU][0-9]+$") Then
                    objBarCode.readableSymbology = "Code 39"
                Else
                    objBarCode.readableSymbology = "Text"
                End If
                objBarCode.dateTime = File.GetLastWriteTime(pstrPathFile)
                objBarCodes.barCodes.Add(objBarCode)
            Next
            plngRetCode = If(objBarCodes.barCodes.Count = 0, 2, 0)
        Catch ex As Exception
            plngRetCode = 3
        End Try
        Return objBarCodes
    End Function

End Module
