Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh data folder and registry for each test (the test run has its own
''' HOME), answers to the program's message boxes and dialogs, and the local FTP host.
''' </summary>
Public Module Harness

    ''' <summary>The texts of the message boxes shown since the last Fresh.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button pressed on the next message boxes.</summary>
    Public Answer As DialogResult = DialogResult.OK
    Private ReadOnly mcolDialogs As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private WithEvents mtmrDialogs As Timer
    Private ReadOnly mcolSeen As New HashSet(Of Form)

    ''' <summary>
    ''' Starts each test as on a new machine: no data folder, no stored settings, no open screens.
    ''' </summary>
    Public Sub Fresh()
        ' Dialogs the program closes but never disposes would be finalized later, which fails under Mono.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Concat(mcolSeen).ToList()
            objForm.Dispose()
        Next
        mcolSeen.Clear()
        Global.VelveRo.My.MyProject.Forms.frmDACmain = Nothing
        If Directory.Exists(gstrCALRODORPath) Then Directory.Delete(gstrCALRODORPath, True)
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\SELTAVO", False)
        ' The runner's application base has no closing separator, the program's own start has one.
        If Not gstrInstallPath.EndsWith("/") Then gstrInstallPath &= "/"
        gobjSettings = Nothing
        Messages.Clear()
        File.Delete(Environment.GetEnvironmentVariable("XDG_OPEN_LOG"))
        mcolDialogs.Clear()
        Answer = DialogResult.OK
        If mtmrDialogs Is Nothing Then mtmrDialogs = New Timer With {.Interval = 50, .Enabled = True}
    End Sub

    ''' <summary>
    ''' When a form of type T is next shown, runs pact on it (e.g. fills it in and closes it).
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal pact As Action(Of T))
        mcolDialogs.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) pact(CType(f, T))))
    End Sub

    Private Sub mtmrDialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrDialogs.Tick
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            mcolSeen.Add(objForm)
            If Not objForm.Visible Then Continue For
            If objForm.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objForm)))
                objForm.DialogResult = Answer
                Continue For
            End If
            Dim intAt As Integer = mcolDialogs.FindIndex(Function(p) p.Key Is objForm.GetType())
            If intAt >= 0 Then
                Dim actDialog = mcolDialogs(intAt).Value
                mcolDialogs.RemoveAt(intAt)
                ' Run after this tick, so that a message box the action raises is answered too.
                objForm.BeginInvoke(Sub() actDialog(objForm))
            End If
        Next
    End Sub

    ''' <summary>Lets the program handle its pending window messages and timers.</summary>
    Public Sub Pump(Optional ByVal pintMilliseconds As Integer = 100)
        Dim dteUntil As Date = Now.AddMilliseconds(pintMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < dteUntil
    End Sub

    ''' <summary>Pumps until pcond holds, for at most 20 seconds.</summary>
    Public Function WaitFor(ByVal pcond As Func(Of Boolean)) As Boolean
        Dim dteUntil As Date = Now.AddSeconds(20)
        Do Until pcond()
            If Now > dteUntil Then Return False
            Pump(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Shows the main window (the default instance that Initial Settings opens) and lets it load.
    ''' </summary>
    Public Function OpenMain() As frmDACmain
        Dim frmMain As frmDACmain = Global.VelveRo.My.MyProject.Forms.frmDACmain
        frmMain.Show()
        Pump()
        Return frmMain
    End Function

    ''' <summary>The documents the program asked the desktop to open since the last Fresh.</summary>
    Public Function Opened() As String()
        Dim strLog As String = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        Return If(File.Exists(strLog), File.ReadAllLines(strLog), New String() {})
    End Function

    ''' <summary>Whether the column is as wide as the widest of its values drawn in its cells' font.</summary>
    Public Function ShowsInFull(ByVal pgrid As DataGridView, ByVal pstrColumn As String) As Boolean
        Dim col As DataGridViewColumn = pgrid.Columns(pstrColumn)
        Return pgrid.Rows.Cast(Of DataGridViewRow).All(Function(r) col.Width >= TextRenderer.MeasureText(CStr(r.Cells(col.Index).Value), r.Cells(col.Index).InheritedStyle.Font).Width)
    End Function

    ''' <summary>An open form of type T, or Nothing.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

#Region "The local FTP host"
    Private mobjFtpProcess As Process
    Public ReadOnly Property FtpRoot As String = Path.Combine(Path.GetTempPath(), "velvero-host-" & Process.GetCurrentProcess().Id)
    Public Property FtpPort As Integer
    Public Const FtpUser As String = "DACEXP"
    Public Const FtpPassword As String = "secret"
    Public Const HostFolder As String = "/QDLS/CALRODORExp"

    ''' <summary>The host's copy of a file, e.g. Host("OUT/ITEMS.DAT").</summary>
    Public Function Host(ByVal pstrRelative As String) As String
        Return FtpRoot & HostFolder & "/" & pstrRelative
    End Function

    ''' <summary>
    ''' Starts the FTP host once (Debian's pyftpdlib on 127.0.0.1 and a free port), empties its
    ''' folder and points the program's host settings at it with the FtpWebRequest methods.
    ''' </summary>
    Public Sub UseHost()
        If mobjFtpProcess Is Nothing OrElse mobjFtpProcess.HasExited Then
            Dim objListener As New TcpListener(Net.IPAddress.Loopback, 0)
            objListener.Start()
            FtpPort = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
            objListener.Stop()
            Directory.CreateDirectory(FtpRoot)
            ' The host ends when this process does and its end of the host's input closes.
            mobjFtpProcess = Process.Start(New ProcessStartInfo("/bin/sh", String.Format("-c ""/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p {0} -w -d {1} -u {2} -P {3} >/dev/null 2>&1 & read x; kill $!""", FtpPort, FtpRoot, FtpUser, FtpPassword)) With {.UseShellExecute = False, .RedirectStandardInput = True})
            Dim dteUntil As Date = Now.AddSeconds(10)
            Do
                Try
                    Using objClient As New TcpClient("127.0.0.1", FtpPort)
                    End Using
                    Exit Do
                Catch ex As SocketException
                    If Now > dteUntil Then Throw
                    Threading.Thread.Sleep(100)
                End Try
            Loop
        End If
        If Directory.Exists(FtpRoot & "/QDLS") Then Directory.Delete(FtpRoot & "/QDLS", True)
        For Each strFolder As String In {"IN", "OUT", "Devices", "DEVICES", "COPY"}
            Directory.CreateDirectory(Host(strFolder))
        Next
        ' The distributor's host ignores case, and some methods send the folder upper-cased.
        Process.Start("ln", "-s CALRODORExp " & FtpRoot & "/QDLS/CALRODOREXP").WaitForExit()
        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strHostFTPPort = FtpPort.ToString
        objSettings.strHostUsername = FtpUser
        objSettings.strHostPassword = FtpPassword
        objSettings.strHostCALRODORFolder = HostFolder
        objSettings.blnHostUsePassive = True
        objSettings.intUploadMethodIndex = 0
        objSettings.intDownloadMethodIndex = 0
        objSettings.SaveHostConnectSettings()
    End Sub
#End Region

#Region "Telxon port"
    <DllImport("__Internal")>
    Private Sub mono_dllmap_insert(ByVal image As IntPtr, ByVal dll As String, ByVal func As String, ByVal tdll As String, ByVal tfunc As String)
    End Sub
    Private mblnPtyAccepted As Boolean = False

    ''' <summary>
    ''' A pseudo-terminal pair from socat: one end linked as pstrName in the working folder, where
    ''' Mono opens a port of that name, the other at pstrOther for the test to write into. Mono 6.8
    ''' takes only EINVAL from a pseudo-terminal's modem-line ioctl as "not a serial line", while
    ''' Linux 5.13 and later answer ENOTTY, so for this process its DTR/RTS call (set_signal) is
    ''' mapped to libc's abs, which returns the descriptor, i.e. success; the README's
    ''' ~/.mono/config entry does the same for a person.
    ''' </summary>
    Public Function PseudoSerialPort(ByVal pstrName As String, ByVal pstrOther As String) As IDisposable
        If Not mblnPtyAccepted Then
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", "libc.so.6", "abs")
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", Nothing, "libMonoPosixHelper.so", Nothing)
            mblnPtyAccepted = True
        End If
        Dim strLink As String = Path.Combine(Directory.GetCurrentDirectory(), pstrName)
        Dim objSocat = Process.Start(New ProcessStartInfo("socat", String.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", strLink, pstrOther)) With {.UseShellExecute = False})
        Assert.True(WaitFor(Function() File.Exists(strLink) AndAlso File.Exists(pstrOther)), "socat did not start")
        Return New Disposer(Sub()
                                If Not objSocat.HasExited Then objSocat.Kill()
                                objSocat.WaitForExit()
                                File.Delete(strLink)
                                File.Delete(pstrOther)
                            End Sub)
    End Function

    Private Class Disposer
        Implements IDisposable
        Private ReadOnly mact As Action
        Public Sub New(ByVal pact As Action)
            mact = pact
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            mact()
        End Sub
    End Class
#End Region

End Module
