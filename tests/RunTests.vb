Imports System.Runtime.InteropServices

''' <summary>
''' Running under Mono: screens load when the main menu shows them and ask about unsaved changes
''' when they are left.
''' </summary>
Public Class RunTests
    ''' <summary>
    ''' Each test starts from the state Fresh sets up, because the tests change saved settings and
    ''' open windows.
    ''' </summary>
    Public Sub New()
        Fresh()
    End Sub

    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal pname As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XQueryTree(ByVal pdisplay As IntPtr, ByVal pwindow As IntPtr, ByRef proot As IntPtr, ByRef pparent As IntPtr, ByRef pchildren As IntPtr, ByRef pcount As Integer) As Integer
    End Function
    ''' <summary>
    ''' One display connection, opened with a null name so Xlib uses the default display, is shared
    ''' by every X query in this class.
    ''' </summary>
    Private Shared ReadOnly mptrDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' The screen X draws in front: under Mono each visible screen sits in a frame window in the
    ''' main window's MDI area, whose windows X lists from the bottom up.
    ''' </summary>
    Private Shared Function InFront(ByVal frmMain As frmDACmain) As Form
        Dim ptrRoot, ptrFrame, ptrArea, ptrList As IntPtr, intCount As Integer
        Dim colFrames As New Dictionary(Of IntPtr, Form)
        ' Xlib reports each visible screen's parent window, which is its frame; the map lets a
        ' frame found later lead back to its screen.
        For Each frm As Form In frmMain.MdiChildren.Where(Function(f) f.Visible)
            XQueryTree(mptrDisplay, frm.Handle, ptrRoot, ptrFrame, ptrList, intCount)
            colFrames(ptrFrame) = frm
        Next
        ' The parent of the last frame found is the MDI area that holds all the frames.
        XQueryTree(mptrDisplay, ptrFrame, ptrRoot, ptrArea, ptrList, intCount)
        ' Listing the area's children gives every frame in stacking order, bottom first.
        XQueryTree(mptrDisplay, ptrArea, ptrRoot, ptrFrame, ptrList, intCount)
        Dim colStack(intCount - 1) As IntPtr
        Marshal.Copy(ptrList, colStack, 0, intCount)
        ' The last listed frame that belongs to a visible screen is the one drawn on top. Windows
        ' in the list that are not screen frames are skipped.
        Return colFrames(colStack.Last(Function(w) colFrames.ContainsKey(w)))
    End Function

    <Fact>
    Public Sub TheScreenChosenInTheMenuIsInFrontEveryTime()
        Dim frmMain = OpenMain()
        Dim mnuStart = frmMain.QuickLinksToolStripMenuItem, mnuHost = frmMain.HostConnectToolStripMenuItem
        Dim mnuDevice = frmMain.CollectionDeviceToolStripMenuItem, mnuMode = frmMain.ModeSettingsToolStripMenuItem
        Dim colScreens As New Dictionary(Of ToolStripMenuItem, Type) From {{mnuStart, GetType(frmCALRODORStart)}, {mnuHost, GetType(frmCALRODORHostConnect)},
            {mnuDevice, GetType(frmCALRODORCollectDevice)}, {mnuMode, GetType(frmCALRODORModeSettings)}, {frmMain.PassthroughToolStripMenuItem, GetType(frmCALRODORPassthrough)}}
        ' The order returns to the host screen from each other screen. It also clicks it twice in
        ' a row at the end, so reopening the screen already in front must keep it there.
        For Each mnu As ToolStripMenuItem In {mnuHost, mnuStart, mnuHost, mnuDevice, mnuMode, mnuHost, mnuMode, mnuDevice, mnuHost, frmMain.PassthroughToolStripMenuItem, mnuHost, mnuHost}
            mnu.PerformClick()
            Pump(50)
            ' Pump runs before the check so the click's showing and reordering of windows has
            ' taken effect.
            Assert.IsType(colScreens(mnu), InFront(frmMain))
        Next
    End Sub

    <Fact>
    Public Sub MenuSwitchLoadsTheScreenAndLeavingItWithChangesAsksOnce()
        ' The saved FTP site is what the host screen must show once the menu loads it.
        objSettings.strHostFTPSite = "127.0.0.1"
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
        Dim frmMain = OpenMain()

        frmMain.HostConnectToolStripMenuItem.PerformClick()
        Pump()
        Dim frmHost = OpenForm(Of frmCALRODORHostConnect)()
        Assert.Equal("127.0.0.1", frmHost.txtFTPSite.Text)

        objSettings.blnAdminMode = True
        frmHost.btnEdit.PerformClick()
        ' The unsaved-changes prompt will be answered with Cancel. The test still expects the host
        ' screen to be left.
        Answer = DialogResult.Cancel
        frmMain.CollectionDeviceToolStripMenuItem.PerformClick()
        Pump()
        ' Exactly one prompt is expected, so leaving the screen must not ask twice.
        Assert.Equal(1, Messages.Where(Function(m) m = "Changes haven't been saved").Count())
        Assert.False(frmHost.Visible)
        Assert.True(OpenForm(Of frmCALRODORCollectDevice)().Visible)
    End Sub
End Class
