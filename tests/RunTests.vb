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

    <Fact>
    Public Sub HelpOpensTheShippedDocument()
        Dim frmSettings As New frmCALRODORSettings With {.mblnComingFromMain = True}
        frmSettings.Show()
        frmSettings.btnHelp.PerformClick()
        Assert.True(WaitFor(Function() Opened().Length > 0), frmSettings.lblMessage.Text)
        Assert.Equal(gstrInstallPath.Replace("\", "/") & "DEHelp/DEActivate.pdf", Opened()(0))
        Assert.True(File.Exists(Opened()(0)))
    End Sub
End Class
