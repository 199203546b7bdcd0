''' <summary>
''' Holds one order line as public string fields, each paired with a public integer width. Taken in
''' declared order, the widths add up to 34 characters (6+1+6+7+3+1+1+2+5+1+1). Every field starts
''' as strNull, and callers fill it. mstrError starts as an empty string, and nothing here sets it.
''' </summary>
Public Class clsCALRODOROrderLine

    'This class is used to hold the 10/14 TPL Establishment Order Upload File
    Public mstrError As String = ""

    Public mstrOrderNumber As String = strNull
    Public mintOrderNumberLength As Integer = 6

    Public mstrRcdType As String = strNull
    Public mintRcdTypeLength As Integer = 1

    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Integer = 6

    Public mstrFiller As String = strNull
    Public mintFillerLength As Integer = 7

    Public mstrQty As String = strNull
    Public mintQtyLength As Integer = 3

    Public mstrSign As String = strNull
    Public mintSignLength As Integer = 1

    Public mstrUnit As String = strNull
    Public mintUnitLength As Integer = 1

    Public mstrZeroes As String = strNull
    Public mintZeroesLength As Integer = 2

    Public mstrPrice As String = strNull
    Public mintPriceLength As Integer = 5

    Public mstrBlank As String = strNull
    Public mintBlankLength As Integer = 1

    Public mstrCReason As String = strNull
    Public mintCReasonLength As Integer = 1

End Class
