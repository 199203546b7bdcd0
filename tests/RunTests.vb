''' <summary>
''' Running under Mono: screens load when the main menu shows them and ask about unsaved changes
''' when they are left.
''' </summary>
Public Class RunTests
    Public Sub New()
        Fresh()
    End Sub

    <Fact>
    Public Sub MenuSwitchLoadsTheScreenAndLeavingItWithChangesAsksOnce()
        objSettings.strHostFTPSite = "127.0.0.1"
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
        Dim frmMain = OpenMain()

        frmMain.HostConnectToolStripMenuItem.PerformClick()
        Pump()
        Dim frmHost = OpenForm(Of frmCALRODORHostConnect)()
        Assert.Equal("127.0.0.1", frmHost.txtFTPSite.Text)

        objSettings.blnAdminMode = True
        frmHost.btnEdit.PerformClick()
        Answer = DialogResult.Cancel
        frmMain.CollectionDeviceToolStripMenuItem.PerformClick()
        Pump()
        Assert.Equal(1, Messages.Where(Function(m) m = "Changes haven't been saved").Count())
        Assert.False(frmHost.Visible)
        Assert.True(OpenForm(Of frmCALRODORCollectDevice)().Visible)
    End Sub
End Class
