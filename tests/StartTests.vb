''' <summary>
''' The program's start, as the application framework runs it.
''' </summary>
Public Class StartTests
    Public Sub New()
        Fresh()
    End Sub

    Private Shared Sub RunProgram(ByVal pcheck As Action)
        ' The timer ticks only once the program's message loop is running. It stops itself so the
        ' check runs once, and the check must close the program's window so the entry point
        ' returns.
        Dim objTimer As New Timer With {.Interval = 500}
        AddHandler objTimer.Tick, Sub()
                                      objTimer.Stop()
                                      pcheck()
                                  End Sub
        objTimer.Start()
        ' The entry point is called with no arguments and blocks until the program ends.
        GetType(frmDACmain).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
    End Sub

    <Fact>
    Public Sub FreshMachineOpensInitialSettingsThenSavedSettingsOpenTheMainWindow()
        Assert.True(objSettings.strError = "", objSettings.strError)
        Dim blnSettingsShown As Boolean = False
        ' With nothing saved yet, the program must open the initial settings window. Closing it
        ' ends this run.
        RunProgram(Sub()
                       Dim frmSettings = OpenForm(Of frmCALRODORSettings)()
                       blnSettingsShown = frmSettings IsNot Nothing AndAlso frmSettings.Visible
                       frmSettings.Close()
                   End Sub)
        Assert.True(blnSettingsShown)

        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strCustNo = "001234"
        ' The settings are saved with a customer number and blnNewVersion off, and gobjSettings is
        ' cleared before the second run.
        objSettings.blnNewVersion = False
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
        gobjSettings = Nothing
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        ' The empty order file's name holds customer 001234. The start screen's grid is expected
        ' to show it as 001234/000007 in its second and third columns.
        File.WriteAllText(objSettings.strLocalExportPath & "\H001234000007O00200012.ORD", "")
        Dim strShown As String = ""
        Dim strOrders As String = ""
        RunProgram(Sub()
                       Dim frmMain = OpenForm(Of frmDACmain)()
                       If frmMain IsNot Nothing AndAlso frmMain.Visible Then
                           ' Only the start screen should be visible among the main window's
                           ' screens.
                           strShown = String.Join(",", frmMain.MdiChildren.Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name))
                           Dim dgOrders = OpenForm(Of frmCALRODORStart)().dgOrders
                           strOrders = String.Join(",", dgOrders.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "/" & r.Cells(2).Value))
                           frmMain.Close()
                       End If
                   End Sub)
        Assert.Equal("frmCALRODORStart", strShown)
        Assert.Equal("001234/000007", strOrders)
        ' Starting with saved settings must also create these folders under gstrCALRODORPath.
        Assert.True(Directory.Exists(gstrCALRODORPath & "\FilesToImport"))
        Assert.True(Directory.Exists(gstrCALRODORPath & "\SavedOrders"))
    End Sub
End Class
