''' <summary>
''' Holds one batch row. Fill and FillNew copy columns 0 to 3 of a DataRow into the topic, item
''' number, description and price fields, and they differ only in setting blnNewItem to False or
''' True. Copy takes the same four values from another instance and clears the new-item flag. Each
''' returns False on failure and puts the latest exception message in strError, replacing any
''' earlier one. A failure partway leaves the fields already assigned in place. Only strError and
''' blnNewItem can be set from outside.
''' </summary>
Public Class clsDEBatch

    Private mstrError As String = ""

    Private mstrTopic As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrRtlPakDesc As String = strNull
    Private mstrPrice As String = strNull
    Private mblnNewItem As Boolean = False


    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public ReadOnly Property strTopic() As String
        Get
            Return mstrTopic
        End Get
    End Property

    Public ReadOnly Property strItemNum() As String
        Get
            Return mstrItemNumber
        End Get
    End Property

    Public ReadOnly Property strRtlPakDesc() As String
        Get
            Return mstrRtlPakDesc
        End Get
    End Property

    Public ReadOnly Property strPrice() As String
        Get
            Return mstrPrice
        End Get
    End Property

    Public Property blnNewItem() As Boolean
        Get
            Return mblnNewItem
        End Get
        Set(ByVal Value As Boolean)
            mblnNewItem = Value
        End Set
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(0)
            mstrItemNumber = pdr(1)
            mstrRtlPakDesc = pdr(2)
            mstrPrice = pdr(3)
            mblnNewItem = False

            Fill = True

        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = pdr(0)
            mstrItemNumber = pdr(1)
            mstrRtlPakDesc = pdr(2)
            mstrPrice = pdr(3)
            mblnNewItem = True

            FillNew = True

        Catch ex As Exception
            mstrError = ex.Message
            FillNew = False
        End Try
    End Function

    Public Function Copy(ByVal pobjSrc As clsDEBatch) As Boolean
        Try
            mstrTopic = pobjSrc.mstrTopic
            mstrItemNumber = pobjSrc.strItemNum
            mstrRtlPakDesc = pobjSrc.mstrRtlPakDesc
            mstrPrice = pobjSrc.mstrPrice
            mblnNewItem = False

            Copy = True

        Catch ex As Exception
            mstrError = ex.Message
            Copy = False
        End Try
    End Function

End Class
