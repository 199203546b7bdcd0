' Lets the user download up to three library documents into the local import folder and open them,
' and shows when each local copy was last written. On load and on every activation, LoadUI reloads
' the library settings, copies the three document and file name pairs into text boxes and calls
' refreshDates. Each download button checks its file name, asks objSettings.ImportFile to fetch
' it, then reads the local file time again. Each view button builds the same local path and passes
' it to OpenDocument. Status text goes to the third item of mStatusBar, which the host must assign
' before any message is shown.
#Region "IMPORTS"
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports C1.C1Pdf
#End Region

Public Class frmCALRODORLibrary
#Region "OBJECT LEVEL VARIABLES"
    ''' <summary>
    ''' Holds the text of the latest caught exception so it can be passed on to strMessage or
    ''' written to the log.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Column indexes for a grid; inteColCount is the number of columns, one past the last index of
    ''' 6.
    ''' </summary>
    Private Enum enumGridColumns
        inteColCustNo = 0
        inteColOrderNo = 1
        inteColOrdered = 2
        inteColType = 3
        inteColLines = 4
        inteColQty = 5
        inteColFilename = 6
        inteColCount = 7
    End Enum
    ''' <summary>
    ''' Passed as the second argument to every ImportFile call.
    ''' </summary>
    Private mblnDebug As Boolean = True
    ''' <summary>
    ''' LoadUI copies this into grpLibrary.Enabled each time it runs, so with the default of False
    ''' the group starts disabled.
    ''' </summary>
    Private mblnEnabled As Boolean = False
    ''' <summary>
    ''' Public so the host can supply its status strip; messages are written to item index 2, so the
    ''' strip needs at least three items.
    ''' </summary>
    Public mStatusBar As StatusStrip
#End Region

#Region "FORM LEVEL EVENTS"

#Region "LOAD"
    ''' <summary>
    ''' Errors are logged with code 500 and shown in red on the status bar through strMessage.
    ''' </summary>
    Private Sub frmCALRODORLibrary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '//LOAD DEFAULT SETTINGS AND UPDATE UI//
            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "ENTER / LEAVE"
    ''' <summary>
    ''' Bound to Activated, so settings and file dates reload each time the form regains focus and
    ''' pick up changes made elsewhere.
    ''' </summary>
    Private Sub frmCALRODORLibrary_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Bound to Deactivate, so the main form refreshes its summary whenever focus leaves this form.
    ''' </summary>
    Private Sub frmCALRODORLibrary_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
            frmDACmain.ViewSummary()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#End Region

