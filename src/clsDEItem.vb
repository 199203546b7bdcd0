''' <summary>
''' Holds one item's values as strings, loaded from a 29-column DataRow read by position, from
''' another instance, or as a placeholder for an item number given without a row. Fill and Copy set
''' every field and mark the item as existing. Both FillNew overloads set only the warehouse, number
''' and description, mark the item new, and leave the other fields as they were. Each loader catches
''' its exception, returns False and stores the message in strError, so callers check the return
''' value first.
''' </summary>
Public Class clsDEItem

    ''' <summary>
    ''' Only the loaders' catch blocks write it, and a successful load never clears it. A message
    ''' from an earlier failure stays until a caller overwrites it through strError.
    ''' </summary>
    Private mstrError As String = ""

    ''' <summary>
    ''' Every data field starts as strNull. A new instance, or any field a loader skips, reports
    ''' that value.
    ''' </summary>
    Private mstrTopic As String = strNull
    Private mstrWarehouseCode As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrItemDesc As String = strNull

    Private mstrUM1 As String = strNull
    Private mstrUM2 As String = strNull
    Private mstrUM3 As String = strNull
    Private mstrUM4 As String = strNull

    Private mstrU1ss As String = strNull
    Private mstrU2ss As String = strNull
    Private mstrU3ss As String = strNull
    Private mstrU4ss As String = strNull

    Private mstrQM1 As String = strNull
    Private mstrQM2 As String = strNull
    Private mstrQM3 As String = strNull
    Private mstrQM4 As String = strNull

    Private mstrUPC1 As String = strNull
    Private mstrUPC2 As String = strNull
    Private mstrUPC3 As String = strNull
    Private mstrUPC4 As String = strNull

    Private mstrRtlPakDesc As String = strNull
    Private mstrGuaranteedReturn As String = strNull
    Private mstrSubItem As String = strNull

    Private mstrQOH1 As String = strNull
    Private mstrQOH2 As String = strNull
    Private mstrQOH3 As String = strNull
    Private mstrQOH4 As String = strNull

    Private mstrItemStatus As String = strNull
    Private mstrStdSell As String = strNull

    ''' <summary>
    ''' Set to True by both FillNew overloads and to False by Fill and Copy. A failed load leaves it
    ''' unchanged.
    ''' </summary>
    Private mblnNewItem As Boolean = False

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal pstrNewValue As String)
            mstrError = pstrNewValue
        End Set
    End Property

    ''' <summary>
    ''' The read-only properties return the stored strings without trimming or conversion, so only
    ''' the loaders can change these values.
    ''' </summary>
    Public ReadOnly Property strTopic() As String
        Get
            Return mstrTopic
        End Get
    End Property

    Public ReadOnly Property strWarehouseCode() As String
        Get
            Return mstrWarehouseCode
        End Get
    End Property

    Public ReadOnly Property strItemNum() As String
        Get
            Return mstrItemNumber
        End Get
    End Property

    Public ReadOnly Property strItemDesc() As String
        Get
            Return mstrItemDesc
        End Get
    End Property

    Public ReadOnly Property strUM1() As String
        Get
            Return mstrUM1
        End Get
    End Property

    Public ReadOnly Property strUM2() As String
        Get
            Return mstrUM2
        End Get
    End Property

    Public ReadOnly Property strUM3() As String
        Get
            Return mstrUM3
        End Get
    End Property

    Public ReadOnly Property strUM4() As String
        Get
            Return mstrUM4
        End Get
    End Property

    Public ReadOnly Property strU1ss() As String
        Get
            Return mstrU1ss
        End Get
    End Property

    Public ReadOnly Property strU2ss() As String
        Get
            Return mstrU2ss
        End Get
    End Property

    Public ReadOnly Property strU3ss() As String
        Get
            Return mstrU3ss
        End Get
    End Property

    Public ReadOnly Property strU4ss() As String
        Get
            Return mstrU4ss
        End Get
    End Property

    Public ReadOnly Property strQM1() As String
        Get
            Return mstrQM1
        End Get
    End Property

    Public ReadOnly Property strQM2() As String
        Get
            Return mstrQM2
        End Get
    End Property

    Public ReadOnly Property strQM3() As String
        Get
            Return mstrQM3
        End Get
    End Property

    Public ReadOnly Property strQM4() As String
        Get
            Return mstrQM4
        End Get
    End Property

    Public ReadOnly Property strUPC1() As String
        Get
            Return mstrUPC1
        End Get
    End Property

    Public ReadOnly Property strUPC2() As String
        Get
            Return mstrUPC2
        End Get
    End Property

    Public ReadOnly Property strUPC3() As String
        Get
            Return mstrUPC3
        End Get
    End Property

    Public ReadOnly Property strUPC4() As String
        Get
            Return mstrUPC4
        End Get
    End Property

    Public ReadOnly Property strRtlPakDesc() As String
        Get
            Return mstrRtlPakDesc
        End Get
    End Property

    Public ReadOnly Property strGuaranteedReturn() As String
        Get
            Return mstrGuaranteedReturn
        End Get
    End Property

    Public ReadOnly Property strSubItem() As String
        Get
            Return mstrSubItem
        End Get
    End Property

    Public ReadOnly Property strQOH1() As String
        Get
            Return mstrQOH1
        End Get
    End Property

    Public ReadOnly Property strQOH2() As String
        Get
            Return mstrQOH2
        End Get
    End Property

    Public ReadOnly Property strQOH3() As String
        Get
            Return mstrQOH3
        End Get
    End Property

    Public ReadOnly Property strQOH4() As String
        Get
            Return mstrQOH4
        End Get
    End Property

    Public ReadOnly Property strItemStatus() As String
        Get
            Return mstrItemStatus
        End Get
    End Property

    Public ReadOnly Property strStdSell() As String
        Get
            Return mstrStdSell
        End Get
    End Property

    ''' <summary>
    ''' Writable from outside, so a caller can mark an item as new or existing without reloading its
    ''' values.
    ''' </summary>
    Public Property blnNewItem() As Boolean
        Get
            Return mblnNewItem
        End Get
        Set(ByVal pblnNewVal As Boolean)
            mblnNewItem = pblnNewVal
        End Set
    End Property

    ''' <summary>
    ''' Reads columns 0 through 28 strictly by index, so the source query must return them in this
    ''' order. A row with fewer columns fails at the first missing index. CType to String throws on
    ''' a DBNull column, and fields are assigned in order, so a failure part way leaves a mixed
    ''' record. For example, if column 5 is null, the fields from columns 0 to 4 hold the new row's
    ''' values, the rest keep their earlier ones, and the function returns False.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = CType(pdr.Item(0), String)

            mstrWarehouseCode = CType(pdr.Item(1), String)
            mstrItemNumber = CType(pdr.Item(2), String)
            mstrItemDesc = CType(pdr.Item(3), String)

            mstrUM1 = CType(pdr.Item(4), String)
            mstrUM2 = CType(pdr.Item(5), String)
            mstrUM3 = CType(pdr.Item(6), String)
            mstrUM4 = CType(pdr.Item(7), String)

            mstrU1ss = CType(pdr.Item(8), String)
            mstrU2ss = CType(pdr.Item(9), String)
            mstrU3ss = CType(pdr.Item(10), String)
            mstrU4ss = CType(pdr.Item(11), String)

            mstrQM1 = CType(pdr.Item(12), String)
            mstrQM2 = CType(pdr.Item(13), String)
            mstrQM3 = CType(pdr.Item(14), String)
            mstrQM4 = CType(pdr.Item(15), String)

            mstrUPC1 = CType(pdr.Item(16), String)
            mstrUPC2 = CType(pdr.Item(17), String)
            mstrUPC3 = CType(pdr.Item(18), String)
            mstrUPC4 = CType(pdr.Item(19), String)

            mstrRtlPakDesc = CType(pdr.Item(20), String)
            mstrGuaranteedReturn = CType(pdr.Item(21), String)
            mstrSubItem = CType(pdr.Item(22), String)

            mstrQOH1 = CType(pdr.Item(23), String)
            mstrQOH2 = CType(pdr.Item(24), String)
            mstrQOH3 = CType(pdr.Item(25), String)
            mstrQOH4 = CType(pdr.Item(26), String)

            mstrItemStatus = CType(pdr.Item(27), String)
            mstrStdSell = CType(pdr.Item(28), String)

            ' This line is reached only after all 29 columns convert, so the existing-item flag is
            ' set only on a complete load.
            mblnNewItem = False
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes only columns 1 to 3 of the row and skips column 0 and everything after column 3. Topic
    ''' and the remaining fields keep the values from an earlier load or their strNull defaults.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrWarehouseCode = CType(pdr.Item(1), String)
            mstrItemNumber = CType(pdr.Item(2), String)
            mstrItemDesc = CType(pdr.Item(3), String)
            ' Set after the three assignments, so a conversion failure leaves the flag as it was.
            mblnNewItem = True
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds an item from a bare number: the warehouse comes from the default warehouse setting
    ''' and the description is fixed text. The other fields are not touched.
    ''' </summary>
    Public Function FillNew(ByVal pstrItemNum As String) As Boolean
        Try
            ' If objSettings is Nothing, the exception comes from this first step, so no field is
            ' assigned and the function returns False.
            mstrWarehouseCode = objSettings.strDefaultWarehouse
            mstrItemNumber = pstrItemNum
            mstrItemDesc = "New Item Not in File"
            mblnNewItem = True

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies every field, reading the source's private fields directly, which Visual Basic allows
    ''' between instances of the same class. The item number and description are read through the
    ''' public properties, which return those same fields. A Nothing source throws on the first
    ''' assignment, so nothing changes and the message goes to strError.
    ''' </summary>
    Public Function Copy(ByVal pobjSrcItem As clsDEItem) As Boolean
        Try
            mstrTopic = pobjSrcItem.mstrTopic

            mstrWarehouseCode = pobjSrcItem.mstrWarehouseCode
            mstrItemNumber = pobjSrcItem.strItemNum
            mstrItemDesc = pobjSrcItem.strItemDesc

            mstrUM1 = pobjSrcItem.mstrUM1
            mstrUM2 = pobjSrcItem.mstrUM2
            mstrUM3 = pobjSrcItem.mstrUM3
            mstrUM4 = pobjSrcItem.mstrUM4

            mstrU1ss = pobjSrcItem.mstrU1ss
            mstrU2ss = pobjSrcItem.mstrU2ss
            mstrU3ss = pobjSrcItem.mstrU3ss
            mstrU4ss = pobjSrcItem.mstrU4ss

            mstrQM1 = pobjSrcItem.mstrQM1
            mstrQM2 = pobjSrcItem.mstrQM2
            mstrQM3 = pobjSrcItem.mstrQM3
            mstrQM4 = pobjSrcItem.mstrQM4

            mstrUPC1 = pobjSrcItem.mstrUPC1
            mstrUPC2 = pobjSrcItem.mstrUPC2
            mstrUPC3 = pobjSrcItem.mstrUPC3
            mstrUPC4 = pobjSrcItem.mstrUPC4

            mstrRtlPakDesc = pobjSrcItem.mstrRtlPakDesc
            mstrGuaranteedReturn = pobjSrcItem.mstrGuaranteedReturn
            mstrSubItem = pobjSrcItem.mstrSubItem

            mstrQOH1 = pobjSrcItem.mstrQOH1
            mstrQOH2 = pobjSrcItem.mstrQOH2
            mstrQOH3 = pobjSrcItem.mstrQOH3
            mstrQOH4 = pobjSrcItem.mstrQOH4

            mstrItemStatus = pobjSrcItem.mstrItemStatus
            mstrStdSell = pobjSrcItem.mstrStdSell

            ' Cleared whatever the source's flag holds, so copying a new item produces one marked
            ' as existing.
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
