Public Class clsCALRODOREvents
    Private mstrError As String = ""
    Private mstrEventLog As String = "CALRODORExpress"
    Private mobjEventLog As New System.Diagnostics.EventLog()

    Public ReadOnly Property strEventLog() As String
        Get
            Return mstrEventLog
        End Get 'strEventLog
    End Property 'ReadOnly Property strEventLog() As String
    Public ReadOnly Property objEventLog() As System.Diagnostics.EventLog
        Get
            ' The source is set on first use. The first write can then register "CALRODORExpress"
            ' as an event source, which needs the rights to create it.
            If mobjEventLog Is Nothing Then
                ' ** Initialize event log object
                mobjEventLog = New System.Diagnostics.EventLog
            End If

            If mobjEventLog.Source.Length = 0 Then
                ' ** Initialize event log
                mobjEventLog.Source = mstrEventLog

            End If
            Return mobjEventLog
        End Get 'objEventLog
    End Property 'ReadOnly Property objEventLog() As System.Diagnostics.EventLog
    ''' <summary>
    ''' The "write to log" setting of Host Connect, kept in objSettings.
    ''' </summary>
    Public Property blnWriteToLog() As Boolean
        Get
            Return objSettings.blnWriteToLog
        End Get
        Set(ByVal Value As Boolean)
            objSettings.blnWriteToLog = Value
        End Set
    End Property
    ''' <summary>
    ''' Errors are kept in mstrError, not thrown. Nothing is written while blnWriteToLog is False.
    ''' </summary>
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String, ByVal pintType As System.Diagnostics.EventLogEntryType) As Boolean
        ' **
        ' ** Write record to event log
        ' **
        Try

            If blnWriteToLog Then
                objEventLog.WriteEntry(pstrMessage, pintType, pintEventID)
                Return True
            End If

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Function 'Public Function WriteToLog() As Boolean
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String) As Boolean
        ' **
        ' ** Write record to event log
        ' **
        Try

            If blnWriteToLog Then

                ' Event ID 400 is written as a Warning and 500 as an Error. Any other ID is
                ' written as Information.
                If pintEventID = 400 Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Warning, pintEventID)
                ElseIf pintEventID = 500 Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Error, pintEventID)
                Else
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Information, pintEventID)
                End If
                Return True

            End If

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Function 'Public Function WriteToLog() As Boolean

End Class