#Region "METHODS"

    ''' <summary>
    ''' The settings must be reloaded before the text boxes are filled, and the boxes must be filled
    ''' before refreshDates, which builds its paths from their contents. Any exception is swallowed,
    ''' so fields set before the failure keep their new values.
    ''' </summary>
    Private Sub LoadUI()
        Try
            '//SHOW THE PANEL BASED ON CURRENT ENABLED STATUS, DEFAULT IS DISABLED// 
            grpLibrary.Enabled = mblnEnabled
            '//UPDATE SETTINGS IN CASE THEY CHANGED//
            objSettings.LoadLibrarySettings()
            '//LOAD SETTINGS//
            txtDoc1.Text = objSettings.strLibDoc1
            txtFile1.Text = objSettings.strLibFile1
            txtDoc2.Text = objSettings.strLibDoc2
            txtFile2.Text = objSettings.strLibFile2
            txtDoc3.Text = objSettings.strLibDoc3
            txtFile3.Text = objSettings.strLibFile3
            '//SHOW LAST DOWNLOADED DATE//
            refreshDates()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The three blocks are independent, so a failure on one file does not stop the other two
    ''' labels from updating. FileInfo does not throw for a missing file; LastWriteTime then returns
    ''' a fixed placeholder time. "Never" appears only when building the path or the FileInfo raises
    ''' an exception, for example on an invalid path.
    ''' </summary>
    Private Sub refreshDates()
        Try
            ' Only the file name is trimmed: with an import path of C:\Import and a file box of "
            ' lib.pdf ", the path becomes C:\Import\lib.pdf.
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile1.Text.Trim
            Dim FileStatsBackup As System.IO.FileInfo
            FileStatsBackup = New System.IO.FileInfo(strFilename)
            lblFile1Date.Text = FileStatsBackup.LastWriteTime.ToString

        Catch ex As Exception
            lblFile1Date.Text = "Never"
        End Try

        Try
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile2.Text.Trim
            Dim FileStatsBackup As System.IO.FileInfo
            FileStatsBackup = New System.IO.FileInfo(strFilename)
            lblFile2Date.Text = FileStatsBackup.LastWriteTime.ToString

        Catch ex As Exception
            lblFile2Date.Text = "Never"
        End Try

        Try
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile3.Text.Trim
            Dim FileStatsBackup As System.IO.FileInfo
            FileStatsBackup = New System.IO.FileInfo(strFilename)
            lblFile3Date.Text = FileStatsBackup.LastWriteTime.ToString

        Catch ex As Exception
            lblFile3Date.Text = "Never"
        End Try

    End Sub


    '//UPDATES MESSAGE BOXES AND LOG FILE, WITH COLOR//
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        ' Any positive pintColor counts as an error, giving red text and log code 500. Zero or a
        ' negative value gives black text and code 600. Blank or whitespace-only messages are not
        ' logged but still replace the status text, which is how callers clear the bar.
        Dim clrColor As Color
        clrColor = Color.Black
        If pintColor > 0 Then
            clrColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If
        Try
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = clrColor
        Catch ex As Exception
            mStatusBar.Items(2).Text = pstrMessage
            mStatusBar.Items(2).ForeColor = clrColor
        End Try
    End Sub

    '//UPDATES MESSAGE BOXES AND LOG FILE, WITH COLOR//
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrColor As Color
        clrColor = Color.Black
        ' Blank messages return before any box is shown or log entry is written. Both branches use
        ' the Information icon; only the title suffix and the log code differ.
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub


#End Region

#Region "BUTTON EVENTS"

#Region "HELP"
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' Shows a fixed message; the button the user presses is not read.
            MsgBox("This is an add-on to CALRODOR Express that allows you publish PDF reports to your salesforce and/or customers.  Email support@vendor.example for more information.", MsgBoxStyle.OkCancel, "Additional Interface")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "EXIT"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("", 0)
            ' Resets the parent title to the application name. Hide keeps the instance alive, so
            ' the next Activated event reloads its fields.
            Me.MdiParent.Text = gstrAppName & ""
            Me.Hide()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "HOVER OVER TEXT"
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Hover hint that the MouseLeave handler clears again.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub
#End Region

#Region "DOWNLOAD BUTTONS"

    ''' <summary>
    ''' Downloads the first file. The outer Try exists so that Finally restores the arrow cursor on
    ''' both success and failure.
    ''' </summary>
    Private Sub btnDL1_Click(sender As System.Object, e As System.EventArgs) Handles btnDL1.Click
        Try
            Try
                ' Built before the blank check but used only after a successful import, to read
                ' the new file time.
                Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile1.Text.Trim
                If txtFile1.Text.Trim.Length = 0 Then
                    Throw New Exception("Filename cannot be blank.")
                End If
                strMessage("Downloading file... please wait.")
                btnDL1.Cursor = Cursors.WaitCursor
                ' ImportFile reports failure by returning False and filling strError. That text is
                ' thrown here, so one catch handles both a blank name and a failed import.
                If objSettings.ImportFile(txtFile1.Text.Trim, mblnDebug) = False Then
                    Throw New Exception(objSettings.strError)
                End If
                ' A failure to read the date does not count as a failed download: the label shows
                ' "Never" and "file updated." is still reported.
                Try
                    Dim FileStatsBackup As System.IO.FileInfo
                    FileStatsBackup = New System.IO.FileInfo(strFilename)
                    lblFile1Date.Text = FileStatsBackup.LastWriteTime.ToString
                Catch ex As Exception
                    lblFile1Date.Text = "Never"
                End Try
                strMessage("file updated.")
            Catch ex As Exception
                ' A failure is reported three ways: black status text, which strMessage logs under
                ' 600; an explicit log entry under 500; and a message box that logs the same text
                ' under 500 again.
                mstrError = ex.Message
                strMessage("file update failed. " & mstrError)
                objEvents.WriteToLog(500, "File Download Failed: " & mstrError)
                strMessageBox(mstrError, 1)
            End Try
        Finally
            btnDL1.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnDL1_Click, using the second file name, label and button.
    ''' </summary>
    Private Sub btnDL2_Click(sender As System.Object, e As System.EventArgs) Handles btnDL2.Click
        Try
            Try
                Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile2.Text.Trim
                If txtFile2.Text.Trim.Length = 0 Then
                    Throw New Exception("Filename cannot be blank.")
                End If
                strMessage("Downloading file... please wait.")
                btnDL2.Cursor = Cursors.WaitCursor
                If objSettings.ImportFile(txtFile2.Text.Trim, mblnDebug) = False Then
                    Throw New Exception(objSettings.strError)
                End If
                Try
                    Dim FileStatsBackup As System.IO.FileInfo
                    FileStatsBackup = New System.IO.FileInfo(strFilename)
                    lblFile2Date.Text = FileStatsBackup.LastWriteTime.ToString
                Catch ex As Exception
                    lblFile2Date.Text = "Never"
                End Try
                strMessage("file updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("file update failed. " & mstrError)
                objEvents.WriteToLog(500, "File Download Failed: " & mstrError)
                strMessageBox(mstrError, 1)
            End Try
        Finally
            btnDL2.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnDL1_Click for the third slot; the explicit color 0 here matches
    ''' the default used by the other two.
    ''' </summary>
    Private Sub btnDL3_Click(sender As System.Object, e As System.EventArgs) Handles btnDL3.Click
        Try
            Try
                Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile3.Text.Trim
                If txtFile3.Text.Trim.Length = 0 Then
                    Throw New Exception("Filename cannot be blank.")
                End If
                strMessage("Downloading file... please wait.", 0)
                btnDL3.Cursor = Cursors.WaitCursor
                If objSettings.ImportFile(txtFile3.Text.Trim, mblnDebug) = False Then
                    Throw New Exception(objSettings.strError)
                End If
                Try
                    Dim FileStatsBackup As System.IO.FileInfo
                    FileStatsBackup = New System.IO.FileInfo(strFilename)
                    lblFile3Date.Text = FileStatsBackup.LastWriteTime.ToString
                Catch ex As Exception
                    lblFile3Date.Text = "Never"
                End Try
                strMessage("file updated.")
            Catch ex As Exception
                mstrError = ex.Message
                strMessage("file update failed. " & mstrError)
                objEvents.WriteToLog(500, "File Download Failed: " & mstrError)
                strMessageBox(mstrError, 1)
            End Try
        Finally
            btnDL3.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#Region "VIEW BUTTONS"
    ''' <summary>
    ''' Builds the local path the same way as the download handlers. Any exception is silently
    ''' ignored, so nothing is shown to the user if opening fails.
    ''' </summary>
    Private Sub btnView1_Click(sender As System.Object, e As System.EventArgs) Handles btnView1.Click
        Try
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile1.Text.Trim
            OpenDocument(strFilename)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as btnView1_Click, using the second file name.
    ''' </summary>
    Private Sub btnView2_Click(sender As System.Object, e As System.EventArgs) Handles btnView2.Click
        Try
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile2.Text.Trim
            OpenDocument(strFilename)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as btnView1_Click, using the third file name.
    ''' </summary>
    Private Sub btnView3_Click(sender As System.Object, e As System.EventArgs) Handles btnView3.Click
        Try
            Dim strFilename As String = objSettings.strLocalImportPath & "\" & txtFile3.Text.Trim
            OpenDocument(strFilename)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

End Class
