' Reads barcode scans that a scanner leaves as comma-separated lines in the file at
' objSettings.strPathFileLoadCS3070, and clears the scanner by deleting that file. Status text
' from clearScanner is kept in the private mstrMessage.
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32
Module modMotorola

    Private mstrMessage As String = ""

    Public Function getBarcodes() As clsCALRODORBarCodes
        Dim barCodes As New clsCALRODORBarCodes
        Dim dir As String = ""
        Try
            barCodes = New clsCALRODORBarCodes
            Dim line As String = ""
            Dim read As Integer = 0

            Dim s_in As String = ""
            ' Each line is read as date, time, symbology code, barcode. A line with too few fields
            ' gets Today as its time and, lacking a barcode, is dropped at the Add check.
            Dim objFile As StreamReader = File.OpenText(objSettings.strPathFileLoadCS3070)

            While objFile.Peek <> -1
                Dim barCode As New clsCALRODORBarCode
                Dim pos As Integer = 0
                line = objFile.ReadLine()

                Dim strs() As String = line.Split(",")

                Try
                    barCode.dateTime = strs(0) & " " & strs(1)
                Catch ex As Exception
                    barCode.dateTime = Today
                End Try

                Try
                    barCode.barCode = strs(3)
                Catch ex As Exception
                    barCode.barCode = ""
                End Try

                ' Code 0A maps to EAN8 when the trimmed barcode has 8 characters, e.g. "12345670",
                ' and to UPC-A otherwise; 0B and 01 map to 3of9, and anything else to NONE.
                Select Case If(strs.Length > 2, strs(2), "")
                    Case "0A"
                        If barCode.barCode.Trim.Length = 8 Then
                            barCode.readableSymbology = "EAN8"
                        Else
                            barCode.readableSymbology = "UPC-A"
                        End If
                    Case "0B", "01"
                        barCode.readableSymbology = "3of9"
                    Case Else
                        barCode.readableSymbology = "NONE"
                End Select

                If barCode.barCode <> "" Then barCodes.barCodes.Add(barCode)
            End While

            objFile.Close()

            Return barCodes
        Catch err As Exception
            dir = err.Message
            Return barCodes
        End Try

    End Function

    Public Function clearScanner() As Boolean
        Try
            If File.Exists(objSettings.strPathFileLoadCS3070) Then
                File.Delete(objSettings.strPathFileLoadCS3070)
                ' Checked again after Delete so that a file that still exists is reported as a
                ' failure and returns False.
                If File.Exists(objSettings.strPathFileLoadCS3070) Then
                    Throw New Exception("...could not clear scanner.")
                Else
                    mstrMessage = "...scanner cleared."
                End If
            Else
                mstrMessage = "...no data on the scanner."
            End If
            Return True
        Catch ex As Exception
            mstrMessage = ex.Message
            Return False
        End Try

    End Function

End Module
