''' <summary>
''' Holds one UPC record as public string fields with fixed widths that add up to 34 characters.
''' clsCALRODORUpcs.getObjects reads these widths in declared order to slice each line.
''' </summary>
Public Class clsDACUPC

    'This class is used to hold the UPC File
    Public mstrUPCcode As String = strNull
    Public mintUPCcodeLength As Integer = 15

    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Integer = 6

    Public mstrUnit As String = strNull
    Public mintUnitLength As Integer = 1

    Public mstrEffDate As String = strNull
    Public mintEffDateLength As Integer = 8

    Public mstrSeqNo As String = strNull
    Public mintSeqNoLength As Integer = 3

    Public mstrStatus As String = strNull
    Public mintStatusLength As Integer = 1


End Class
