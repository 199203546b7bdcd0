Imports System.IO
''' <summary>
''' Receives orders from a Telxon unit on the collection device port. "#" starts the transmission,
''' "!" ends it and "^" separates its lines, which are the W, H and I records of an order file.
''' Each order received is saved as a held .ORD file in the export folder.
''' </summary>
Public Class diaCALRODORTelxonImport
    Private mclsTelxon As New clsTelxon
    Private mstrTelxonData As String = ""

    Private Sub btnReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceive.Click
        Dim strTelxonMessage As String = ""
        lbxCommMessages.Items.Clear()
        mstrTelxonData = ""
        mclsTelxon.OpenCom(CInt(Val(objSettings.strColDevPort)), strTelxonMessage)
        lbxCommMessages.Items.AddRange(strTelxonMessage.Split("^"c))
        tmrRead.Enabled = Not mclsTelxon.isClosed(strTelxonMessage)
    End Sub

    Private Sub tmrRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRead.Tick
        mclsTelxon.ReadBarCode(mstrTelxonData)
        If mclsTelxon.isClosed(mstrTelxonData) Then
            tmrRead.Enabled = False
            ImportOrders(mstrTelxonData)
        End If
    End Sub

    ''' <summary>
    ''' Writes the records between "#" and "!" to a file in the temp folder and extracts the orders
    ''' from it.
    ''' </summary>
    Private Sub ImportOrders(ByVal pstrData As String)
        Try
            Dim intStart As Integer = pstrData.IndexOf("#")
            Dim intEnd As Integer = pstrData.IndexOf("!", intStart + 1)
            If intStart < 0 Or intEnd < 0 Then Throw New Exception("No orders were received.")
            Dim strFile As String = objSettings.strTempPath & "\Telxon.RCV"
            Directory.CreateDirectory(objSettings.strTempPath)
            File.WriteAllLines(strFile, pstrData.Substring(intStart + 1, intEnd - intStart - 1).Replace(vbCr, "").Replace(vbLf, "").Split("^"c))
            Dim objOrder As New clsCALRODOROrder
            Dim blnDone As Boolean = objOrder.ExtractOrderFromRCVFile(strFile)
            File.Delete(strFile)
            If Not blnDone Then Throw New Exception(objOrder.mstrError)
            lbxCommMessages.Items.Add("Orders received.")
        Catch ex As Exception
            lbxCommMessages.Items.Add(ex.Message)
        End Try
    End Sub

    Private Sub diaCALRODORTelxonImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tmrRead.Enabled = False
        mclsTelxon.CloseCom("")
    End Sub
End Class
