''' <summary>
''' The scans read from a collection device or a scan file, in the order they were scanned.
''' barCodes is 1-based: callers loop 1 to Count, and Item(Count + 1) fails.
''' </summary>
Public Class clsCALRODORBarCodes
    Private mcolBarCodes As New Collection

    Public ReadOnly Property barCodes() As Collection
        Get
            Return mcolBarCodes
        End Get
    End Property
End Class

''' <summary>
''' One scan: the barcode text, its symbology as a number and as a name, and when it was scanned.
''' </summary>
Public Class clsCALRODORBarCode
    Public barCode As String = ""
    Public readableSymbology As String = ""
    Public barCodeSymbology As Integer = 0
    Public dateTime As Date = Now
End Class
