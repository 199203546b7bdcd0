''' <summary>
''' Main MDI window that starts the application and switches between its child screens. On load it
''' checks the expiry date, writes a startup log entry, loads settings, refuses to run as a second
''' copy, reads the -Admin argument, creates the data folders, clears files from the export path and
''' opens the Start screen. Each menu handler hides the current child through CloseForm, creates its
''' own child on first use, places it at the top-left, sizes it to the main window and records its
''' number in mintCurrentForm. CloseForm and the Resize handler both read that number to find the
''' child on view. Hidden children are kept and reused, so each is built at most once, and errors
''' are caught step by step, logged and shown in lblMessage.
''' </summary>
Public Class frmDACmain
    ''' <summary>
    ''' Screen numbers. The handlers, CloseForm and Resize use the same values as plain integers (1
    ''' Start, 2 host connection, 3 device, 4 mode, 5 pass-through, 8 history, 9 library, 10
    ''' labels), not these members.
    ''' </summary>
    Public Enum enumForms
        inteNone = 0
        inteSummary = 1
        inteHostConnect = 2
        inteDevice = 3
        inteMode = 4
        intePass = 5
        inteOrders = 6
        inteOrderEdit = 7
        inteHistory = 8
        inteLibrary = 9
        inteLabels = 10
    End Enum
    Private mstrMessage As String = "" 'Used to store a reference to a message
    ''' <summary>
    ''' Holds the text of the last caught exception. The Catch blocks in this form assign the field
    ''' directly, so the label is not updated by the property and they set lblMessage themselves
    ''' where needed.
    ''' </summary>
    Private mstrError As String = "" 'Used to store a reference to an error
    ''' <summary>
    ''' Keeps the saved log setting while logging is forced on for the startup entry, so Finally can
    ''' put it back.
    ''' </summary>
    Private mblnSaved As Boolean = False

    Public Property strMessage() As String
        Get
            'Returns any message
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            'Sets any message
            mstrMessage = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the error through this property also shows it in lblMessage at once.
    ''' </summary>
    Public Property strError() As String
        Get
            'Returns any error
            Return mstrError
        End Get
        Set(ByVal Value As String)
            'Sets any error
            mstrError = Value
            lblMessage.Text = mstrError
        End Set
    End Property

    ''' <summary>
    ''' Child screens, each created the first time its handler runs and then hidden and shown again
    ''' rather than rebuilt.
    ''' </summary>
    Private mfrmCALRODORStart As frmCALRODORStart
    Private mfrmCALRODORHostConnect As frmCALRODORHostConnect
    Private mfrmCALRODORCollectDevice As frmCALRODORCollectDevice
    Private mfrmCALRODORModeSettings As frmCALRODORModeSettings
    Private mfrmCALRODORPassthrough As frmCALRODORPassthrough

    Private mfrmCALRODOROrderEdit As frmCALRODOROrderEdit
    Private mfrmCALRODORViewHistory As frmCALRODORViewHistory
    Private mfrmCALRODORLibrary As frmCALRODORLibrary
    Private mfrmCALRODORLabels As frmCALRODORLabels
    ''' <summary>
    ''' mintPrevForm is only a working copy handed ByRef to CloseForm, which resets it to 0.
    ''' mintCurrentForm holds the number of the screen on view, 0 until the first screen is shown.
    ''' </summary>
    Private mintPrevForm As Integer
    Private mintCurrentForm As Integer
    ''' <summary>
    ''' Runs the startup steps in a fixed order. Most steps have their own Try, so one failure is
    ''' logged and the later steps still run; the outer Try catches anything else and logs it with
    ''' code 500.
    ''' </summary>
    Private Sub frmDACmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strArgument As String
        Try
            lblMessage.Text = ""
            ' An empty global name falls back to the name held by the settings object, so every
            ' message below has a name to show.
            If gstrAppName.Trim.Length = 0 Then
                gstrAppName = objSettings.strAppName
            End If
            Try
                ' An expiry date earlier than today shows the activation message and asks the
                ' window to close. The inner Try keeps a failure here from stopping the other
                ' startup steps.
                If dateToExpire < Today Then
                    MsgBox("This demo version of " & gstrAppName & " has expired. Please contact your distributor for details on activating your version. " & vbNewLine & _
                           "www.vendor.example", vbOKOnly, "" & gstrAppName & " - Activation Required")
                    Me.Close()

                End If
            Catch Exc As Exception
                mstrError = Exc.Message
            End Try
            Try
                ' The startup entry is written with logging forced on, whatever the saved setting
                ' is. Finally restores the saved value even when the write throws, and the warning
                ' then tells the user how to turn logging off.
                mblnSaved = objSettings.blnWriteToLog
                objSettings.blnWriteToLog = True
                objEvents.WriteToLog(100, "" & gstrAppName & " started on " & Now())
            Catch Exc As Exception
                mstrError = Exc.Message
                MessageBox.Show("" & gstrAppName & " cannot write to the event log, turn off this setting in Host Connection to avoid other errors.", "Can't Write to Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                objSettings.blnWriteToLog = mblnSaved
            End Try

            ' LoadSettings reports success as a Boolean. On failure the problem is logged with
            ' code 400 and startup goes on with whatever values the settings object already holds.
            If Not objSettings.LoadSettings Then
                'Load the general settings variables
                objEvents.WriteToLog(400, "Main : Could not load settings.")
            Else
                objEvents.WriteToLog(600, "Main : Settings loaded.")
            End If
            Try
                ' A failure to set the icon is logged and the window keeps its default icon.
                Me.Icon = objSettings.ico
            Catch Exc As Exception
                mstrError = Exc.Message
                objEvents.WriteToLog(400, "Main : Problem loading icon file :" & mstrError)
            End Try

            ' The check runs after settings and icon are loaded, so the warning and log entry can
            ' use them.
            If AlreadyRunning() = True Then
                MessageBox.Show("" & gstrAppName & " is already running.", "Already Running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                objEvents.WriteToLog(400, "" & gstrAppName & " is already running, only one instance can be started at a time. ")
                ' Close only requests the form to close, so the rest of this Load handler is skipped.
                Me.Close()
                Exit Sub
            End If
            Try
                ' Admin mode is cleared first and then set only when some argument equals "-Admin"
                ' exactly. The comparison is case-sensitive, and the first element returned, the
                ' program path, is compared as well.
                objSettings.blnAdminMode = False
                For Each strArgument In Environment.GetCommandLineArgs
                    Select Case strArgument
                        Case "-Admin"
                            objSettings.blnAdminMode = True
                    End Select
                Next
            Catch Exc As Exception
                mstrError = Exc.Message
                objEvents.WriteToLog(400, "Main : Not a valid command line argument: " & mstrError)
            End Try
            Try
                ' The label shows the product version string.
                lblAdministrator.Text = Application.ProductVersion
                MenuStrip1.Show()
            Catch Exc As Exception
                mstrError = Exc.Message
                objEvents.WriteToLog(400, "Main : Problem loading menu: " & mstrError)
            End Try
            ' If any folder cannot be created the error is logged, the folders after it are not
            ' attempted, and startup carries on.
            Try
                ' The base folder is checked and created first, then its three subfolders
                ' FilesToImport, OrdersToExport and SavedOrders, each only when it does not
                ' already exist.
                If Not System.IO.Directory.Exists(objSettings.strCALRODORPath) Then
                    System.IO.Directory.CreateDirectory(objSettings.strCALRODORPath)
                End If
                If Not System.IO.Directory.Exists(objSettings.strCALRODORPath & "\FilesToImport") Then
                    System.IO.Directory.CreateDirectory(objSettings.strCALRODORPath & "\FilesToImport")
                End If
                If Not System.IO.Directory.Exists(objSettings.strCALRODORPath & "\OrdersToExport") Then
                    System.IO.Directory.CreateDirectory(objSettings.strCALRODORPath & "\OrdersToExport")
                End If
                If Not System.IO.Directory.Exists(objSettings.strCALRODORPath & "\SavedOrders") Then
                    System.IO.Directory.CreateDirectory(objSettings.strCALRODORPath & "\SavedOrders")
                End If
            Catch Exc As Exception
                mstrError = Exc.Message
                objEvents.WriteToLog(400, "Main : Problem creating data folders : " & mstrError)
                lblMessage.Text = mstrError
            End Try
            Try
                ' Passes the local export path to RecursiveDelete with nine patterns for
                ' extensions beginning with a digit from 1 to 9, then one for .gif files. An
                ' exception on one pattern skips every pattern after it.
                RecursiveDelete(objSettings.strLocalExportPath, "*.1*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.2*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.3*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.4*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.5*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.6*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.7*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.8*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.9*")
                RecursiveDelete(objSettings.strLocalExportPath, "*.gif")
            Catch Exc As Exception
                ' mstrError is set in this Catch, so the logged text is the deletion error.
                mstrError = Exc.Message
                objEvents.WriteToLog(400, "Main : Problem deleting files in export path : " & mstrError)
            End Try
            ' Startup ends on the Start screen, which sets mintCurrentForm to 1.
            ViewSummary()

        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Main : Load : " & mstrError)
            lblMessage.Text = mstrError
        End Try

    End Sub

    ''' <summary>
    ''' Writes the stop entry with type Information. If that write fails, the error is logged again
    ''' with code 500 and shown in lblMessage.
    ''' </summary>
    Private Sub frmDACmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            objEvents.WriteToLog(900, "" & gstrAppName & " stopped on " & Now, EventLogEntryType.Information)
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Main : Close : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Hides only the four settings screens (host connection, device, mode and pass-through) that
    ''' have been created. History, library, labels and the Start screen stay as they are, and
    ''' mintCurrentForm is not changed.
    ''' </summary>
    Private Sub CloseAll()
        'Closes all forms
        Try
            If mfrmCALRODORHostConnect IsNot Nothing Then mfrmCALRODORHostConnect.Hide()
            If mfrmCALRODORCollectDevice IsNot Nothing Then mfrmCALRODORCollectDevice.Hide()
            If mfrmCALRODORModeSettings IsNot Nothing Then mfrmCALRODORModeSettings.Hide()
            If mfrmCALRODORPassthrough IsNot Nothing Then mfrmCALRODORPassthrough.Hide()
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Close All : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' pintForm is ByRef, so the caller's variable is set to 0 once the hide succeeds. Numbers 1
    ''' and 6 leave the screen shown, and any number not listed, such as 0 before the first screen,
    ''' hides nothing.
    ''' </summary>
    Private Sub CloseForm(ByRef pintForm As Integer)
        'close forms based on form number
        Try
            Select Case pintForm
                Case 1
                    'Leave open
                Case 2
                    mfrmCALRODORHostConnect.Hide()
                Case 3
                    mfrmCALRODORCollectDevice.Hide()
                Case 4
                    mfrmCALRODORModeSettings.Hide()
                Case 5
                    mfrmCALRODORPassthrough.Hide()
                Case 6
                    'Leave open
                Case 8
                    mfrmCALRODORViewHistory.Hide()
                Case 9
                    mfrmCALRODORLibrary.Hide()
                Case 10
                    mfrmCALRODORLabels.Hide()
            End Select
            ' Reached only when the Hide call did not throw; on an error pintForm keeps its value.
            pintForm = 0
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Close Form : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Shows a screen in front of the others. Under Mono, Show does not raise a child that was
    ''' shown and hidden before, so the screen is moved to the back and then to the front.
    ''' </summary>
    Private Sub ShowInFront(ByVal pfrm As Form)
        pfrm.Show()
        pfrm.SendToBack()
        pfrm.BringToFront()
    End Sub
    Private Sub QuickLinksToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuickLinksToolStripMenuItem.Click
        Try
            ' Hides the settings screens and then shows Start. For numbers 2 to 5 the current
            ' screen is hidden twice, once here and once in ViewSummary, and hiding a hidden form
            ' does nothing.
            CloseAll()
            ViewSummary()
        Catch Exc As Exception
            mstrError = Exc.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Public, so code outside this form can return to the Start screen. It follows the same steps
    ''' as the menu handlers but only places the screen. Its size is set by the Resize handler.
    ''' </summary>
    Public Sub ViewSummary()
        Try

            lblMessage.Text = ""
            ' The current number is copied so that CloseForm resets the copy and not
            ' mintCurrentForm. mintCurrentForm is overwritten at the end anyway.
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORStart Is Nothing Then
                'create new form
                mfrmCALRODORStart = New frmCALRODORStart
                'set a reference to this MDI form
                mfrmCALRODORStart.MdiParent = Me
                ' The child is handed the main window's status strip through its mStatusBar field.
                mfrmCALRODORStart.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & ""
            ShowInFront(mfrmCALRODORStart)
            ' Position is set after ShowInFront, so it applies whether the screen is new or was
            ' hidden before.
            mfrmCALRODORStart.Top = 0
            mfrmCALRODORStart.Left = 0
            mintCurrentForm = 1
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "View Summary : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the other screens: clear the message, hide the current child, create this
    ''' one if needed, set the title, show, place, size, and record number 2.
    ''' </summary>
    Private Sub HostConnectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HostConnectToolStripMenuItem.Click
        Try
            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORHostConnect Is Nothing Then
                'create new form
                mfrmCALRODORHostConnect = New frmCALRODORHostConnect
                'set a reference to this MDI form
                mfrmCALRODORHostConnect.MdiParent = Me
                mfrmCALRODORHostConnect.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Host Connection"
            ShowInFront(mfrmCALRODORHostConnect)
            mfrmCALRODORHostConnect.Top = 0
            mfrmCALRODORHostConnect.Left = 0
            ' Size follows the MDI parent less fixed margins of 20 and 90 pixels. For example, a
            ' 1024 by 768 main window gives a 1004 by 678 child, the same figures the Resize
            ' handler uses.
            mfrmCALRODORHostConnect.Width = mfrmCALRODORHostConnect.MdiParent.Width - 20
            mfrmCALRODORHostConnect.Height = mfrmCALRODORHostConnect.MdiParent.Height - 90
            ' Recorded last, so if any step above throws, mintCurrentForm keeps the old number
            ' even though the old screen was already hidden.
            mintCurrentForm = 2
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Host Connect : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the host connection handler, recording number 3.
    ''' </summary>
    Private Sub CollectionDeviceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CollectionDeviceToolStripMenuItem.Click
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORCollectDevice Is Nothing Then
                'create new form
                mfrmCALRODORCollectDevice = New frmCALRODORCollectDevice
                'set a reference to this MDI form
                mfrmCALRODORCollectDevice.MdiParent = Me
                mfrmCALRODORCollectDevice.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Collection Device"
            ShowInFront(mfrmCALRODORCollectDevice)
            mfrmCALRODORCollectDevice.Top = 0
            mfrmCALRODORCollectDevice.Left = 0
            mfrmCALRODORCollectDevice.Width = mfrmCALRODORCollectDevice.MdiParent.Width - 20
            mfrmCALRODORCollectDevice.Height = mfrmCALRODORCollectDevice.MdiParent.Height - 90
            mintCurrentForm = 3
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Collection Device : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Same steps, recording number 4.
    ''' </summary>
    Private Sub ModeSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModeSettingsToolStripMenuItem.Click
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORModeSettings Is Nothing Then
                'create new form
                mfrmCALRODORModeSettings = New frmCALRODORModeSettings
                'set a reference to this MDI form
                mfrmCALRODORModeSettings.MdiParent = Me
                mfrmCALRODORModeSettings.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Mode Settings"
            ShowInFront(mfrmCALRODORModeSettings)
            mfrmCALRODORModeSettings.Top = 0
            mfrmCALRODORModeSettings.Left = 0
            mfrmCALRODORModeSettings.Width = mfrmCALRODORModeSettings.MdiParent.Width - 20
            mfrmCALRODORModeSettings.Height = mfrmCALRODORModeSettings.MdiParent.Height - 90
            mintCurrentForm = 4
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Mode Settings : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Same steps, recording number 5.
    ''' </summary>
    Private Sub PassthroughToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PassthroughToolStripMenuItem.Click
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORPassthrough Is Nothing Then
                'create new form
                mfrmCALRODORPassthrough = New frmCALRODORPassthrough
                'set a reference to this MDI form
                mfrmCALRODORPassthrough.MdiParent = Me
                mfrmCALRODORPassthrough.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Barcode Scanner (Pass-Through)"
            ShowInFront(mfrmCALRODORPassthrough)
            mfrmCALRODORPassthrough.Top = 0
            mfrmCALRODORPassthrough.Left = 0
            mfrmCALRODORPassthrough.Width = mfrmCALRODORPassthrough.MdiParent.Width - 20
            mfrmCALRODORPassthrough.Height = mfrmCALRODORPassthrough.MdiParent.Height - 90
            mintCurrentForm = 5
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Pass Through : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub ViewHistoryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewHistoryToolStripMenuItem.Click
        Try
            'Call the routine that handles the view settings in other areas
            ViewHistory()
        Catch Exc As Exception
            mstrError = Exc.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Public like ViewSummary, so the history screen can be opened from outside this form. It
    ''' records number 8.
    ''' </summary>
    Public Sub ViewHistory()
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORViewHistory Is Nothing Then
                'create new form
                mfrmCALRODORViewHistory = New frmCALRODORViewHistory
                'set a reference to this MDI form
                mfrmCALRODORViewHistory.MdiParent = Me
                mfrmCALRODORViewHistory.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - View Orders (History) "
            ShowInFront(mfrmCALRODORViewHistory)
            mfrmCALRODORViewHistory.Top = 0
            mfrmCALRODORViewHistory.Left = 0
            mfrmCALRODORViewHistory.Width = mfrmCALRODORViewHistory.MdiParent.Width - 20
            mfrmCALRODORViewHistory.Height = mfrmCALRODORViewHistory.MdiParent.Height - 90
            mintCurrentForm = 8
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "View History : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Same steps, recording number 9.
    ''' </summary>
    Private Sub LibraryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORLibrary Is Nothing Then
                'create new form
                mfrmCALRODORLibrary = New frmCALRODORLibrary
                'set a reference to this MDI form
                mfrmCALRODORLibrary.MdiParent = Me
                mfrmCALRODORLibrary.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Library"
            ShowInFront(mfrmCALRODORLibrary)
            mfrmCALRODORLibrary.Top = 0
            mfrmCALRODORLibrary.Left = 0
            mfrmCALRODORLibrary.Width = mfrmCALRODORLibrary.MdiParent.Width - 20
            mfrmCALRODORLibrary.Height = mfrmCALRODORLibrary.MdiParent.Height - 90
            mintCurrentForm = 9
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Library : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub
    ''' <summary>
    ''' Compares the start time of every process sharing this process's name. It returns True only
    ''' when another one started strictly earlier. For example, with copies started at 10:00 and
    ''' 10:05, the 10:05 copy finds 10:00 and returns True, while the 10:00 copy finds nothing
    ''' earlier and returns False. The current process is in the list too but is never earlier than
    ''' itself.
    ''' </summary>
    Private Function AlreadyRunning() As Boolean
        'Check to see if the program is already running
        Dim numCopiesRunning As Integer
        Dim thisProc As System.Diagnostics.Process
        Dim thisProcName As String
        Dim allProc() As System.Diagnostics.Process

        Try
            thisProc = System.Diagnostics.Process.GetCurrentProcess
            thisProcName = thisProc.ProcessName

            'Find all other processes with the same name
            allProc = System.Diagnostics.Process.GetProcessesByName(thisProcName)

            'Check the number of processes
            If allProc.Length = 1 Then
                Return False
            Else
                'See if any other processes were started before this one
                For numCopiesRunning = 0 To allProc.Length - 1
                    If allProc(numCopiesRunning).StartTime < thisProc.StartTime Then
                        Return True
                    End If
                Next
                Return False
            End If

        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Already running : " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as the other screens, recording number 10.
    ''' </summary>
    Private Sub LabelPrintingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelPrintingToolStripMenuItem.Click
        Try

            lblMessage.Text = ""
            mintPrevForm = mintCurrentForm
            'close current form
            CloseForm(mintPrevForm)
            If mfrmCALRODORLabels Is Nothing Then
                'create new form
                mfrmCALRODORLabels = New frmCALRODORLabels
                'set a reference to this MDI form
                mfrmCALRODORLabels.MdiParent = Me
                mfrmCALRODORLabels.mStatusBar = Me.StatusStrip1
            End If
            Me.Text = "" & gstrAppName & " - Labels"
            ShowInFront(mfrmCALRODORLabels)
            mfrmCALRODORLabels.Top = 0
            mfrmCALRODORLabels.Left = 0
            mfrmCALRODORLabels.Width = mfrmCALRODORLabels.MdiParent.Width - 20
            mfrmCALRODORLabels.Height = mfrmCALRODORLabels.MdiParent.Height - 90
            mintCurrentForm = 10
        Catch Exc As Exception
            mstrError = Exc.Message
            objEvents.WriteToLog(500, "Labels : " & mstrError)
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the child on view with the same 20 and 90 pixel margins, then always resizes the
    ''' Start screen, even when another screen is shown. Errors are only stored in mstrError;
    ''' nothing is logged or shown.
    ''' </summary>
    Private Sub frmDACmain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' For numbers 0, 1, 6 and 7 only the Start screen below is resized.
            Select Case mintCurrentForm
                Case 1
                    'Do nothing
                Case 2
                    mfrmCALRODORHostConnect.Width = Me.Width - 20
                    mfrmCALRODORHostConnect.Height = Me.Height - 90
                Case 3
                    mfrmCALRODORCollectDevice.Width = Me.Width - 20
                    mfrmCALRODORCollectDevice.Height = Me.Height - 90
                Case 4
                    mfrmCALRODORModeSettings.Width = Me.Width - 20
                    mfrmCALRODORModeSettings.Height = Me.Height - 90
                Case 5
                    mfrmCALRODORPassthrough.Width = Me.Width - 20
                    mfrmCALRODORPassthrough.Height = Me.Height - 90
                Case 8
                    mfrmCALRODORViewHistory.Width = Me.Width - 20
                    mfrmCALRODORViewHistory.Height = Me.Height - 90
                Case 9
                    mfrmCALRODORLibrary.Width = Me.Width - 20
                    mfrmCALRODORLibrary.Height = Me.Height - 90
                Case 10
                    mfrmCALRODORLabels.Width = Me.Width - 20
                    mfrmCALRODORLabels.Height = Me.Height - 90
            End Select
            mfrmCALRODORStart.Width = Me.Width - 20
            mfrmCALRODORStart.Height = Me.Height - 90

        Catch Exc As Exception
            mstrError = Exc.Message
        End Try
    End Sub

    Private Sub InitialSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitialSettingsToolStripMenuItem.Click
        Try
            ' A new settings dialog is created each time the menu item is chosen.
            Dim frmCALRODORSettings As New frmCALRODORSettings
            frmCALRODORSettings.mblnComingFromMain = True
            ' The settings dialog is modal. After Save the Start screen is made anew, so that it
            ' loads the new settings; closed without Save, the main window closes as well.
            If frmCALRODORSettings.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Closing the Start child disposes it, and clearing the field makes ViewSummary's
                ' Nothing check build a fresh one.
                mfrmCALRODORStart.Close()
                mfrmCALRODORStart = Nothing
                ViewSummary()
            Else
                Me.Close()
            End If
        Catch Exc As Exception
            mstrError = Exc.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
End Class
