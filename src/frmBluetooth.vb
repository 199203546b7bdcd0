' Lists the machine's serial ports, opens or closes the chosen one, and logs port activity and
' incoming text to a message list. The combo box selection is copied into mstrPortName, which the
' connect messages use and which PopulateSerialPorts restores after refilling the list. Connect
' toggles the port, so the Test button opens and closes it in turn. Serial events arrive off the
' UI thread and go through ReceiveSerialData, which moves them onto the list box's thread.
Imports System.IO
Imports System.IO.Ports
Public Class frmBluetooth
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to the port's data, error, pin and disposal
    ''' events.
    ''' </summary>
    Private WithEvents mserialPort As New SerialPort

    Private mstrRxData As String

    ''' <summary>
    ''' Holds the last port picked in the combo box; when it is empty, the first listed port is
    ''' selected.
    ''' </summary>
    Private mstrPortName As String = ""
    Private Sub frmBluetooth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PopulateSerialPorts()
        Catch ex As Exception
            lbxCommMessages.Items.Add("Form load error: " & ex.Message)
        End Try
    End Sub

    Private Sub frmBluetooth_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing closes the port if it is open and raises the Disposed event, which writes a
        ' line to the message list.
        mserialPort.Dispose()
    End Sub
    Private Sub PopulateSerialPorts()
        Try
            ' GetPortNames reads the ports known to the system now, so each call picks up ports
            ' added or removed since the last one.
            Dim aryPorts() As String = IO.Ports.SerialPort.GetPortNames

            cbComPort.Items.Clear()

            Dim pstrPort As String
            For Each pstrPort In aryPorts
                cbComPort.Items.Add(pstrPort)
            Next

            If cbComPort.Items.Count = 0 Then
                lbxCommMessages.Items.Add("No com ports found")
                Exit Sub
            End If

            ' Restores the earlier choice, so a refresh after Test keeps the same port; with no
            ' earlier choice, index 0 is taken.
            If mstrPortName.Trim.Length = 0 Then
                cbComPort.SelectedIndex = 0
            Else
                cbComPort.SelectedItem = mstrPortName
            End If

        Catch ex As Exception
            lbxCommMessages.Items.Add("PopulateSerialPorts: " & ex.Message)
        End Try
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Connect()
            ' Connect toggles the port, so this reports the state after the toggle: clicking Test
            ' while the port is open closes it and logs Not connected.
            lbxCommMessages.Items.Add(If(mserialPort.IsOpen, "Connected to port ", "Not connected to port ") & mstrPortName)
            PopulateSerialPorts()
        Catch ex As Exception
            lbxCommMessages.Items.Add("Problem with Test: " & ex.Message)
        End Try

    End Sub

    Private Sub Connect()
        '<summary>connect or disconnect the serial port</summary>
        With mserialPort
            Try
                If .IsOpen = False Then
                    ' The port opened is the combo box text at click time, while the log lines use
                    ' mstrPortName from the last selection change.
                    .PortName = cbComPort.Text
                    .Open()
                    lbxCommMessages.Items.Add("Connected to " & mstrPortName)
                Else
                    .Close()
                    lbxCommMessages.Items.Add("Disconnected from " & mstrPortName)
                End If
            Catch ex As InvalidOperationException
                lbxCommMessages.Items.Add("Connect error: port already open. " & ex.Message)
            Catch ex As ArgumentOutOfRangeException
                lbxCommMessages.Items.Add("Connect error: invalid port setting. " & ex.Message)
            Catch ex As ArgumentException
                lbxCommMessages.Items.Add("Connect error: invalid port name or file type. " & ex.Message)
            Catch ex As IO.IOException
                lbxCommMessages.Items.Add("Connect error: invalid port state or port setting. " & ex.Message)
            Catch ex As UnauthorizedAccessException
                lbxCommMessages.Items.Add("Connect error: access denied to specified port(" & mserialPort.PortName & ") " & ex.Message)

            Catch ex As Exception
                lbxCommMessages.Items.Add("Connect error: " & ex.Message)
            End Try
        End With

    End Sub


    Private Sub mserialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles mserialPort.DataReceived
        Try
            ' ReadExisting returns whatever is buffered so far, so one message may hold part of a
            ' line or several lines.
            Dim strRxData As String = mserialPort.ReadExisting
            ReceiveSerialData(strRxData)
        Catch ex As Exception
            ReceiveSerialData("error: mserialPort_DataReceived: " & ex.Message)
        End Try

    End Sub

    Public Sub ReceiveSerialData(ByVal msg As String)
        Try
            ' SerialPort raises its events on a worker thread; BeginInvoke queues this same method
            ' on the UI thread, where InvokeRequired is false and the add runs, without blocking
            ' the serial thread.
            If lbxCommMessages.InvokeRequired Then
                lbxCommMessages.BeginInvoke(New Action(Of String)(AddressOf ReceiveSerialData), msg)
                Exit Sub
            End If
            lbxCommMessages.Items.Add(msg)
        Catch ex As Exception
            lbxCommMessages.Items.Add("error: ReceiveSerialData: " & ex.Message)
        End Try
    End Sub

    Private Sub mserialPort_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mserialPort.Disposed
        Try
            lbxCommMessages.Items.Add("mserialPort_Disposed")
        Catch ex As Exception
            lbxCommMessages.Items.Add("mserialPort_Disposed " & ex.Message)
        End Try
    End Sub

    Private Sub mserialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles mserialPort.ErrorReceived
        Try
            ReceiveSerialData("mserialPort_ErrorReceived")
        Catch ex As Exception
            ReceiveSerialData("mserialPort_ErrorReceived " & ex.Message)
        End Try
    End Sub

    Private Sub mserialPort_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs) Handles mserialPort.PinChanged
        Try
            ReceiveSerialData("mserialPort_PinChanged")
        Catch ex As Exception
            ReceiveSerialData("mserialPort_PinChanged " & ex.Message)
        End Try
    End Sub

    Private Sub cbComPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComPort.SelectedIndexChanged
        Try
            ' Saved so that PopulateSerialPorts can select this port again after it rebuilds the
            ' list.
            mstrPortName = cbComPort.Text
            lbxCommMessages.Items.Add("cbComPort_SelectedIndexChanged to " & mstrPortName)
        Catch ex As Exception
            lbxCommMessages.Items.Add("ERROR: cbComPort_SelectedIndexChanged " & ex.Message)
        End Try
    End Sub
End Class
