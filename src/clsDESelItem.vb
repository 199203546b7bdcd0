''' <summary>
''' Holds one selected item line as string fields, filled from a DataRow whose columns follow the
''' order Line, WhseCd, ItemNum, Unit, ItemDesc, Qty, Price, CR. Fill loads an existing line, while
''' FillNew and Copy start a new one, and blnNewItem records which of these ran last. The width
''' properties read per-column lengths from a comma list that runs in step with the names, and
''' objDEItem resolves the matching item record through the shared settings when it is first read.
''' Failures are reported through mstrError and a False return instead of exceptions.
''' </summary>
Public Class clsDESelItem

    ''' <summary>
    ''' Holds the last exception message from Fill, FillNew or Copy and is not cleared on success,
    ''' so check the Boolean return before reading it.
    ''' </summary>
    Public mstrError As String = ""

    Private mstrDTColumns As String = "Line,WhseCd,ItemNum,Unit,ItemDesc,Qty,Price,CR"
    ''' <summary>
    ''' Field initializers run in declaration order, so this split sees the list above; the position
    ''' of each name equals its enumDTColumns value.
    ''' </summary>
    Private mstrDTColumn() As String = mstrDTColumns.Split(",")
    Private mstrDTColumnLengths As String = "3,6,6,1,35,3,5,6"
    ''' <summary>
    ''' Widths match the names by position, for example index 4 (ItemDesc) is 35; they are kept as
    ''' strings and parsed on each read by the length properties.
    ''' </summary>
    Private mstrDTColumnLength() As String = mstrDTColumnLengths.Split(",")
    Private mstrWarehouseCode As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrItemDesc As String = strNull
    Private mstrUnit As String = strNull
    Private mstrQty As String = strNull
    Private mstrPrice As String = strNull
    Private mstrCR As String = strNull
    Private mblnNewItem As Boolean = False

    Private mclsDEItem As clsDEItem

    ''' <summary>
    ''' These values index both the DataRow columns and the width list, so the member order must
    ''' stay in step with the two comma lists; inteColCount comes out as 8, the column count.
    ''' </summary>
    Private Enum enumDTColumns
        inteColLine
        inteColWhseCd
        inteColItem
        inteColUnit
        inteColItemDesc
        inteColQty
        inteColPrice
        inteColCR
        inteColCount
    End Enum

    Public Property strWarehouseCode() As String
        Get
            strWarehouseCode = mstrWarehouseCode
        End Get
        Set(value As String)
            mstrWarehouseCode = value
        End Set
    End Property

    Public Property strItemNum() As String
        Get
            strItemNum = mstrItemNumber
        End Get
        Set(ByVal value As String)
            mstrItemNumber = value
        End Set
    End Property

    Public Property strUnit() As String
        Get
            strUnit = mstrUnit
        End Get
        Set(ByVal value As String)
            mstrUnit = value
        End Set
    End Property

    Public Property strQty() As String
        Get
            strQty = mstrQty
        End Get
        Set(ByVal value As String)
            mstrQty = value
        End Set
    End Property

    Public Property strItemDesc() As String
        Get
            strItemDesc = mstrItemDesc
        End Get
        Set(ByVal value As String)
            mstrItemDesc = value
        End Set
    End Property

    Public Property strPrice() As String
        Get
            strPrice = mstrPrice
        End Get
        Set(ByVal value As String)
            mstrPrice = value
        End Set
    End Property

    Public Property strCR() As String
        Get
            strCR = mstrCR
        End Get
        Set(ByVal value As String)
            mstrCR = value
        End Set
    End Property

    Public Property blnNewItem() As Boolean
        Get
            blnNewItem = mblnNewItem
        End Get
        Set(ByVal value As Boolean)
            mblnNewItem = value
        End Set
    End Property

    Public ReadOnly Property objDEItem() As clsDEItem
        Get
            ' The lookup runs only while no item is cached, so changing strItemNum afterwards does
            ' not refresh it; it uses the default warehouse from settings, not mstrWarehouseCode,
            ' and a Nothing result makes the next read try again.
            If mclsDEItem Is Nothing Then
                mclsDEItem = New clsDEItem
                mclsDEItem = objSettings.objItems.FindWhseItem(objSettings.strDefaultWarehouse, strItemNum)
            End If
            objDEItem = mclsDEItem
        End Get
    End Property


    Public ReadOnly Property intWarehouseCodeLen() As Integer
        Get
            ' CInt parses the width string at the enum position, here index 1 giving 6.
            intWarehouseCodeLen = CInt(mstrDTColumnLength(enumDTColumns.inteColWhseCd))
        End Get

    End Property

    Public ReadOnly Property intItemNumLen() As Integer
        Get
            intItemNumLen = CInt(mstrDTColumnLength(enumDTColumns.inteColItem))
        End Get
    End Property

    Public ReadOnly Property intItemDescLen() As Integer
        Get
            intItemDescLen = CInt(mstrDTColumnLength(enumDTColumns.inteColItemDesc))
        End Get
    End Property


    Public ReadOnly Property intUnitLen() As Integer
        Get
            intUnitLen = CInt(mstrDTColumnLength(enumDTColumns.inteColUnit))
        End Get
    End Property

    Public ReadOnly Property intQtyLen() As Integer
        Get
            intQtyLen = CInt(mstrDTColumnLength(enumDTColumns.inteColQty))
        End Get
    End Property

    Public ReadOnly Property intPriceLen() As Integer
        Get
            intPriceLen = CInt(mstrDTColumnLength(enumDTColumns.inteColPrice))
        End Get
    End Property

    Public ReadOnly Property intCRLen() As Integer
        Get
            intCRLen = CInt(mstrDTColumnLength(enumDTColumns.inteColCR))
        End Get
    End Property


    Public Function Fill(ByVal pdr As DataRow) As Boolean

        Try
            ' Columns are read by position, not by name, so the row must follow the enum order; a
            ' failure in any of these four reads aborts the whole fill.
            mstrWarehouseCode = CStr(pdr(enumDTColumns.inteColWhseCd))
            mstrItemNumber = CStr(pdr(enumDTColumns.inteColItem))
            strItemDesc = CStr(pdr(enumDTColumns.inteColItemDesc))
            mstrUnit = CStr(pdr(enumDTColumns.inteColUnit))
            ' Qty, Price and CR fall back to defaults instead of failing, for example when CStr
            ' meets DBNull; the zero strings match the Qty width of 3 and the Price width of 5.
            Try
                mstrQty = CStr(pdr(enumDTColumns.inteColQty))

            Catch ex As Exception
                mstrQty = "000"
            End Try

            Try
                mstrPrice = CStr(pdr(enumDTColumns.inteColPrice))

            Catch ex As Exception
                mstrPrice = "00000"
            End Try
            Try
                mstrCR = CStr(pdr(enumDTColumns.inteColCR))
            Catch ex As Exception
                mstrCR = " "
            End Try
            mblnNewItem = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts a new line from a row that supplies only warehouse, item number and description,
    ''' leaving unit, quantity, price and CR at their earlier values.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean

        Try
            mstrWarehouseCode = CStr(pdr(enumDTColumns.inteColWhseCd))
            mstrItemNumber = CStr(pdr(enumDTColumns.inteColItem))

            mstrItemDesc = CStr(pdr(enumDTColumns.inteColItemDesc))
            mblnNewItem = True

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts a new line from an item record rather than a DataRow, taking its warehouse, item
    ''' number and description.
    ''' </summary>
    Public Function Copy(ByVal pobjSrcItem As clsDEItem) As Boolean
        Try
            mstrWarehouseCode = pobjSrcItem.strWarehouseCode
            mstrItemNumber = pobjSrcItem.strItemNum
            mstrUnit = 0
            mstrItemDesc = pobjSrcItem.strItemDesc

            mblnNewItem = True

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
